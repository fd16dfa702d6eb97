' Dialog for changing a password: Save checks that the old password and both new entries are
' filled and that the new entries match, and a timer keeps the window on top.
Imports System.Data.SqlClient

Public Class frmChangepaswd

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Checks run in order and stop at the first failure, focusing the empty box.
        If txtOldPswd.Text = "" Then
            MsgBox("Old password required!", MsgBoxStyle.Critical)
            txtOldPswd.Focus()
            Exit Sub
        ElseIf txtNewPswd1.Text = "" Then
            MsgBox("New password required!", MsgBoxStyle.Critical)
            txtNewPswd1.Focus()
            Exit Sub
        ElseIf txtNewPswd2.Text = "" Then
            MsgBox("New password required!", MsgBoxStyle.Critical)
            txtNewPswd2.Focus()
            Exit Sub
        ElseIf txtNewPswd1.Text <> txtNewPswd2.Text Then
            MsgBox("Confirmation of new password is incorrect!", MsgBoxStyle.Critical)
            Exit Sub
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Reasserting TopMost on each tick keeps the dialog above other windows.
        Me.TopMost = True
        Timer1.Enabled = True
    End Sub

    Private Sub frmChangepaswd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
