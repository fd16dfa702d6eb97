Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtNewPswd1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents ChkChangepassword As System.Windows.Forms.CheckBox
    Friend WithEvents txtOldPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtpSWDAdminConfirm As System.Windows.Forms.TextBox
    Friend WithEvents txtPSWDadmin As System.Windows.Forms.TextBox
    Friend WithEvents lblfeedback2 As System.Windows.Forms.Label
    Friend WithEvents btnTestConnection As System.Windows.Forms.Button
    Friend WithEvents lbltestconnection As System.Windows.Forms.Label
    Friend WithEvents btnCloseCompletely As System.Windows.Forms.Button
    Friend WithEvents btnReturntologin As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblPCName As System.Windows.Forms.Label
    Friend WithEvents txtPortNo As System.Windows.Forms.TextBox
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblnewpaswd As System.Windows.Forms.Label
    Friend WithEvents lblconfimrNewpaswd As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxClientAdmin As System.Windows.Forms.GroupBox
End Class
