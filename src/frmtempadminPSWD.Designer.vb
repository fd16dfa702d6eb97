<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmtempadminPSWD
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtpaswd As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnCancel2 As System.Windows.Forms.Button
    Friend WithEvents lbltimeleft As System.Windows.Forms.Label
    Friend WithEvents lblpaswd As System.Windows.Forms.Label
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents lblfeedback As System.Windows.Forms.Label
    Friend WithEvents timerfeedback As System.Windows.Forms.Timer
    Friend WithEvents lblnotes As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmtempadminPSWD))
        Me.txtpaswd = New System.Windows.Forms.TextBox()
        Me.lblpaswd = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lbltimeleft = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnCancel2 = New System.Windows.Forms.Button()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.lblfeedback = New System.Windows.Forms.Label()
        Me.timerfeedback = New System.Windows.Forms.Timer(Me.components)
        Me.lblnotes = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtpaswd
        '
        Me.txtpaswd.Location = New System.Drawing.Point(146, 126)
        Me.txtpaswd.Name = "txtpaswd"
        Me.txtpaswd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.txtpaswd.Size = New System.Drawing.Size(132, 20)
        Me.txtpaswd.TabIndex = 0
        '
        'lblpaswd
        '
        Me.lblpaswd.Location = New System.Drawing.Point(6, 134)
        Me.lblpaswd.MinimumSize = New System.Drawing.Size(130, 24)
        Me.lblpaswd.Name = "lblpaswd"
        Me.lblpaswd.Size = New System.Drawing.Size(142, 24)
        Me.lblpaswd.TabIndex = 1
        Me.lblpaswd.Text = "Client Override Password:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(6, 158)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 32)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(86, 158)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 350
        '
        'lbltimeleft
        '
        Me.lbltimeleft.BackColor = System.Drawing.Color.Transparent
        Me.lbltimeleft.Font = New System.Drawing.Font("Microsoft Sans Serif", 72.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltimeleft.ForeColor = System.Drawing.Color.Red
        Me.lbltimeleft.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbltimeleft.Location = New System.Drawing.Point(22, 110)
        Me.lbltimeleft.Name = "lbltimeleft"
        Me.lbltimeleft.Size = New System.Drawing.Size(208, 88)
        Me.lbltimeleft.TabIndex = 4
        Me.lbltimeleft.Text = "Label2"
        Me.lbltimeleft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbltimeleft.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.ForeColor = System.Drawing.SystemColors.Window
        Me.btnRefresh.Location = New System.Drawing.Point(238, 110)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(72, 40)
        Me.btnRefresh.TabIndex = 5
        Me.btnRefresh.Text = "&Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        Me.btnRefresh.Visible = False
        '
        'btnCancel2
        '
        Me.btnCancel2.BackColor = System.Drawing.Color.Transparent
        Me.btnCancel2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel2.ForeColor = System.Drawing.SystemColors.Window
        Me.btnCancel2.Location = New System.Drawing.Point(238, 158)
        Me.btnCancel2.Name = "btnCancel2"
        Me.btnCancel2.Size = New System.Drawing.Size(72, 40)
        Me.btnCancel2.TabIndex = 6
        Me.btnCancel2.Text = "&Close"
        Me.btnCancel2.UseVisualStyleBackColor = False
        Me.btnCancel2.Visible = False
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(8, 0)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(0, 20)
        Me.Text1.TabIndex = 7
        '
        'lblfeedback
        '
        Me.lblfeedback.ForeColor = System.Drawing.Color.Red
        Me.lblfeedback.Location = New System.Drawing.Point(70, 102)
        Me.lblfeedback.Name = "lblfeedback"
        Me.lblfeedback.Size = New System.Drawing.Size(176, 16)
        Me.lblfeedback.TabIndex = 8
        '
        'timerfeedback
        '
        Me.timerfeedback.Interval = 3000
        '
        'lblnotes
        '
        Me.lblnotes.Location = New System.Drawing.Point(10, 9)
        Me.lblnotes.Name = "lblnotes"
        Me.lblnotes.Size = New System.Drawing.Size(296, 80)
        Me.lblnotes.TabIndex = 10
        Me.lblnotes.Text = resources.GetString("lblnotes.Text")
        '
        'frmtempadminPSWD
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(322, 233)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblnotes)
        Me.Controls.Add(Me.lblfeedback)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.btnCancel2)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtpaswd)
        Me.Controls.Add(Me.lblpaswd)
        Me.Controls.Add(Me.lbltimeleft)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(328, 265)
        Me.Name = "frmtempadminPSWD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Request to administer client "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
