Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.cmdMinimize = New System.Windows.Forms.Button
        Me.cmdLogoff = New System.Windows.Forms.Button
        Me.Timer400 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerDeletefeedback = New System.Windows.Forms.Timer(Me.components)
        Me.TimerForDisplay = New System.Windows.Forms.Timer(Me.components)
        Me.TimerUploadusedTime = New System.Windows.Forms.Timer(Me.components)
        Me.txtPCNAME = New System.Windows.Forms.TextBox
        Me.rdoChangepswd = New System.Windows.Forms.RadioButton
        Me.RdoHaveContract = New System.Windows.Forms.RadioButton
        Me.Rdowillpayafter = New System.Windows.Forms.RadioButton
        Me.lbladvert = New System.Windows.Forms.Label
        Me.lblBottom = New System.Windows.Forms.Label
        Me.txtBottom = New System.Windows.Forms.TextBox
        Me.rdopaidalready = New System.Windows.Forms.RadioButton
        Me.lblTop = New System.Windows.Forms.Label
        Me.txtTop = New System.Windows.Forms.TextBox
        Me.cmdlogon = New System.Windows.Forms.Button
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.lblfeedback = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblFeedbackB = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtOldPswd = New System.Windows.Forms.TextBox
        Me.txtNewPswd2 = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtNewPswd1 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnDefault = New System.Windows.Forms.Button
        Me.txtY = New System.Windows.Forms.TextBox
        Me.txtX = New System.Windows.Forms.TextBox
        Me.ChkChangepassword = New System.Windows.Forms.CheckBox
        Me.txtOldPassword = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtpSWDAdminConfirm = New System.Windows.Forms.TextBox
        Me.txtPSWDadmin = New System.Windows.Forms.TextBox
        Me.lblfeedback2 = New System.Windows.Forms.Label
        Me.btnTestConnection = New System.Windows.Forms.Button
        Me.lbltestconnection = New System.Windows.Forms.Label
        Me.btnCloseCompletely = New System.Windows.Forms.Button
        Me.btnReturntologin = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblPCName = New System.Windows.Forms.Label
        Me.txtPortNo = New System.Windows.Forms.TextBox
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblnewpaswd = New System.Windows.Forms.Label
        Me.lblconfimrNewpaswd = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBoxClientAdmin = New System.Windows.Forms.GroupBox
        Me.chkDisablePicture = New System.Windows.Forms.CheckBox
        Me.chkDisableDisclaimer = New System.Windows.Forms.CheckBox
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.chkCloseprogms = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblbandwidth2 = New System.Windows.Forms.Label
        Me.lblbandwidthlimit2 = New System.Windows.Forms.Label
        Me.lbltime2 = New System.Windows.Forms.Label
        Me.btnAdvert = New System.Windows.Forms.Label
        Me.TimerListener = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxClientAdmin.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdMinimize
        '
        Me.cmdMinimize.AllowDrop = True
        Me.cmdMinimize.BackColor = System.Drawing.Color.Black
        Me.cmdMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMinimize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMinimize.ForeColor = System.Drawing.SystemColors.Window
        Me.cmdMinimize.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdMinimize.Location = New System.Drawing.Point(312, 248)
        Me.cmdMinimize.Name = "cmdMinimize"
        Me.cmdMinimize.Size = New System.Drawing.Size(72, 24)
        Me.cmdMinimize.TabIndex = 11
        Me.cmdMinimize.TabStop = False
        Me.cmdMinimize.Text = "Minimize"
        Me.cmdMinimize.UseVisualStyleBackColor = False
        '
        'cmdLogoff
        '
        Me.cmdLogoff.BackColor = System.Drawing.Color.Black
        Me.cmdLogoff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLogoff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogoff.ForeColor = System.Drawing.SystemColors.Window
        Me.cmdLogoff.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdLogoff.Location = New System.Drawing.Point(232, 248)
        Me.cmdLogoff.Name = "cmdLogoff"
        Me.cmdLogoff.Size = New System.Drawing.Size(72, 24)
        Me.cmdLogoff.TabIndex = 12
        Me.cmdLogoff.TabStop = False
        Me.cmdLogoff.Text = "Log Off"
        Me.cmdLogoff.UseVisualStyleBackColor = False
        Me.cmdLogoff.Visible = False
        '
        'Timer400
        '
        Me.Timer400.Interval = 1000
        '
        'TimerDeletefeedback
        '
        Me.TimerDeletefeedback.Interval = 2000
        '
        'TimerForDisplay
        '
        Me.TimerForDisplay.Interval = 500
        '
        'TimerUploadusedTime
        '
        Me.TimerUploadusedTime.Interval = 6000
        '
        'txtPCNAME
        '
        Me.txtPCNAME.BackColor = System.Drawing.SystemColors.Window
        Me.txtPCNAME.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPCNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPCNAME.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPCNAME.Location = New System.Drawing.Point(0, 0)
        Me.txtPCNAME.Name = "txtPCNAME"
        Me.txtPCNAME.ReadOnly = True
        Me.txtPCNAME.Size = New System.Drawing.Size(296, 19)
        Me.txtPCNAME.TabIndex = 20
        Me.txtPCNAME.TabStop = False
        Me.txtPCNAME.Text = "PC1"
        Me.txtPCNAME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rdoChangepswd
        '
        Me.rdoChangepswd.BackColor = System.Drawing.Color.Black
        Me.rdoChangepswd.ForeColor = System.Drawing.Color.White
        Me.rdoChangepswd.Location = New System.Drawing.Point(80, 120)
        Me.rdoChangepswd.Name = "rdoChangepswd"
        Me.rdoChangepswd.Size = New System.Drawing.Size(168, 24)
        Me.rdoChangepswd.TabIndex = 17
        Me.rdoChangepswd.Text = "Change contract passwor&d"
        Me.rdoChangepswd.UseVisualStyleBackColor = False
        '
        'RdoHaveContract
        '
        Me.RdoHaveContract.BackColor = System.Drawing.Color.Black
        Me.RdoHaveContract.ForeColor = System.Drawing.Color.White
        Me.RdoHaveContract.Location = New System.Drawing.Point(152, 24)
        Me.RdoHaveContract.Name = "RdoHaveContract"
        Me.RdoHaveContract.Size = New System.Drawing.Size(136, 24)
        Me.RdoHaveContract.TabIndex = 7
        Me.RdoHaveContract.Text = "&Have contract"
        Me.RdoHaveContract.UseVisualStyleBackColor = False
        '
        'Rdowillpayafter
        '
        Me.Rdowillpayafter.BackColor = System.Drawing.Color.Black
        Me.Rdowillpayafter.Checked = True
        Me.Rdowillpayafter.ForeColor = System.Drawing.Color.White
        Me.Rdowillpayafter.Location = New System.Drawing.Point(240, 88)
        Me.Rdowillpayafter.Name = "Rdowillpayafter"
        Me.Rdowillpayafter.Size = New System.Drawing.Size(64, 24)
        Me.Rdowillpayafter.TabIndex = 6
        Me.Rdowillpayafter.TabStop = True
        Me.Rdowillpayafter.Text = "&Will pay after use"
        Me.Rdowillpayafter.UseVisualStyleBackColor = False
        Me.Rdowillpayafter.Visible = False
        '
        'lbladvert
        '
        Me.lbladvert.BackColor = System.Drawing.Color.Black
        Me.lbladvert.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbladvert.ForeColor = System.Drawing.Color.White
        Me.lbladvert.Location = New System.Drawing.Point(16, 120)
        Me.lbladvert.Name = "lbladvert"
        Me.lbladvert.Size = New System.Drawing.Size(264, 20)
        Me.lbladvert.TabIndex = 9
        Me.lbladvert.Text = "(EvlaTra - www.vendor.example)"
        Me.lbladvert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbladvert.Visible = False
        '
        'lblBottom
        '
        Me.lblBottom.BackColor = System.Drawing.Color.Black
        Me.lblBottom.ForeColor = System.Drawing.Color.White
        Me.lblBottom.Location = New System.Drawing.Point(16, 96)
        Me.lblBottom.Name = "lblBottom"
        Me.lblBottom.Size = New System.Drawing.Size(56, 16)
        Me.lblBottom.TabIndex = 7
        Me.lblBottom.Text = "Password :"
        '
        'txtBottom
        '
        Me.txtBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBottom.Location = New System.Drawing.Point(80, 88)
        Me.txtBottom.Name = "txtBottom"
        Me.txtBottom.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.txtBottom.Size = New System.Drawing.Size(152, 20)
        Me.txtBottom.TabIndex = 1
        '
        'rdopaidalready
        '
        Me.rdopaidalready.BackColor = System.Drawing.Color.Black
        Me.rdopaidalready.Checked = True
        Me.rdopaidalready.ForeColor = System.Drawing.Color.White
        Me.rdopaidalready.Location = New System.Drawing.Point(24, 24)
        Me.rdopaidalready.Name = "rdopaidalready"
        Me.rdopaidalready.Size = New System.Drawing.Size(118, 24)
        Me.rdopaidalready.TabIndex = 5
        Me.rdopaidalready.TabStop = True
        Me.rdopaidalready.Text = "&Paid already"
        Me.rdopaidalready.UseVisualStyleBackColor = False
        '
        'lblTop
        '
        Me.lblTop.BackColor = System.Drawing.Color.Black
        Me.lblTop.ForeColor = System.Drawing.Color.White
        Me.lblTop.Location = New System.Drawing.Point(16, 72)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(56, 16)
        Me.lblTop.TabIndex = 3
        Me.lblTop.Text = "Password :"
        '
        'txtTop
        '
        Me.txtTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTop.Location = New System.Drawing.Point(80, 64)
        Me.txtTop.Name = "txtTop"
        Me.txtTop.Size = New System.Drawing.Size(152, 20)
        Me.txtTop.TabIndex = 0
        '
        'cmdlogon
        '
        Me.cmdlogon.BackColor = System.Drawing.Color.Black
        Me.cmdlogon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdlogon.ForeColor = System.Drawing.Color.White
        Me.cmdlogon.Location = New System.Drawing.Point(240, 64)
        Me.cmdlogon.Name = "cmdlogon"
        Me.cmdlogon.Size = New System.Drawing.Size(32, 20)
        Me.cmdlogon.TabIndex = 2
        Me.cmdlogon.Text = "&OK"
        Me.cmdlogon.UseVisualStyleBackColor = False
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(96, 152)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(0, 20)
        Me.Text1.TabIndex = 16
        '
        'lblfeedback
        '
        Me.lblfeedback.BackColor = System.Drawing.Color.Black
        Me.lblfeedback.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfeedback.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblfeedback.Location = New System.Drawing.Point(8, 48)
        Me.lblfeedback.Name = "lblfeedback"
        Me.lblfeedback.Size = New System.Drawing.Size(272, 13)
        Me.lblfeedback.TabIndex = 8
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.txtPCNAME)
        Me.Panel1.Controls.Add(Me.rdoChangepswd)
        Me.Panel1.Controls.Add(Me.RdoHaveContract)
        Me.Panel1.Controls.Add(Me.Rdowillpayafter)
        Me.Panel1.Controls.Add(Me.lbladvert)
        Me.Panel1.Controls.Add(Me.lblBottom)
        Me.Panel1.Controls.Add(Me.txtBottom)
        Me.Panel1.Controls.Add(Me.rdopaidalready)
        Me.Panel1.Controls.Add(Me.lblTop)
        Me.Panel1.Controls.Add(Me.txtTop)
        Me.Panel1.Controls.Add(Me.cmdlogon)
        Me.Panel1.Controls.Add(Me.Text1)
        Me.Panel1.Controls.Add(Me.lblfeedback)
        Me.Panel1.Location = New System.Drawing.Point(208, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(296, 152)
        Me.Panel1.TabIndex = 3
        '
        'lblFeedbackB
        '
        Me.lblFeedbackB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeedbackB.ForeColor = System.Drawing.Color.Red
        Me.lblFeedbackB.Location = New System.Drawing.Point(24, 16)
        Me.lblFeedbackB.Name = "lblFeedbackB"
        Me.lblFeedbackB.Size = New System.Drawing.Size(368, 16)
        Me.lblFeedbackB.TabIndex = 10
        '
        'txtUsername
        '
        Me.txtUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsername.Location = New System.Drawing.Point(152, 40)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(152, 20)
        Me.txtUsername.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label8.Location = New System.Drawing.Point(81, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 16)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Username : "
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.ForestGreen
        Me.Button1.Location = New System.Drawing.Point(16, 184)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 40)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "&Save"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtOldPswd
        '
        Me.txtOldPswd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOldPswd.Location = New System.Drawing.Point(152, 72)
        Me.txtOldPswd.Name = "txtOldPswd"
        Me.txtOldPswd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.txtOldPswd.Size = New System.Drawing.Size(152, 20)
        Me.txtOldPswd.TabIndex = 1
        '
        'txtNewPswd2
        '
        Me.txtNewPswd2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewPswd2.Location = New System.Drawing.Point(152, 136)
        Me.txtNewPswd2.Name = "txtNewPswd2"
        Me.txtNewPswd2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.txtNewPswd2.Size = New System.Drawing.Size(152, 20)
        Me.txtNewPswd2.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.ForestGreen
        Me.btnCancel.Location = New System.Drawing.Point(120, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 40)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'txtNewPswd1
        '
        Me.txtNewPswd1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewPswd1.Location = New System.Drawing.Point(152, 104)
        Me.txtNewPswd1.Name = "txtNewPswd1"
        Me.txtNewPswd1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.txtNewPswd1.Size = New System.Drawing.Size(152, 20)
        Me.txtNewPswd1.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label4.Location = New System.Drawing.Point(58, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "New password : "
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label7.Location = New System.Drawing.Point(64, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Old password : "
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label1.Location = New System.Drawing.Point(16, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Confirm new password : "
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.lblFeedbackB)
        Me.GroupBox1.Controls.Add(Me.txtUsername)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.txtOldPswd)
        Me.GroupBox1.Controls.Add(Me.txtNewPswd2)
        Me.GroupBox1.Controls.Add(Me.btnCancel)
        Me.GroupBox1.Controls.Add(Me.txtNewPswd1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.ForestGreen
        Me.GroupBox1.Location = New System.Drawing.Point(88, 200)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 240)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Change contract password"
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(412, 52)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(73, 51)
        Me.btnDefault.TabIndex = 30
        Me.btnDefault.TabStop = False
        Me.btnDefault.Text = "Restore de&fault X and Y"
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(342, 84)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(64, 20)
        Me.txtY.TabIndex = 2
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(246, 84)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(64, 20)
        Me.txtX.TabIndex = 1
        '
        'ChkChangepassword
        '
        Me.ChkChangepassword.Location = New System.Drawing.Point(51, 260)
        Me.ChkChangepassword.Name = "ChkChangepassword"
        Me.ChkChangepassword.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChkChangepassword.Size = New System.Drawing.Size(206, 21)
        Me.ChkChangepassword.TabIndex = 24
        Me.ChkChangepassword.TabStop = False
        Me.ChkChangepassword.Text = "&Change client override password"
        '
        'txtOldPassword
        '
        Me.txtOldPassword.Location = New System.Drawing.Point(243, 229)
        Me.txtOldPassword.Name = "txtOldPassword"
        Me.txtOldPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.txtOldPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtOldPassword.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(95, 237)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(151, 24)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Old client override password:"
        '
        'txtpSWDAdminConfirm
        '
        Me.txtpSWDAdminConfirm.Location = New System.Drawing.Point(243, 293)
        Me.txtpSWDAdminConfirm.Name = "txtpSWDAdminConfirm"
        Me.txtpSWDAdminConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.txtpSWDAdminConfirm.Size = New System.Drawing.Size(160, 20)
        Me.txtpSWDAdminConfirm.TabIndex = 5
        Me.txtpSWDAdminConfirm.Visible = False
        Me.txtpSWDAdminConfirm.WordWrap = False
        '
        'txtPSWDadmin
        '
        Me.txtPSWDadmin.Location = New System.Drawing.Point(243, 261)
        Me.txtPSWDadmin.Name = "txtPSWDadmin"
        Me.txtPSWDadmin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.txtPSWDadmin.Size = New System.Drawing.Size(160, 20)
        Me.txtPSWDadmin.TabIndex = 4
        '
        'lblfeedback2
        '
        Me.lblfeedback2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfeedback2.ForeColor = System.Drawing.Color.Red
        Me.lblfeedback2.Location = New System.Drawing.Point(17, 374)
        Me.lblfeedback2.Name = "lblfeedback2"
        Me.lblfeedback2.Size = New System.Drawing.Size(464, 24)
        Me.lblfeedback2.TabIndex = 16
        Me.lblfeedback2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnTestConnection
        '
        Me.btnTestConnection.Location = New System.Drawing.Point(6, 197)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(229, 28)
        Me.btnTestConnection.TabIndex = 2
        Me.btnTestConnection.TabStop = False
        Me.btnTestConnection.Text = "&Test connection  to EvlaTra Server"
        '
        'lbltestconnection
        '
        Me.lbltestconnection.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltestconnection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltestconnection.Location = New System.Drawing.Point(243, 197)
        Me.lbltestconnection.Name = "lbltestconnection"
        Me.lbltestconnection.Size = New System.Drawing.Size(236, 18)
        Me.lbltestconnection.TabIndex = 13
        Me.lbltestconnection.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnCloseCompletely
        '
        Me.btnCloseCompletely.Location = New System.Drawing.Point(270, 328)
        Me.btnCloseCompletely.Name = "btnCloseCompletely"
        Me.btnCloseCompletely.Size = New System.Drawing.Size(209, 43)
        Me.btnCloseCompletely.TabIndex = 8
        Me.btnCloseCompletely.Text = "Close EvlaTra Client &Prepaid completely without saving changes"
        '
        'btnReturntologin
        '
        Me.btnReturntologin.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnReturntologin.Location = New System.Drawing.Point(98, 328)
        Me.btnReturntologin.Name = "btnReturntologin"
        Me.btnReturntologin.Size = New System.Drawing.Size(169, 43)
        Me.btnReturntologin.TabIndex = 7
        Me.btnReturntologin.Text = "&Return to Screen Shield without saving changes"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(12, 328)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 43)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "&Save changes"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(154, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 18)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "This PC is called:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblPCName
        '
        Me.lblPCName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPCName.Location = New System.Drawing.Point(246, 52)
        Me.lblPCName.Name = "lblPCName"
        Me.lblPCName.Size = New System.Drawing.Size(160, 18)
        Me.lblPCName.TabIndex = 6
        Me.lblPCName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtPortNo
        '
        Me.txtPortNo.Location = New System.Drawing.Point(246, 52)
        Me.txtPortNo.Name = "txtPortNo"
        Me.txtPortNo.Size = New System.Drawing.Size(160, 20)
        Me.txtPortNo.TabIndex = 1
        Me.txtPortNo.Visible = False
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(342, 18)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(143, 20)
        Me.txtServerName.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(240, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 24)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Port no. (Between 4000 and 64000):"
        Me.Label3.Visible = False
        '
        'lblnewpaswd
        '
        Me.lblnewpaswd.Location = New System.Drawing.Point(90, 269)
        Me.lblnewpaswd.Name = "lblnewpaswd"
        Me.lblnewpaswd.Size = New System.Drawing.Size(177, 24)
        Me.lblnewpaswd.TabIndex = 21
        Me.lblnewpaswd.Text = "New client override password:"
        '
        'lblconfimrNewpaswd
        '
        Me.lblconfimrNewpaswd.Location = New System.Drawing.Point(54, 301)
        Me.lblconfimrNewpaswd.Name = "lblconfimrNewpaswd"
        Me.lblconfimrNewpaswd.Size = New System.Drawing.Size(220, 24)
        Me.lblconfimrNewpaswd.TabIndex = 22
        Me.lblconfimrNewpaswd.Text = "Confirm new client override password:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(226, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "X:"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(324, 92)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 16)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Y:"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(214, 32)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "(Changing  X and Y will  move the login box to a suitable screen position)"
        '
        'GroupBoxClientAdmin
        '
        Me.GroupBoxClientAdmin.Controls.Add(Me.chkDisablePicture)
        Me.GroupBoxClientAdmin.Controls.Add(Me.chkDisableDisclaimer)
        Me.GroupBoxClientAdmin.Controls.Add(Me.LinkLabel1)
        Me.GroupBoxClientAdmin.Controls.Add(Me.chkCloseprogms)
        Me.GroupBoxClientAdmin.Controls.Add(Me.btnDefault)
        Me.GroupBoxClientAdmin.Controls.Add(Me.txtY)
        Me.GroupBoxClientAdmin.Controls.Add(Me.txtX)
        Me.GroupBoxClientAdmin.Controls.Add(Me.ChkChangepassword)
        Me.GroupBoxClientAdmin.Controls.Add(Me.txtOldPassword)
        Me.GroupBoxClientAdmin.Controls.Add(Me.Label6)
        Me.GroupBoxClientAdmin.Controls.Add(Me.txtpSWDAdminConfirm)
        Me.GroupBoxClientAdmin.Controls.Add(Me.txtPSWDadmin)
        Me.GroupBoxClientAdmin.Controls.Add(Me.lblfeedback2)
        Me.GroupBoxClientAdmin.Controls.Add(Me.btnTestConnection)
        Me.GroupBoxClientAdmin.Controls.Add(Me.lbltestconnection)
        Me.GroupBoxClientAdmin.Controls.Add(Me.btnCloseCompletely)
        Me.GroupBoxClientAdmin.Controls.Add(Me.btnReturntologin)
        Me.GroupBoxClientAdmin.Controls.Add(Me.btnSave)
        Me.GroupBoxClientAdmin.Controls.Add(Me.lblPCName)
        Me.GroupBoxClientAdmin.Controls.Add(Me.txtPortNo)
        Me.GroupBoxClientAdmin.Controls.Add(Me.txtServerName)
        Me.GroupBoxClientAdmin.Controls.Add(Me.lblnewpaswd)
        Me.GroupBoxClientAdmin.Controls.Add(Me.lblconfimrNewpaswd)
        Me.GroupBoxClientAdmin.Controls.Add(Me.Label9)
        Me.GroupBoxClientAdmin.Controls.Add(Me.Label10)
        Me.GroupBoxClientAdmin.Controls.Add(Me.Label11)
        Me.GroupBoxClientAdmin.Controls.Add(Me.Label3)
        Me.GroupBoxClientAdmin.Controls.Add(Me.Label5)
        Me.GroupBoxClientAdmin.Location = New System.Drawing.Point(189, 328)
        Me.GroupBoxClientAdmin.Name = "GroupBoxClientAdmin"
        Me.GroupBoxClientAdmin.Size = New System.Drawing.Size(491, 401)
        Me.GroupBoxClientAdmin.TabIndex = 16
        Me.GroupBoxClientAdmin.TabStop = False
        Me.GroupBoxClientAdmin.Visible = False
        '
        'chkDisablePicture
        '
        Me.chkDisablePicture.Location = New System.Drawing.Point(231, 164)
        Me.chkDisablePicture.Name = "chkDisablePicture"
        Me.chkDisablePicture.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkDisablePicture.Size = New System.Drawing.Size(175, 21)
        Me.chkDisablePicture.TabIndex = 38
        Me.chkDisablePicture.TabStop = False
        Me.chkDisablePicture.Text = "&Disable background picture"
        '
        'chkDisableDisclaimer
        '
        Me.chkDisableDisclaimer.Location = New System.Drawing.Point(231, 141)
        Me.chkDisableDisclaimer.Name = "chkDisableDisclaimer"
        Me.chkDisableDisclaimer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkDisableDisclaimer.Size = New System.Drawing.Size(175, 21)
        Me.chkDisableDisclaimer.TabIndex = 37
        Me.chkDisableDisclaimer.TabStop = False
        Me.chkDisableDisclaimer.Text = "Disable disclai&mer"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Red
        Me.LinkLabel1.Location = New System.Drawing.Point(6, 16)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(332, 36)
        Me.LinkLabel1.TabIndex = 34
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Name or IP address of computer where EvlaTra Server Prepaid is installed (Click he" & _
            "re for assistance)"
        '
        'chkCloseprogms
        '
        Me.chkCloseprogms.Location = New System.Drawing.Point(6, 112)
        Me.chkCloseprogms.Name = "chkCloseprogms"
        Me.chkCloseprogms.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCloseprogms.Size = New System.Drawing.Size(400, 32)
        Me.chkCloseprogms.TabIndex = 32
        Me.chkCloseprogms.TabStop = False
        Me.chkCloseprogms.Text = "Close &all running applications each time a customer logs off so that the  next c" & _
            "ustomer finds a clean desktop"
        Me.chkCloseprogms.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Window
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.lblbandwidth2)
        Me.Panel3.Controls.Add(Me.lblbandwidthlimit2)
        Me.Panel3.Controls.Add(Me.lbltime2)
        Me.Panel3.Location = New System.Drawing.Point(502, 272)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(207, 41)
        Me.Panel3.TabIndex = 22
        Me.Panel3.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.GhostWhite
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(2, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 18)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Time left"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblbandwidth2
        '
        Me.lblbandwidth2.BackColor = System.Drawing.Color.GhostWhite
        Me.lblbandwidth2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblbandwidth2.Location = New System.Drawing.Point(120, 21)
        Me.lblbandwidth2.Name = "lblbandwidth2"
        Me.lblbandwidth2.Size = New System.Drawing.Size(85, 18)
        Me.lblbandwidth2.TabIndex = 6
        Me.lblbandwidth2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblbandwidthlimit2
        '
        Me.lblbandwidthlimit2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblbandwidthlimit2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblbandwidthlimit2.Location = New System.Drawing.Point(2, 21)
        Me.lblbandwidthlimit2.Name = "lblbandwidthlimit2"
        Me.lblbandwidthlimit2.Size = New System.Drawing.Size(117, 18)
        Me.lblbandwidthlimit2.TabIndex = 4
        Me.lblbandwidthlimit2.Text = "Bandwidth limit"
        Me.lblbandwidthlimit2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbltime2
        '
        Me.lbltime2.BackColor = System.Drawing.Color.GhostWhite
        Me.lbltime2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltime2.Location = New System.Drawing.Point(120, 2)
        Me.lbltime2.Name = "lbltime2"
        Me.lbltime2.Size = New System.Drawing.Size(85, 18)
        Me.lbltime2.TabIndex = 3
        Me.lbltime2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnAdvert
        '
        Me.btnAdvert.BackColor = System.Drawing.Color.Black
        Me.btnAdvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdvert.ForeColor = System.Drawing.SystemColors.Window
        Me.btnAdvert.Location = New System.Drawing.Point(12, 146)
        Me.btnAdvert.Name = "btnAdvert"
        Me.btnAdvert.Size = New System.Drawing.Size(160, 20)
        Me.btnAdvert.TabIndex = 23
        Me.btnAdvert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAdvert.Visible = False
        '
        'TimerListener
        '
        Me.TimerListener.Interval = 1000
        '
        'Form1
        '
        Me.AcceptButton = Me.cmdlogon
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(812, 721)
        Me.Controls.Add(Me.btnAdvert)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GroupBoxClientAdmin)
        Me.Controls.Add(Me.cmdLogoff)
        Me.Controls.Add(Me.cmdMinimize)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxClientAdmin.ResumeLayout(False)
        Me.GroupBoxClientAdmin.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
