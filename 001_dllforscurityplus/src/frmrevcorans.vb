Public Class frmrevcorans

    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a close started by the user clears blnrevcoransopen. Closing from code, application
    ''' exit or Windows shutdown leaves it True.
    ''' </summary>
    Private Sub frmrevcorans_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnrevcoransopen = False
        End Select
    End Sub

    Private Sub frmrevcorans_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fetch_coransimage()

    End Sub

  
    Private Sub fetch_coransimage()
        Dim strfile As String = ""
        Dim cmddb As New OleDb.OleDbCommand("select * from waptypeques where qid=" & gcurqid, con)
        Dim dbread As OleDb.OleDbDataReader = cmddb.ExecuteReader

        Try
            If dbread.HasRows = True Then
                dbread.Read()
                ' The sixth column of the question row holds the image file name, which is joined to
                ' gstrpath1 with the system's path separator. If no row matches, no image is shown.
                strfile = CStr(dbread.Item(5))
                piccorans.Image = System.Drawing.Image.FromFile(System.IO.Path.Combine(gstrpath1, strfile))
            End If
        Finally
            ' Closed even when the picture fails to load, so the shared connection is free again.
            dbread.Close()
        End Try

    End Sub


    ''' <summary>
    ''' A Panel receives MouseWheel events only while it has focus, so it takes focus as soon as the
    ''' pointer enters.
    ''' </summary>
    Private Sub Panel1_MouseEnter(sender As Object, e As EventArgs) Handles Panel1.MouseEnter
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' Each wheel event scrolls 2 units whatever the Delta size. Value is clamped to Minimum and
    ''' Maximum because setting it out of range throws. For example, at Value 1 a scroll up lands on
    ''' Minimum.
    ''' </summary>
    Private Sub Panel1_MouseWheel(sender As Object, e As MouseEventArgs) Handles Panel1.MouseWheel
        If e.Delta > 0 Then
            If Panel1.VerticalScroll.Value - 2 >= Panel1.VerticalScroll.Minimum Then
                Panel1.VerticalScroll.Value -= 2
            Else
                Me.Panel1.VerticalScroll.Value = Panel1.VerticalScroll.Minimum
            End If
        Else
            If Panel1.VerticalScroll.Value + 2 <= Panel1.VerticalScroll.Maximum Then
                Panel1.VerticalScroll.Value += 2
            Else
                Me.Panel1.VerticalScroll.Value = Panel1.VerticalScroll.Maximum
            End If
        End If
    End Sub

End Class
