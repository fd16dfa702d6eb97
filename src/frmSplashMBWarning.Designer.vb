<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplashMBWarning
    Inherits frmSplash

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'lblmesg
        '
        Me.lblmesg.Text = "Your bandwidth is about to run out! Less than 5 MB left."
        '
        'frmSplashMBWarning
        '
        Me.Name = "frmSplashMBWarning"
        Me.Text = "Bandwidth almost used up!"
        Me.ResumeLayout(False)

    End Sub
End Class
