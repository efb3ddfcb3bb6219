' Drives a 16-bit output device from a small form: the user picks a device id, opens the device,
' writes hex values to it and closes it. The enabled state of the buttons tracks whether the
' device is open, and the close-on-exit handler reads that state to decide whether to close. The
' combo-box index is passed as the device id for every call, so the id stays locked while the
' device is open.
Option Strict On
Option Explicit On 

Imports INS16OSample.TUSBDIF

Public Class Form1

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化を InitializeComponent() 呼び出しの後で追加します。

    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Start with the first id and with the buttons in their closed state.
        Me.IDNUM.SelectedIndex = 0
        Me.DevCloseBtn.Enabled = False
        Me.WriteBtn.Enabled = False
    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' DevCloseBtn is enabled only while a device is open, so it serves as the open flag here.
        If Me.DevCloseBtn.Enabled Then
            Tusbins16o_Device_Close(CShort(Me.IDNUM.SelectedIndex))  'デバイスのクローズ
        End If
    End Sub

    Private Sub DevOpenBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DevOpenBtn.Click
        'デバイスのオープン
        If Tusbins16o_Device_Open(CShort(Me.IDNUM.SelectedIndex)) = 0 Then
            '関数の実行に成功した場合（オブジェクトのEnableとDisableを変更します）
            Me.DevOpenBtn.Enabled = False
            ' Lock the id so later write and close calls use the id that was opened.
            Me.IDNUM.Enabled = False
            Me.DevCloseBtn.Enabled = True
            Me.WriteBtn.Enabled = True
        Else
            MsgBox("オープンできませんでした")
        End If
    End Sub

    Private Sub DevCloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DevCloseBtn.Click
        'デバイスのクローズ
        Tusbins16o_Device_Close(CShort(Me.IDNUM.SelectedIndex))

        'オブジェクトのイネーブル状態を移行
        Me.DevOpenBtn.Enabled = True
        Me.IDNUM.Enabled = True
        Me.DevCloseBtn.Enabled = False
        Me.WriteBtn.Enabled = False

    End Sub

    Private Sub WriteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteBtn.Click
        Dim data As String  '入力データ
        Dim outdata As Integer

        'パラメータの入力
        data = InputBox("出力値を入力してください(HEX)", "EdgeSet", "0")
        If data.Length > 0 Then
            '入力値を数値に変換
            If Not Integer.TryParse(data, Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, outdata) Then
                ' -1 marks unparsable input so the range check below rejects it.
                outdata = -1
            End If

            ' The value must fit 16 bits: for example, "1A3" parses to 419 and is written, while
            ' "10000" parses to 65536 and is rejected.
            If outdata >= 0 And outdata <= &HFFFF Then
                'Write関数の呼び出し
                If Tusbins16o_Write(CShort(Me.IDNUM.SelectedIndex), outdata) <> 0 Then
                    '関数の実行に失敗した場合
                    MsgBox("DLL関数の実行に失敗しました。デバイスをクローズします。")
                    '失敗時の自動クローズ
                    Me.DevCloseBtn_Click(Me.DevCloseBtn, New System.EventArgs)
                End If
            Else
                MsgBox("データの範囲は0～FFFF(HEX)です。")
            End If
        End If

    End Sub

End Class
