''' <summary>
''' Checks the state after a return to the login screen: cover-screen mode, the login panel and
''' prepaid option showing, the panel at the settings row's 232, 256, the PC name shown, and a black
''' background.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartsOnTheCoverScreenWithTheLoginBoxAtTheSettingsPosition()
        Dim client = Form()
        UI(Sub() client.Returntologinscreen())
        Assert.Equal("Coverscreen", Mode())
        Assert.True(UI(Function() client.Panel1.Visible And client.cmdlogon.Visible And client.rdopaidalready.Checked))
        Assert.Equal(New Drawing.Point(232, 256), UI(Function() client.Panel1.Location))
        Assert.Contains(SystemInformation.ComputerName, UI(Function() client.txtPCNAME.Text))
        Assert.Equal(Drawing.Color.Black, UI(Function() client.BackColor))
    End Sub
End Class
