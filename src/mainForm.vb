' A calculator window that evaluates typed expressions with a mathLibrary evaluator and keeps a
' scrolling log. Pressing Enter stores the expression in funcHistory and evaluates it. The result
' goes into ans and is also defined as a script variable, so later expressions can use ans. Up and
' Down use historyIndex and firstPush to step through the stored expressions. The log can be
' cleared, saved to a text file or replaced from one.
Imports System.ComponentModel

Public Class mainForm
    ''' <summary>
    ''' Starts as one unused slot at index 0, so real entries begin at index 1 and the Down key
    ''' never goes below 1.
    ''' </summary>
    Public funcHistory() As String = New String(0) {}
    Public historyIndex As Integer
    Public firstPush As Boolean
    Private mistakenExpression As Boolean = False
    Public mathSc As mathLibrary.DoMath = New mathLibrary.DoMathClass
    Public ans As Double = 0

    Private Sub do_math(ByVal expression As String)
        On Error GoTo fail
        'Add to history log
        ReDim Preserve funcHistory(funcHistory.Length)
        funcHistory(funcHistory.Length - 1) = expression
        'set the historyIndex to recent and firstPush to true

        historyIndex = funcHistory.Length - 1
        firstPush = True
        'Do actual math
        ans = mathSc.Evaluate(expression)
        ' The "R" format with the invariant culture writes a round-trip value with a "." decimal
        ' point, so the script reads back exactly the same number.
        mathSc.AddCode("ans =" & ans.ToString("R", Globalization.CultureInfo.InvariantCulture))
        'Add to output log and clear textbox
        If outputTxt.Text = "" Then
            outputTxt.Text = "Func>> " & inputTxt.Text & vbCrLf & "       Ans = " & ans.ToString() & vbCrLf & "---------------------------------"
        Else
            ' New entries are put in front, so the newest result is always at the top of the log.
            outputTxt.Text = "Func>> " & inputTxt.Text & vbCrLf & "       Ans = " & ans.ToString() & vbCrLf & "---------------------------------" & vbCrLf & outputTxt.Text
        End If
        inputTxt.Text = ""
        Exit Sub
fail:
    End Sub

    Private Sub inputTxt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inputTxt.KeyDown
        On Error GoTo fail
        Select Case e.KeyCode
            'Mathematics Enter Key
            Case Keys.Enter
                e.SuppressKeyPress = True
                do_math(inputTxt.Text)

            Case Keys.Down
                e.SuppressKeyPress = True
                If Not funcHistory Is Nothing Then
                    ' The first press after a submit shows the newest entry without moving
                    ' historyIndex.
                    If firstPush Then
                        inputTxt.Text = funcHistory(historyIndex)
                        firstPush = False
                    Else
                        ' Down moves to older entries and stops at index 1, leaving the empty slot
                        ' 0 unused.
                        If (historyIndex - 1) >= 1 Then
                            historyIndex -= 1
                            inputTxt.Text = funcHistory(historyIndex)
                        Else
                            historyIndex = 1
                            inputTxt.Text = funcHistory(historyIndex)
                        End If
                    End If
                Else
                    inputTxt.Text = ""
                End If
                Exit Sub
            Case Keys.Up
                e.SuppressKeyPress = True
                If Not funcHistory Is Nothing Then
                    If firstPush Then
                        inputTxt.Text = funcHistory(historyIndex)
                        firstPush = False
                    Else
                        ' Up moves to newer entries and stops at the last index.
                        If (historyIndex + 1) <= funcHistory.Length - 1 Then
                            historyIndex += 1
                            inputTxt.Text = funcHistory(historyIndex)
                        Else
                            historyIndex = funcHistory.Length - 1
                            inputTxt.Text = funcHistory(historyIndex)
                        End If
                    End If
                Else
                    inputTxt.Text = ""
                End If
                Exit Sub
        End Select
        Exit Sub
fail:
    End Sub

    Private Sub clearOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearOutput.Click
        outputTxt.Text = ""
        ' ReDim without Preserve puts the history back to its starting one-slot state.
        ReDim funcHistory(0)
        historyIndex = 0
        inputTxt.Text = ""
        inputTxt.Focus()
    End Sub

    Private Sub saveHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveHistory.Click
        saveDialog.ShowDialog()
    End Sub
    Private Sub loadHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles loadHistory.Click
        loadDialog.ShowDialog()
    End Sub

    Private Sub saveDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles saveDialog.FileOk
        ' Passing False overwrites the chosen file, and a timestamp header is written above the
        ' log text.
        My.Computer.FileSystem.WriteAllText(saveDialog.FileName, "Saved @ " & Date.Now.ToString() & vbCrLf & "=================================" & vbCrLf & outputTxt.Text, False)
    End Sub
    Private Sub loadDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles loadDialog.FileOk
        ' Only the log text is replaced; history and ans are not changed.
        outputTxt.Text = My.Computer.FileSystem.ReadAllText(loadDialog.FileName)
    End Sub

    Private Sub mainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mathSc.initiate_class()
        ' Defines ans in the evaluator, so an expression using ans works before any result has
        ' been computed.
        mathSc.AddCode("ans = 0")
    End Sub

End Class
