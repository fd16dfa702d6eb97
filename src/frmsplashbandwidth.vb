''' <summary>
''' Shown by Closeunwantedwindows when the bandwidth is used up and a browser or download window
''' comes to the front. While it is open, no second one is shown.
''' </summary>
Public Class frmsplashbandwidth

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmsplashbandwidth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bl_bandwidthsplash = True
    End Sub

    Private Sub frmsplashbandwidth_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        bl_bandwidthsplash = False
    End Sub
End Class
