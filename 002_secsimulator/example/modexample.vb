''' <summary>
''' Runs a new frmexample on the message loop until the window closes.
''' </summary>
Module modexample
    Sub Main()
        Application.Run(New frmexample)
    End Sub
End Module
