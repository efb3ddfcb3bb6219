Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    Friend WithEvents WriteBtn As System.Windows.Forms.Button
    Friend WithEvents IDNUM As System.Windows.Forms.ComboBox
    Friend WithEvents DevOpenBtn As System.Windows.Forms.Button
    Friend WithEvents DevCloseBtn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.WriteBtn = New System.Windows.Forms.Button
        Me.DevOpenBtn = New System.Windows.Forms.Button
        Me.DevCloseBtn = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.IDNUM = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'WriteBtn
        '
        Me.WriteBtn.Location = New System.Drawing.Point(24, 16)
        Me.WriteBtn.Name = "WriteBtn"
        Me.WriteBtn.Size = New System.Drawing.Size(120, 40)
        Me.WriteBtn.TabIndex = 0
        Me.WriteBtn.Text = "Write"
        '
        'DevOpenBtn
        '
        Me.DevOpenBtn.Location = New System.Drawing.Point(24, 80)
        Me.DevOpenBtn.Name = "DevOpenBtn"
        Me.DevOpenBtn.Size = New System.Drawing.Size(104, 24)
        Me.DevOpenBtn.TabIndex = 4
        Me.DevOpenBtn.Text = "DevOpen"
        '
        'DevCloseBtn
        '
        Me.DevCloseBtn.Location = New System.Drawing.Point(328, 80)
        Me.DevCloseBtn.Name = "DevCloseBtn"
        Me.DevCloseBtn.Size = New System.Drawing.Size(104, 24)
        Me.DevCloseBtn.TabIndex = 9
        Me.DevCloseBtn.Text = "DevClose"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(144, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "ID"
        '
        'IDNUM
        '
        Me.IDNUM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.IDNUM.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F"})
        Me.IDNUM.Location = New System.Drawing.Point(176, 80)
        Me.IDNUM.Name = "IDNUM"
        Me.IDNUM.Size = New System.Drawing.Size(48, 20)
        Me.IDNUM.TabIndex = 7
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(464, 118)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.DevCloseBtn, Me.Label1, Me.IDNUM, Me.DevOpenBtn, Me.WriteBtn})
        Me.Name = "Form1"
        Me.Text = "TUSB-INS16O Sample Program"
        Me.ResumeLayout(False)

    End Sub

End Class
