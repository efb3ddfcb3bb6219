' Drives Form1 as a user would, against the board stand-in in stubs/ (LD_LIBRARY_PATH names it).
' Each test gets a new Form1, shown as the program shows it; closing it closes a board left open.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The log sits in the temp folder under a fixed name, so tests share one path; the constructor
    ''' empties it so each test's Logged reads only its own board calls.
    ''' </summary>
    Private ReadOnly log As String = IO.Path.Combine(IO.Path.GetTempPath(), "tusbinso-test.log")
    Private ReadOnly form As Form1

    Public Sub New()
        IO.File.Delete(log)
        Environment.SetEnvironmentVariable("TUSBINSO_LOG", log)
        ' The variable is cleared so a board list left by an earlier test cannot carry over; tests
        ' that open board 0 without setting it rely on that.
        Environment.SetEnvironmentVariable("TUSBINSO_BOARDS", Nothing)
        form = New Form1
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ClosingTheWindowClosesAnOpenBoardOnly closes the form itself, and closing it again would
        ' fail.
        If Not form.IsDisposed Then form.Close()
    End Sub

    Private Function Logged() As String
        Return If(IO.File.Exists(log), IO.File.ReadAllText(log), "")
    End Function

    ' Clicks the button while a timer answers each dialog it opens: the input box gets answer and
    ' is accepted, a message box is closed. Returns the message or, for the input box, the caption.
    Private Function Click(name As String, Optional answer As String = "") As List(Of String)
        Dim seen As New List(Of String)
        Dim done As New List(Of Form)
        ' The timer's ticks run on the UI thread inside the modal loop of the open dialog, so they
        ' can answer that dialog while PerformClick is still blocked.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms
                    ' A dialog stays in OpenForms for a while after it is answered, so the done
                    ' list keeps it from being recorded or clicked twice.
                    If dialog Is form OrElse done.Contains(dialog) OrElse Not dialog.Visible Then Continue For
                    done.Add(dialog)
                    ' A message box keeps its text in this non-public field; the input box has no
                    ' such field, so its window caption is recorded instead.
                    Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    seen.Add(If(message Is Nothing, dialog.Text, CStr(message.GetValue(dialog))))
                    Dim box = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
                    If box IsNot Nothing Then box.Text = answer
                    If dialog.AcceptButton IsNot Nothing Then dialog.AcceptButton.PerformClick() Else dialog.Close()
                    ' Closing a dialog changes OpenForms, so each tick handles one dialog and then
                    ' stops the loop.
                    Exit For
                Next
            End Sub
        timer.Start()
        Try
            CType(form.Controls(name), Button).PerformClick()
        Finally
            ' The timer is disposed even when the click throws, so it cannot answer dialogs in
            ' later tests.
            timer.Dispose()
        End Try
        Return seen
    End Function

    Private Sub AssertOpen(open As Boolean)
        ' While a board is open, the id list and DevOpen are disabled and DevClose and Write are
        ' enabled; while it is closed, each control takes the opposite state.
        Assert.Equal(Not open, form.Controls("DevOpenBtn").Enabled)
        Assert.Equal(Not open, form.Controls("IDNUM").Enabled)
        Assert.Equal(open, form.Controls("DevCloseBtn").Enabled)
        Assert.Equal(open, form.Controls("WriteBtn").Enabled)
    End Sub

    <Fact>
    Public Sub StartOffersIdsZeroToFWithZeroChosenAndOnlyDevOpen()
        Dim ids As ComboBox = form.Controls("IDNUM")
        Assert.Equal("0123456789ABCDEF", String.Concat(ids.Items.Cast(Of String)()))
        Assert.Equal("0", ids.Text)
        AssertOpen(False)
    End Sub

    <Fact>
    Public Sub DevOpenOpensThePluggedBoardOfTheChosenIdAndRefusesOthers()
        ' With "05", id 1 is refused and id 5 opens, as the log below shows.
        Environment.SetEnvironmentVariable("TUSBINSO_BOARDS", "05")
        Dim ids As ComboBox = form.Controls("IDNUM")
        ids.SelectedIndex = 1
        Assert.Equal({"オープンできませんでした"}, Click("DevOpenBtn"))
        AssertOpen(False)
        ids.SelectedIndex = 5
        Assert.Empty(Click("DevOpenBtn"))
        AssertOpen(True)
        Assert.Equal("board 1 open refused" & vbLf & "board 5 open" & vbLf, Logged())
    End Sub

    <Fact>
    Public Sub WriteSendsTheHexValueAndCancelSendsNothing()
        Click("DevOpenBtn")
        ' The input "1a2B" reaches the board as upper-case 1A2B; an empty answer adds no out line.
        Assert.Equal({"EdgeSet"}, Click("WriteBtn", "1a2B"))
        Assert.Equal({"EdgeSet"}, Click("WriteBtn", ""))
        Assert.Equal("board 0 open" & vbLf & "board 0 out 1A2B" & vbLf, Logged())
    End Sub

    <Fact>
    Public Sub WriteRejectsBadOrOutOfRangeInputAndClosesTheBoardWhenTheDriverFails()
        Click("DevOpenBtn")
        ' 10000 and FFFFFFFF are above FFFF and XYZ is not hex, so each one gives the range
        ' message and nothing is sent.
        For Each answer In {"10000", "XYZ", "FFFFFFFF"}
            Assert.Equal({"EdgeSet", "データの範囲は0～FFFF(HEX)です。"}, Click("WriteBtn", answer))
        Next
        AssertOpen(True)
        ' After this the board list no longer holds 0, so the write to the open board 0 is refused
        ' and the form closes it.
        Environment.SetEnvironmentVariable("TUSBINSO_BOARDS", "5")
        Assert.Equal({"EdgeSet", "DLL関数の実行に失敗しました。デバイスをクローズします。"}, Click("WriteBtn", "1"))
        AssertOpen(False)
        Assert.Equal("board 0 open" & vbLf & "board 0 out refused" & vbLf & "board 0 close" & vbLf, Logged())
    End Sub

    <Fact>
    Public Sub DevCloseClosesTheBoardAndGivesBackDevOpen()
        Click("DevOpenBtn")
        Click("DevCloseBtn")
        AssertOpen(False)
        Assert.Equal("board 0 open" & vbLf & "board 0 close" & vbLf, Logged())
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesAnOpenBoardOnly()
        Click("DevOpenBtn")
        form.Close()
        Assert.Equal("board 0 open" & vbLf & "board 0 close" & vbLf, Logged())
        Dim unopened As New Form1
        unopened.Show()
        ' This form never opened a board, so closing it adds no line to the log.
        unopened.Close()
        Assert.Equal("board 0 open" & vbLf & "board 0 close" & vbLf, Logged())
    End Sub

End Class
