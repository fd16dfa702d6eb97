''' <summary>
''' Shown once by Closeunwantedwindows when the bandwidth left falls to 5 MB.
''' </summary>
Public Class frmSplashMBWarning

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
End Class
