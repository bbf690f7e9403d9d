''' <summary>
''' Drives mainForm through its own controls and handlers, as the program joins them.
''' </summary>
Public Class mainFormTests
    Implements IDisposable

    ''' <summary>
    ''' This is the separator line the log puts after each entry.
    ''' </summary>
    Private Const Dashes As String = "---------------------------------"
    Private ReadOnly form As New comlinecal.mainForm

    Public Sub New()
        form.Show() ' runs mainForm_Load
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ' Calls a control's protected On... method, which raises the event that mainForm handles.
    Private Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        ' Reflection finds the protected instance method on the control's runtime type, so the
        ' event handlers run without any user input.
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {e})
    End Sub

    Private Sub Press(ByVal key As Keys)
        ' A bare KeyEventArgs carries only the key code, with no modifiers.
        Raise(form.inputTxt, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    Private Sub Enter(ByVal expression As String)
        form.inputTxt.Text = expression
        Press(Keys.Enter)
    End Sub

    <Fact>
    Public Sub Enter_PutsTheResultOnTopOfTheLogAndEmptiesTheInput()
        Enter("1+1")
        Enter("2+3*4")
        ' The newest entry comes first. Each entry is the expression line, the indented answer
        ' line and the dashes.
        Assert.Equal("Func>> 2+3*4" & vbCrLf & "       Ans = 14" & vbCrLf & Dashes & vbCrLf &
                     "Func>> 1+1" & vbCrLf & "       Ans = 2" & vbCrLf & Dashes, form.outputTxt.Text)
        Assert.Equal("", form.inputTxt.Text)
    End Sub

    <Fact>
    Public Sub Enter_LeavesLogAndInputAsTheyWereWhenTheExpressionFails()
        Enter("5")
        Dim log As String = form.outputTxt.Text
        Enter("2+")
        ' A failed expression adds nothing to the log and leaves the typed text in place so it can
        ' be edited.
        Assert.Equal(log, form.outputTxt.Text)
        Assert.Equal("2+", form.inputTxt.Text)
    End Sub

    <Fact>
    Public Sub Ans_IsZeroBeforeAnyResultThenThePreviousResult()
        ' Before any result, ans is 0, so this gives 1. The next line then gives 1*7 = 7.
        Enter("ans+1")
        Enter("ans*7")
        Assert.StartsWith("Func>> ans*7" & vbCrLf & "       Ans = 7" & vbCrLf & Dashes & vbCrLf & "Func>> ans+1" & vbCrLf & "       Ans = 1", form.outputTxt.Text)
    End Sub

    <Fact>
    Public Sub Ans_KeepsTheWholeResultUnderADecimalCommaLocale()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Enter("1/3")
            Enter("ans*3")
        Finally
            ' The culture is restored in Finally, so a failed step cannot leave de-DE set for
            ' later tests on this thread.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' The answer is exactly 1 only if ans keeps 1/3 at full precision, rather than a value
        ' rounded by a comma-decimal text form.
        Assert.StartsWith("Func>> ans*3" & vbCrLf & "       Ans = 1" & vbCrLf, form.outputTxt.Text)
    End Sub

    <Fact>
    Public Sub UpAndDown_RecallEarlierExpressionsWithinTheHistory()
        Enter("1+1")
        Enter("2+2")
        Enter("3+3")
        Dim seen As New List(Of String)
        ' Up first recalls the newest expression, and each Down moves to an older one, stopping at
        ' "1+1". Each Up then moves back toward the newest, stopping at "3+3".
        For Each key As Keys In {Keys.Up, Keys.Down, Keys.Down, Keys.Down, Keys.Up, Keys.Up, Keys.Up}
            Press(key)
            seen.Add(form.inputTxt.Text)
        Next
        Assert.Equal({"3+3", "2+2", "1+1", "1+1", "2+2", "3+3", "3+3"}, seen)
    End Sub

    <Fact>
    Public Sub Clear_EmptiesLogInputAndHistory()
        Enter("1+1")
        form.inputTxt.Text = "2"
        form.clearOutput.PerformClick()
        Assert.Equal("", form.outputTxt.Text)
        Assert.Equal("", form.inputTxt.Text)
        ' After clearing, the history holds exactly one item, not zero.
        Assert.Single(form.funcHistory)
    End Sub

    <Fact>
    Public Sub SaveHistory_WritesTheDateALineAndTheLog()
        Enter("2+3*4")
        ' GetTempFileName creates the empty file, and raising OnFileOk runs the save handler
        ' without showing the dialog.
        form.saveDialog.FileName = IO.Path.GetTempFileName()
        Raise(form.saveDialog, "OnFileOk", New ComponentModel.CancelEventArgs())
        Dim saved As String = IO.File.ReadAllText(form.saveDialog.FileName)
        ' The file is deleted before the asserts, so it is removed even when an assert fails.
        IO.File.Delete(form.saveDialog.FileName)
        Assert.StartsWith("Saved @ ", saved)
        Assert.EndsWith(vbCrLf & "=================================" & vbCrLf & form.outputTxt.Text, saved)
    End Sub

    <Fact>
    Public Sub LoadHistory_FillsTheLogWithTheFile()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "Func>> 1+1" & vbCrLf & "       Ans = 2")
        form.loadDialog.FileName = file
        ' As with saving, the load handler runs without showing the dialog.
        Raise(form.loadDialog, "OnFileOk", New ComponentModel.CancelEventArgs())
        IO.File.Delete(file)
        Assert.Equal("Func>> 1+1" & vbCrLf & "       Ans = 2", form.outputTxt.Text)
    End Sub

End Class
