' A dialog whose OK button simply closes it.
Imports System.Data.SqlClient

Public Class frmCantConnect

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
