''' <summary>
''' A small message in front of the cover screen or the timer window; the callers set its title
''' and lblmesg ("5 Minutes left!", "2 Minutes left!"). While it is open, Timer400 leaves the cover
''' screen below it.
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        g_blsplashontop = True
    End Sub

    Private Sub frmSplash_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        g_blsplashontop = False
    End Sub

    ''' <summary>
    ''' OK is also the accept and cancel button, so Enter and Esc close the form too.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
