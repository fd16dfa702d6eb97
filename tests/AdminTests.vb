Imports AlvaTec

Public Class AdminTests
    ''' <summary>
    ''' Clicks Save and reads lblfeedback2 inside one UI call, so the text returned is the one the
    ''' click handler left on the label.
    ''' </summary>
    Shared Function Save() As String
        Dim client = Form()
        Return UI(Function()
                      client.btnSave.PerformClick()
                      Return client.lblfeedback2.Text
                  End Function)
    End Function

    <Fact>
    Public Sub AdminAndTheOverridePasswordOpenTheAdminScreenFilledFromTheSettings()
        Dim client = Form()
        SessionTests.LogOn(True, "admin", "override")
        ' Mode reads Form1's private strmode field; the admin name with the override password is
        ' expected to switch it to Clientadmin.
        Assert.Equal("Clientadmin", Mode())
        Assert.True(UI(Function() client.GroupBoxClientAdmin.Visible And Not client.Panel1.Visible))
        ' These are the shipped settings: server localhost and the login box at 232, 256.
        Assert.Equal({"localhost", "232", "256"}, UI(Function() {client.txtServerName.Text, client.txtX.Text, client.txtY.Text}))
        Assert.False(UI(Function() client.chkDisableDisclaimer.Checked Or client.chkDisablePicture.Checked Or client.chkCloseprogms.Checked))
        UI(Sub() client.btnReturntologin.PerformClick())
        Assert.Equal("Coverscreen", Mode())
    End Sub

    <Fact>
    Public Sub AWrongOverridePasswordKeepsTheCoverScreen()
        Dim client = Form()
        SessionTests.LogOn(True, "admin", "nope")
        Assert.Equal("Wrong password!", UI(Function() client.lblfeedback.Text))
        Assert.Equal("Coverscreen", Mode())
    End Sub

    <Fact>
    Public Sub SaveChecksTheBoxesInOrder()
        Dim client = Form()
        SessionTests.LogOn(True, "admin", "override")
        ' All tests share one Form1, so the Finally puts it back on the login screen even when an
        ' assert fails, and the next test does not start in admin mode.
        Try
            UI(Sub() client.txtServerName.Text = "")
            ' Each step corrects the box that failed and breaks the next one, so the messages show
            ' the order of the save checks: server name, blanks, old password, confirmation, X,
            ' then Y.
            Assert.Equal("Name or IP Address required!", Save())
            UI(Sub() client.txtServerName.Text = "my server")
            Assert.Equal("Name or IP Address cannot have blank spaces!", Save())
            UI(Sub()
                   client.txtServerName.Text = "myserver"
                   client.ChkChangepassword.Checked = True
                   client.txtOldPassword.Text = "bad"
               End Sub)
            Assert.Equal("Old client override password is incorrect!", Save())
            UI(Sub()
                   ' The test expects "OVERRIDE" to pass for the stored "override", and "NEW1" to
                   ' pass for "new1", so neither comparison depends on letter case.
                   client.txtOldPassword.Text = "OVERRIDE"
                   client.txtPSWDadmin.Text = "new1"
                   client.txtpSWDAdminConfirm.Text = "new2"
               End Sub)
            Assert.Equal("New client override password confirmation is incorrect!", Save())
            UI(Sub()
                   client.txtpSWDAdminConfirm.Text = "NEW1"
                   client.txtX.Text = "x"
               End Sub)
            Assert.Equal("X coordinate must be numeric!", Save())
            UI(Sub()
                   client.txtX.Text = "100"
                   client.txtY.Text = "y"
               End Sub)
            Assert.Equal("Y coordinate must be numeric!", Save())
            ' A save that fails any check stays on the admin screen.
            Assert.Equal("Clientadmin", Mode())
        Finally
            UI(Sub() client.Returntologinscreen())
        End Try
    End Sub

    <Fact>
    Public Sub AGoodSaveIsReadBackAndMovesTheLoginBox()
        Dim client = Form()
        SessionTests.LogOn(True, "admin", "override")
        Try
            UI(Sub()
                   client.txtServerName.Text = " 127.0.0.1 "
                   client.txtX.Text = "300"
                   client.txtY.Text = "200"
                   client.chkCloseprogms.Checked = True
               End Sub)
            Save()
            Assert.Equal("Coverscreen", Mode())
            Assert.Equal(New Drawing.Point(300, 200), UI(Function() client.Panel1.Location))
            ' The stored row, in the order getClientData returns it: override password, server,
            ' port, X, Y, the close-programs flag as 1, and False for the two boxes left
            ' unchecked.
            Assert.Equal({"override", "127.0.0.1", "8000", "300", "200", "1", "False", "False"}, UI(Function() CType(New ClsMDBConn().getClientData(), String())))
            ' A good save also refreshes the module's str_ipno and int_closeApplications, which
            ' the client uses from then on.
            Assert.Equal({"127.0.0.1", "1"}, UI(Function() {str_ipno, CStr(int_closeApplications)}))

            SessionTests.LogOn(True, "admin", "override")
            ' btnDefault only refills the boxes with 232, 256; leaving without saving keeps the
            ' login box where the last save put it.
            UI(Sub() client.btnDefault.PerformClick())
            Assert.Equal({"232", "256"}, UI(Function() {client.txtX.Text, client.txtY.Text}))
            UI(Sub() client.btnReturntologin.PerformClick())
            Assert.Equal(New Drawing.Point(300, 200), UI(Function() client.Panel1.Location))
        Finally
            ' Puts the shipped settings back, because other tests expect localhost and 232, 256.
            SettingsTests.RestoreShippedSettings()
            UI(Sub() client.Returntologinscreen())
        End Try
    End Sub
End Class
