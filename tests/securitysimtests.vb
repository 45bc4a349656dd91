Imports Xunit
Imports secsimulatorexample

''' <summary>
''' The command console in the example, typed into as a user types (keys into the focused control).
''' </summary>
Public Class securitysimtests

    ''' <summary>Types each command and Enter into the shown example; returns the console's lines.</summary>
    Private Shared Function type_commands(ParamArray commands As String()) As String()
        Using frm As New frmexample
            frm.Show()
            Dim txtconsole As TextBox = CType(frm.Controls.Find("txtconsole", True)(0), TextBox)
            pump(Function() Form.ActiveForm Is frm AndAlso txtconsole.Focused)
            For Each command As String In commands
                Dim prompts As Integer = Split(txtconsole.Text, "C:>").Length
                SendKeys.SendWait(command & "{ENTER}")
                ' The answer is in once a new prompt stands with the caret after it.
                pump(Function() Split(txtconsole.Text, "C:>").Length > prompts AndAlso
                                txtconsole.SelectionStart = InStrRev(txtconsole.Text, "C:>") + 2)
            Next
            Return Split(Replace(txtconsole.Text, vbCrLf, vbLf), vbLf).Where(Function(line) line <> "").ToArray()
        End Using
    End Function

    ''' <summary>Runs the message loop until done, for five seconds at most.</summary>
    Private Shared Sub pump(done As Func(Of Boolean))
        Dim timer As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until done() OrElse timer.ElapsedMilliseconds > 5000
    End Sub

    <Fact>
    Public Sub each_command_answers_in_turn()
        Assert.Equal({"C:>dir", "Following 3 files are available in the directory", "myfile", "md5sum", "sha1sum",
                      "C:>md5sum myfile", "MD5(myfile) gives the hexadecimal : e4d909c290d0fb1ca068ffaddf22cbd0", "C:>"},
                     type_commands("dir", "md5sum myfile"))
    End Sub

    <Fact>
    Public Sub unknown_files_commands_and_empty_lines_answer_errors()
        Assert.Equal({"C:>md5sum other", "File not found", "C:>sha1sum other", "command not found",
                      "C:>ls", "command not found", "C:>", "command not found", "C:>"},
                     type_commands("md5sum other", "sha1sum other", "ls", ""))
    End Sub

End Class
