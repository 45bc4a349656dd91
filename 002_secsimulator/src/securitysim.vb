' Simulates a small command console inside the txtconsole text box. call_simulator writes the
' prompt. Each Enter keypress then takes the text after the prompt on the last line, checks it in
' command_check, and appends the response and a fresh prompt. The prompt, the last command and the
' response are kept in shared fields between these steps.
Imports System.IO
Public Class securitysim

    ''' <summary>
    ''' Backing field for get_applicationpath; nothing else in the class reads it.
    ''' </summary>
    Private gstrpath As String
    Dim prompt As String
    Dim query_rec As String
    Dim response As String
    ''' <summary>
    ''' Scratch copy of the whole console text plus the new output, rebuilt on every Enter.
    ''' </summary>
    Dim strbuffer As String = ""


    Public Property get_applicationpath() As String
        Get
            get_applicationpath = gstrpath
        End Get
        Set(ByVal value As String)
            gstrpath = value
        End Set
    End Property


    Public Sub call_simulator()

        ' fetchcommand_typed searches for and strips this prompt, so this must run before the
        ' first command is entered; until then prompt is Nothing and counts as length zero.
        prompt = "C:>"
        txtconsole.SelectionStart = 0
        txtconsole.SelectedText = prompt
        txtconsole.Focus()
    End Sub

    Private Sub txtconsole_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtconsole.KeyPress
        If e.KeyChar = ControlChars.Cr Then ' When enter key has been pressed
            query_rec = fetchcommand_typed() 'to separate the command fromt console
            If command_check(query_rec) Then 'when command is given
                ' The whole text is rewritten with the response and a new prompt appended, e.g.
                ' "C:>dir" is followed by the file list and then "C:>".
                strbuffer = txtconsole.Text
                strbuffer &= vbCrLf & response & vbCrLf & prompt

                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = strbuffer
                ' Sends Up then End keystrokes to the focused box to reposition the caret after
                ' the rewrite.
                SendKeys.Send("{UP}")
                SendKeys.Send("{END}")
                query_rec = " "

            Else 'when there is no command

                ' Treated the same way as a recognised command, so error text such as "command not
                ' found" is shown too.
                strbuffer = txtconsole.Text
                strbuffer &= vbCrLf & response & vbCrLf & prompt

                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = strbuffer
                SendKeys.Send("{UP}")
                SendKeys.Send("{END}")
                query_rec = " "

            End If
        End If


    End Sub


    Private Function fetchcommand_typed() As String
        'to extract command typed by the user
        Dim queryx() As String
        Dim cntr As Integer = 0
        Dim len_record As Integer = 0

        ' Returns Nothing when the console is empty, since no result is assigned on that path.
        If Not txtconsole.Text = "" Then
            ' Mono's TextBox ends a typed line with vbLf alone, so either line break splits.
            queryx = Split(Replace(txtconsole.Text, vbCrLf, vbLf), vbLf)
            cntr = UBound(queryx)


            ' If the last line is empty, as when the text ends in a line break, the command is
            ' taken from the line before it.
            If Not queryx(cntr) = "" Then

                ' Keeps the characters after the prompt by taking the line length minus the prompt
                ' length: "C:>dir" is 6 long, minus 3, so Right gives "dir". A line without the
                ' prompt yields an empty command.
                len_record = Len(queryx(cntr)) - Len(prompt)
                If InStr(queryx(UBound(queryx)), prompt) <> 0 Then
                    query_rec = Strings.Right(queryx(UBound(queryx)), len_record)
                Else
                    query_rec = ""
                End If
            Else
                len_record = Len(queryx(cntr - 1)) - Len(prompt)
                If InStr(queryx(UBound(queryx) - 1), prompt) <> 0 Then
                    query_rec = Strings.Right(queryx(UBound(queryx) - 1), len_record)
                Else
                    query_rec = ""
                End If
            End If
        Else
            Exit Function
        End If
        ' The result is also left in the query_rec field.
        fetchcommand_typed = query_rec
    End Function

    Private Function command_check(ByVal qrec As String) As Boolean
        'here the qrec will be taken and checked for the command present in the console window

        Dim queryx() As String
        Dim command_pos As Integer = 0

        command_check = False

        command_pos = InStr(qrec, " ") ' if there is only one command then instr will result 0
        If command_pos = 0 Then
            ' Reads the query_rec field rather than qrec; the caller passes query_rec, so both
            ' hold the same text. Only DIR matches here, in any letter case.
            If UCase(query_rec) = "DIR" Then
                command_check = True
                response = display_directory_details()
            Else
                command_check = False
                response = "command not found"
            End If
        ElseIf command_pos > 0 Then
            ' Split on single spaces; the first word must be exactly lower-case "md5sum" or
            ' "sha1sum" and the second exactly "myfile". "md5sum x" answers "File not found",
            ' while "sha1sum x" answers "command not found".
            queryx = Split(query_rec, " ")
            If UBound(queryx) > 0 Then
                If queryx(0) = "md5sum" Then
                    If queryx(1) = "myfile" Then
                        response = display_md5details()
                    Else
                        command_check = False
                        response = "File not found"
                    End If
                ElseIf queryx(0) = "sha1sum" Then
                    If queryx(1) = "myfile" Then
                        response = display_sha1details()
                    Else
                        command_check = False
                        response = "command not found"
                    End If

                Else
                    command_check = False
                    response = "command not found"
                End If
            Else
                command_check = False
                response = "command not found"
            End If
        Else
            command_check = False
            response = "command not found"
        End If



    End Function


    ''' <summary>
    ''' Returns canned text; no file is read or hashed.
    ''' </summary>
    Private Function display_md5details() As String
        display_md5details = "MD5(myfile) gives the hexadecimal : e4d909c290d0fb1ca068ffaddf22cbd0"
    End Function

    ''' <summary>
    ''' Joined with CRLF so each name shows on its own console line.
    ''' </summary>
    Private Function display_directory_details() As String
        display_directory_details = "Following 3 files are available in the directory" & vbCrLf & "myfile" & vbCrLf & "md5sum" & vbCrLf & "sha1sum"
    End Function

    Private Function display_sha1details() As String
        display_sha1details = "SHA1(myfile) gives the hexadecimal : de9f2c7fd25e1b3afad3e85a0bd17d9b100db4b3"
    End Function

End Class
