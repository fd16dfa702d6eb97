Imports AlvaTec

''' <summary>Customer sessions against a listener in the test that plays EvlaTra Server.</summary>
Public Class SessionTests
    ''' <summary>
    ''' The client's computer name travels in every request it makes, so the expected requests are
    ''' built from it.
    ''' </summary>
    Shared ReadOnly PC As String = SystemInformation.ComputerName

    ''' <summary>Types into the cover screen's login box and clicks OK.</summary>
    Shared Sub LogOn(ByVal contract As Boolean, ByVal top As String, Optional ByVal bottom As String = "", Optional ByVal wait As Boolean = True)
        Dim client = Form()
        ' Each log-on starts from the cover screen, whatever state the previous step left.
        UI(Sub() client.Returntologinscreen())
        Dim click As Action = Sub()
                                  client.RdoHaveContract.Checked = contract
                                  client.rdopaidalready.Checked = Not contract
                                  client.txtTop.Text = top
                                  client.txtBottom.Text = bottom
                                  client.cmdlogon.PerformClick()
                              End Sub
        ' With wait False the click is only queued through Later, since a modal dialog opened by
        ' the log-on would block a UI call until its 60-second timeout failed.
        If wait Then UI(click) Else Later(click)
    End Sub

    Shared Function LogOnAndRead(ByVal contract As Boolean) As String
        LogOn(contract, "alice", "secret")
        Return UI(Function() Form().lblfeedback.Text)
    End Function

    Shared Sub EndSession(ByVal server As FakeServer)
        ' The session ends through the bl_logoff flag, and the listener stays up until the cover
        ' screen is back, so the log-off record can still reach it.
        UI(Sub() Form().bl_logoff = True)
        WaitFor(Function() Mode() = "Coverscreen")
        server.Dispose()
    End Sub

    <Fact>
    Public Sub PaidAlreadyShowsTheTimerWindowWithTheServersFigures()
        Dim client = Form()
        Using server As New FakeServer("01", "YES,3600,1,2,3,500,TRUE,8000000,60,1000000")
            Try
                LogOn(False, "ticket1")
                ' NextRequest strips the code and "dzin", so what is left is the ticket and the PC
                ' name.
                Assert.Equal("ticket1," & PC, server.NextRequest("01"))
                Assert.Equal("Prepaid", Mode())
                ' Either text is accepted, because one tick of the 3600 seconds may already have
                ' passed when the label is read.
                WaitFor(Function() client.lbltime2.Text = "00:59 59" Or client.lbltime2.Text = "01:00 00")
                Assert.True(UI(Function() client.Panel3.Visible And Not client.Panel1.Visible))
                Assert.Equal({"Bandwidth left", "9.0 MB"}, UI(Function() {client.lblbandwidthlimit2.Text, client.lblbandwidth2.Text}))
            Finally
                EndSession(server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UsageReachesTheServerAndTimeAddedThereShowsUp()
        Dim client = Form()
        Using server As New FakeServer("01", "YES,3600,1,2,3,500,FALSE,0,60,0")
            Try
                LogOn(False, "ticket1")
                ' Set before the upload, so the code-02 reply adds 600 seconds: 3600 + 600 = 4200
                ' seconds, which is 1:10, and a little less once the clock has run, hence "01:09".
                server.Answers("02") = "Addtime,600,0"
                UI(Sub() client.prepaidUploadusedtimeRoutine())
                Dim usage() = server.NextRequest("02").Split(","c)
                Assert.Equal({"ticket1", PC, "3", "1", "2", "FALSE"}, {usage(0), usage(1), usage(3), usage(5), usage(6), usage(7)})
                ' Field 2 is the time left, which has counted down from 3600 by the time of the
                ' upload, so it is checked as a range.
                Assert.InRange(CDbl(usage(2)), 3590, 3600)
                ' After an Addtime answer the client sends a code-03 request with the PC first and
                ' the ticket second, the reverse of the 01 and 02 order.
                Assert.Equal(PC & ",ticket1,", server.NextRequest("03"))
                WaitFor(Function() client.lbltime2.Text.StartsWith("01:09"))
                Assert.Equal("Bandwidth used", UI(Function() client.lblbandwidthlimit2.Text))
                ' A server that takes the upload and never answers holds it for 5 seconds at most.
                server.Answers("02") = Nothing
                UI(Sub() client.prepaidUploadusedtimeRoutine())
                ' An upload that goes unanswered does not end the session.
                Assert.Equal("Prepaid", Mode())
            Finally
                EndSession(server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheServersLogoffEndsTheSessionWithTheLogoffRecord()
        Dim client = Form()
        Using server As New FakeServer("01", "YES,3600,0,0,0,0,FALSE,0,0,0")
            LogOn(False, "ticket1")
            ' An LLogoff answer to the upload ends the session, and the client then sends its
            ' code-04 log-off record.
            server.Answers("02") = "LLogoff,LLogoff"
            UI(Sub() client.prepaidUploadusedtimeRoutine())
            WaitFor(Function() Mode() = "Coverscreen")
            Assert.StartsWith("ticket1," & PC & ",", server.NextRequest("04"))
        End Using
    End Sub

    <Fact>
    Public Sub LogOffAnsweredNoKeepsTheLockAndYesEndsTheSession()
        Dim client = Form()
        Using server As New FakeServer("01", "YES,3600,0,0,0,0,FALSE,0,0,0")
            LogOn(False, "ticket1")
            ' Timer400 stops at a tick while the question is open, and starts again at No.
            Later(Sub() client.cmdLogoff.PerformClick())
            ' The pause lets Timer400 reach the tick at which it stops while the question is open.
            Thread.Sleep(2000)
            AnswerMessageBox(DialogResult.No)
            WaitFor(Function() client.Timer400.Enabled)
            Assert.Equal("Prepaid", Mode())
            Later(Sub() client.cmdLogoff.PerformClick())
            Assert.Contains("log off", AnswerMessageBox(DialogResult.Yes))
            WaitFor(Function() Mode() = "Coverscreen")
            Assert.StartsWith("ticket1," & PC & ",", server.NextRequest("04"))
        End Using
    End Sub

    <Fact>
    Public Sub AtNoTimeLeftTheSessionEndsByItself()
        ' Only 2 seconds are granted, so the session ends on its own; NextRequest waits up to 20
        ' seconds for the log-off record.
        Using server As New FakeServer("01", "YES,2,0,0,0,0,FALSE,0,0,0")
            LogOn(False, "ticket1")
            Assert.StartsWith("ticket1," & PC & ",", server.NextRequest("04"))
            Assert.Equal("Coverscreen", Mode())
        End Using
    End Sub

    <Fact>
    Public Sub FiveMinutesBeforeTheEndASplashSaysSo()
        ' 301 seconds puts the session just above the 5-minute mark of 300 seconds, so the splash
        ' comes almost at once.
        Using server As New FakeServer("01", "YES,301,0,0,0,0,FALSE,0,0,0")
            Try
                LogOn(False, "ticket1")
                Dim splash = OpenForm(Of frmSplash)()
                Assert.Equal("5 Minutes left!", UI(Function() splash.lblmesg.Text))
                ' g_blsplashontop stays set while the splash is open, and OK clears it.
                Assert.True(g_blsplashontop)
                ' Both 500 ms ticks of second 300 have run once the time left is below it.
                WaitFor(Function() g_newtime < 300)
                Assert.Single(Application.OpenForms.OfType(Of frmSplash))
                UI(Sub() splash.btnOK.PerformClick())
                Assert.False(g_blsplashontop)
            Finally
                ' Closes any splash that is still open, so the next test does not find it.
                For Each open In Application.OpenForms.OfType(Of frmSplash).ToList()
                    UI(Sub() open.Close())
                Next
                EndSession(server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PaidAlreadyAnswersOtherThanYes()
        Using server As New FakeServer("01", "NO,")
            ' "NO," is shown as a wrong password and keeps the cover screen.
            LogOn(False, "nope")
            Assert.Equal({"Wrong password!", "Coverscreen"}, UI(Function() {Form().lblfeedback.Text, Mode()}))
            server.Answers("01") = "NOPC,"
            LogOn(False, "ticket1", wait:=False)
            ' NOPC and VER are reported in a message box, so these log-ons are queued with Later
            ' and the box is answered here.
            Assert.Contains("This PC is called: " & PC, AnswerMessageBox(DialogResult.OK))
            server.Answers("01") = "VER,"
            LogOn(False, "ticket1", wait:=False)
            Assert.Contains("not EvlaTra Server Postpaid", AnswerMessageBox(DialogResult.OK))
            ' The form is disabled while the box is open; the cover screen is checked once it is
            ' enabled again.
            WaitFor(Function() Form().Enabled)
            Assert.Equal("Coverscreen", Mode())
            ' A server that never answers: the login gives up after the 12 seconds of its wait.
            server.Answers("01") = Nothing
            LogOn(False, "ticket1")
            Assert.Equal("Coverscreen", Mode())
        End Using
        ' The listener has been stopped by the Using, so the connection is refused.
        LogOn(False, "ticket1")
        Assert.Equal("Can't connect to server!", UI(Function() Form().lblfeedback.Text))
    End Sub

    <Fact>
    Public Sub HaveContractShowsTheTimerWindowWithTheUsername()
        Dim client = Form()
        Using server As New FakeServer("08", "YES,3600,5000000,1,0,0,0,0")
            Try
                LogOn(True, "alice", "secret")
                ' A contract log-on uses code 08 and sends the username, the password and the PC.
                Assert.Equal("alice,secret," & PC, server.NextRequest("08"))
                Assert.Equal("Contractor", Mode())
                WaitFor(Function() client.Text.EndsWith(" / alice"))
                Assert.Equal({"Bandwidth left", "5.0 MB"}, UI(Function() {client.lblbandwidthlimit2.Text, client.lblbandwidth2.Text}))
                ' Set before the upload: 3600 + 60 seconds is 1:01, which has dropped to "01:00"
                ' by the time it is read, and the 5000000 bytes shown as 5.0 MB become 6.0 MB with
                ' 1000000 added.
                server.Answers("09") = "Addtime,60,1000000"
                UI(Sub() client.ContractUploadusedtimeRoutine())
                Assert.StartsWith("alice," & PC & ",", server.NextRequest("09"))
                ' After an Addtime answer the contract upload is followed by a code-10 request,
                ' with the PC first.
                Assert.Equal(PC & ",alice,1,", server.NextRequest("10"))
                WaitFor(Function() client.lbltime2.Text.StartsWith("01:00") And client.lblbandwidth2.Text = "6.0 MB")
                server.Answers("09") = Nothing
                UI(Sub() client.ContractUploadusedtimeRoutine())
                Assert.Equal("Contractor", Mode())
                server.Answers("09") = "LLogoff,LLogoff"
                UI(Sub() client.ContractUploadusedtimeRoutine())
                ' For a contract session an LLogoff answer leads to a code-11 record, which starts
                ' with the PC rather than the user.
                Assert.StartsWith(PC & ",alice,", server.NextRequest("11"))
            Finally
                EndSession(server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HaveContractAnswersOtherThanYes()
        Using server As New FakeServer("08", "EXP,")
            ' EXP and WRG are each shown on the cover screen's feedback label.
            Assert.Equal("Time expired!", LogOnAndRead(True))
            server.Answers("08") = "WRG,"
            Assert.Equal("Wrong password!", LogOnAndRead(True))
            Assert.Equal("Coverscreen", Mode())
            server.Answers("08") = Nothing
            ' An unanswered contract log-on gives up and leaves the cover screen.
            LogOnAndRead(True)
            Assert.Equal("Coverscreen", Mode())
        End Using
    End Sub

    <Fact>
    Public Sub ChangeContractPasswordChecksTheBoxesThenAsksTheServer()
        Dim client = Form()
        ' Fills the four boxes, clicks Button1 and reads lblFeedbackB in one UI call.
        Dim Change = Function(user As String, old As String, new1 As String, new2 As String)
                         Return UI(Function()
                                       client.txtUsername.Text = user
                                       client.txtOldPswd.Text = old
                                       client.txtNewPswd1.Text = new1
                                       client.txtNewPswd2.Text = new2
                                       client.Button1.PerformClick()
                                       Return client.lblFeedbackB.Text
                                   End Function)
                     End Function
        UI(Sub()
               client.Returntologinscreen()
               client.RdoHaveContract.Checked = True
               client.rdoChangepswd.Checked = True
           End Sub)
        Assert.True(UI(Function() client.GroupBox1.Visible))
        ' With the server down the box stays open for another try.
        Assert.Equal("Can't connect to server!", Change("alice", "a", "b", "b"))
        Assert.True(UI(Function() client.GroupBox1.Visible))
        Using server As New FakeServer("12", "2,")
            Assert.Equal("Username required!", Change("", "a", "b", "b"))
            Assert.Equal("Old password required!", Change("alice", "", "b", "b"))
            Assert.Equal("New password required!", Change("alice", "a", "", "b"))
            Assert.Equal("Confirm new password required!", Change("alice", "a", "b", ""))
            Assert.Equal("Confirmation is wrong!", Change("alice", "a", "b", "c"))
            ' "2," is the answer that means an unknown username.
            Assert.Equal("Username does not exist!", Change("alice", "a", "b", "b"))
            ' The first code-12 request the listener got is alice,a,b, so none of the five failed
            ' checks above reached the server.
            Assert.Equal("alice,a,b", server.NextRequest("12"))
            server.Answers("12") = "3,"
            Assert.Equal("Wrong old password!", Change("alice", "a", "b", "b"))
            server.Answers("12") = "4,"
            Assert.Equal("System error!", Change("alice", "a", "b", "b"))
            server.Answers("12") = Nothing
            ' An unanswered change gives up and leaves the box open for another try.
            Change("alice", "a", "b", "b")
            Assert.True(UI(Function() client.GroupBox1.Visible))
            server.Answers("12") = "1,"
            Assert.Equal("Password changed!", Change("alice", "a", "b", "b"))
            ' A successful change returns to the login panel.
            Assert.True(UI(Function() client.Panel1.Visible And Not client.GroupBox1.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub TheDisclaimerComesBeforeTheSession()
        Dim client = Form()
        Dim disclaimer = IO.Path.Combine(Application.StartupPath, "Disclaimer.rtf")
        IO.File.WriteAllText(disclaimer, "{\rtf1 Use this PC by the house rules.}")
        Using server As New FakeServer("01", "YES,3600,0,0,0,0,TRUE,50000000,0,0")
            Try
                LogOn(False, "ticket1", wait:=False)
                Dim dlg = OpenForm(Of frmDisclaimer)()
                UI(Sub() dlg.btnAccept.PerformClick())
                WaitFor(Function() Mode() = "Prepaid")
                UI(Sub() client.bl_logoff = True)
                ' Takes this session's log-off record off the queue, so the next NextRequest finds
                ' the one caused by the deny.
                server.NextRequest("04")

                LogOn(False, "ticket1", wait:=False)
                dlg = OpenForm(Of frmDisclaimer)()
                UI(Sub() dlg.btnDeny.PerformClick())
                Dim record = server.NextRequest("04")
                Assert.StartsWith("ticket1," & PC & ",", record)
                ' The record sent on a deny is expected to end with figures from the login answer.
                Assert.EndsWith(",TRUE,50000000,0", record)
                ' Also waits for the form to be visible again before the next step.
                WaitFor(Function() Mode() = "Coverscreen" And client.Visible)
            Finally
                IO.File.Delete(disclaimer)
                EndSession(server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheServersOrderChangesTheOverridePassword()
        Form()
        ' Sends an order to the client's port 8001 from a chosen local address; BinaryWriter
        ' writes the string with a length prefix.
        Dim Send = Sub(order As String, fromAddress As String)
                       Using connection As New Net.Sockets.TcpClient(New Net.IPEndPoint(Net.IPAddress.Parse(fromAddress), 0))
                           connection.Connect("127.0.0.1", 8001)
                           Dim writer As New IO.BinaryWriter(connection.GetStream())
                           writer.Write(order)
                           writer.Flush()
                           ' The client closes the connection once it has dealt with the order.
                           connection.ReceiveTimeout = 20000
                           ' A Read of 0 bytes means the client has closed the connection; the
                           ' timeout turns a client that never closes into an exception instead of
                           ' a hang.
                           Assert.Equal(0, connection.GetStream().Read(New Byte(0) {}, 0, 1))
                       End Using
                   End Sub
        Try
            ' The client is expected to take the text before "04noah" as the new override
            ' password, as the next assert shows.
            Send("newpass04noah", "127.0.0.1")
            Assert.Equal("newpass", UI(Function() CType(New ClsMDBConn().getClientData(), String())(0)))
            ' The settings name localhost as the server: an order from another address is not
            ' carried out.
            Send("other04noah", "127.0.0.2")
            Assert.Equal("newpass", UI(Function() CType(New ClsMDBConn().getClientData(), String())(0)))
        Finally
            ' Restores the shipped override password even when an assert fails.
            UI(Sub() Call New ClsMDBConn().ChangeClientOverridePSWD("override"))
        End Try
    End Sub
End Class
