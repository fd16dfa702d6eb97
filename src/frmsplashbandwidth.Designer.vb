<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmsplashbandwidth
    Inherits frmSplash

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'lblmesg
        '
        Me.lblmesg.Text = "Your bandwidth is used up! The browser is being closed."
        '
        'frmsplashbandwidth
        '
        Me.Name = "frmsplashbandwidth"
        Me.Text = "Bandwidth used up!"
        Me.ResumeLayout(False)

    End Sub
End Class
