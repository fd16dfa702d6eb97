<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShutdown
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShutdown))
        Me.btnOk = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.rdoShutDown = New System.Windows.Forms.RadioButton
        Me.RdoRestart = New System.Windows.Forms.RadioButton
        Me.RdoLogOff = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(39, 95)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(97, 42)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "&Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(142, 95)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(106, 42)
        Me.BtnCancel.TabIndex = 5
        Me.BtnCancel.Text = "&Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'rdoShutDown
        '
        Me.rdoShutDown.AutoSize = True
        Me.rdoShutDown.Location = New System.Drawing.Point(112, 25)
        Me.rdoShutDown.Name = "rdoShutDown"
        Me.rdoShutDown.Size = New System.Drawing.Size(78, 17)
        Me.rdoShutDown.TabIndex = 1
        Me.rdoShutDown.TabStop = True
        Me.rdoShutDown.Text = "&Shut Down"
        Me.rdoShutDown.UseVisualStyleBackColor = True
        '
        'RdoRestart
        '
        Me.RdoRestart.AutoSize = True
        Me.RdoRestart.Location = New System.Drawing.Point(112, 48)
        Me.RdoRestart.Name = "RdoRestart"
        Me.RdoRestart.Size = New System.Drawing.Size(59, 17)
        Me.RdoRestart.TabIndex = 2
        Me.RdoRestart.TabStop = True
        Me.RdoRestart.Text = "&Restart"
        Me.RdoRestart.UseVisualStyleBackColor = True
        '
        'RdoLogOff
        '
        Me.RdoLogOff.AutoSize = True
        Me.RdoLogOff.Location = New System.Drawing.Point(112, 71)
        Me.RdoLogOff.Name = "RdoLogOff"
        Me.RdoLogOff.Size = New System.Drawing.Size(60, 17)
        Me.RdoLogOff.TabIndex = 3
        Me.RdoLogOff.TabStop = True
        Me.RdoLogOff.Text = "&Log Off"
        Me.RdoLogOff.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(-1, 155)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(330, 21)
        Me.Label1.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(307, -1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 156)
        Me.Label2.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(-1, -1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 156)
        Me.Label3.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(-1, -1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(330, 21)
        Me.Label4.TabIndex = 9
        '
        'frmShutdown
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(326, 177)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RdoLogOff)
        Me.Controls.Add(Me.RdoRestart)
        Me.Controls.Add(Me.rdoShutDown)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShutdown"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Shut Down, Restart or Log Off Windows"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoShutDown As System.Windows.Forms.RadioButton
    Friend WithEvents RdoRestart As System.Windows.Forms.RadioButton
    Friend WithEvents RdoLogOff As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
