''' <summary>
''' The caller's part: a form that holds the console and starts it once shown.
''' </summary>
Public Class frmexample
    Inherits Form

    Private ReadOnly Securitysim1 As New secsimulator.securitysim

    Public Sub New()
        Text = "Command console"
        ClientSize = Securitysim1.Size
        Controls.Add(Securitysim1)
    End Sub

    Private Sub frmexample_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Securitysim1.call_simulator()
    End Sub
End Class
