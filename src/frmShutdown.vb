Public Class frmShutdown

    Private Sub frmShutdown_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Sends a mode string to Form1.setShutdownMode; with no option checked nothing is sent, and
    ''' the dialog stays open either way.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If rdoShutDown.Checked = True Then
            Form1.setShutdownMode("5")
        ElseIf RdoRestart.Checked = True Then
            Form1.setShutdownMode("6")
        ElseIf RdoLogOff.Checked = True Then
            Form1.setShutdownMode("4")
        End If
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub rdoShutDown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoShutDown.CheckedChanged

    End Sub
End Class
