<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class securitysim
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtconsole = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtconsole
        '
        Me.txtconsole.BackColor = System.Drawing.SystemColors.WindowText
        Me.txtconsole.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtconsole.ForeColor = System.Drawing.SystemColors.Window
        Me.txtconsole.Location = New System.Drawing.Point(3, 0)
        Me.txtconsole.Multiline = True
        Me.txtconsole.Name = "txtconsole"
        Me.txtconsole.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtconsole.Size = New System.Drawing.Size(681, 526)
        Me.txtconsole.TabIndex = 0
        Me.txtconsole.WordWrap = False
        '
        'securitysim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtconsole)
        Me.Name = "securitysim"
        Me.Size = New System.Drawing.Size(687, 529)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtconsole As System.Windows.Forms.TextBox

End Class
