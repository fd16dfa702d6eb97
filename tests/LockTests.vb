Imports AlvaTec

''' <summary>The kiosk lock, with real X windows of the test's own, focused with xdotool.</summary>
Public Class LockTests
    ''' <summary>
    ''' The window is made on the client's UI thread and then brought to the front, because the lock
    ''' is expected to act on the window that has focus.
    ''' </summary>
    Shared Function OpenWindow(ByVal title As String) As Form
        Dim window As Form = UI(Function()
                                    Dim f As New Form With {.Text = title, .Width = 240, .Height = 120}
                                    f.Show()
                                    Return f
                                End Function)
        Focus(title)
        Return window
    End Function

    Shared Sub Focus(ByVal title As String)
        ' The ^ and $ make xdotool match the whole title, and --sync makes it wait until such a
        ' window exists; the 10-second WaitForExit fails instead of hanging.
        Dim xdotool = Process.Start(New ProcessStartInfo("xdotool", "search --sync --name ""^" & title & "$"" windowfocus") With {.UseShellExecute = False})
        Assert.True(xdotool.WaitForExit(10000))
    End Sub

    Shared Function IsClosed(ByVal window As Form) As Boolean
        ' The lock may hide a window or dispose it, so either one counts as closed.
        Return UI(Function() window.IsDisposed OrElse Not window.Visible)
    End Function

    Shared Sub Dispose(ByVal ParamArray windows() As Form)
        For Each window In windows
            UI(Sub() window.Dispose())
        Next
    End Sub

    <Fact>
    Public Sub TheCoverScreenClosesAdministrationWindowsThatComeToTheFront()
        UI(Sub() Form().Returntologinscreen())
        Dim panel = OpenWindow("Control Panel")
        WaitFor(Function() IsClosed(panel))
        ' /bin/sleep is copied under the name Taskmgr, so a process of that name runs for 60
        ' seconds; it must end within 10, which means the lock ends it once Task Manager is in
        ' front.
        Dim taskmgr = IO.Path.Combine(IO.Path.GetTempPath(), "Taskmgr")
        IO.File.Copy("/bin/sleep", taskmgr, True)
        Dim taskmgrProcess = Process.Start(taskmgr, "60")
        Dim manager = OpenWindow("Task Manager")
        Try
            Assert.True(taskmgrProcess.WaitForExit(10000))
        Finally
            ' Kills the copy if it is still running, so it does not outlive the test.
            If Not taskmgrProcess.HasExited Then taskmgrProcess.Kill()
            Dispose(manager)
        End Try
    End Sub

    <Fact>
    Public Sub TemporaryAdminLetsThemStayOpenUntilTheCountdownCloses()
        Dim dlg = TempAdminTests.StartCountdown()
        Thread.Sleep(1500)
        Dim panel = OpenWindow("Control Panel")
        Try
            ' During the countdown the window stays open for 2.5 seconds while it has focus.
            Thread.Sleep(2500)
            Assert.False(IsClosed(panel))
            UI(Sub() dlg.btnCancel2.PerformClick())
            ' The window is focused again after the cancel, because the lock acts on the window in
            ' front.
            Focus("Control Panel")
            WaitFor(Function() IsClosed(panel))
            ' A countdown that runs out by itself gives the lock back too, once ShowDialog has
            ' returned in btnAdvert_DoubleClick.
            dlg = TempAdminTests.StartCountdown()
            ' Overwrites the dialog's private intOriginaltime through reflection, so this
            ' countdown runs out by itself within the test.
            UI(Sub() dlg.GetType().GetField("intOriginaltime", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(dlg, 1000))
            ' bl_topmost set and Timer400 running are the state in which the lock is back.
            WaitFor(Function() CBool(Field(Form(), "bl_topmost")) And Form().Timer400.Enabled)
            panel = OpenWindow("Control Panel")
            WaitFor(Function() IsClosed(panel))
        Finally
            Dispose(panel)
            UI(Sub() Form().Returntologinscreen())
        End Try
    End Sub

    <Fact>
    Public Sub TheDisclaimerScreenClosesThem()
        ' The mere presence of Disclaimer.rtf makes the log-on show frmDisclaimer; wait:=False is
        ' used because that dialog is modal and would block a UI call.
        Dim disclaimer = IO.Path.Combine(Application.StartupPath, "Disclaimer.rtf")
        IO.File.WriteAllText(disclaimer, "{\rtf1 House rules.}")
        ' This answer differs from the next test's only in its seventh field, which is FALSE here.
        Using server As New FakeServer("01", "YES,3600,0,0,0,0,FALSE,0,0,0")
            Try
                SessionTests.LogOn(False, "ticket1", wait:=False)
                Dim dlg = OpenForm(Of frmDisclaimer)()
                Thread.Sleep(1500)
                Dim editor = OpenWindow("Registry Editor")
                WaitFor(Function() IsClosed(editor))
                UI(Sub() dlg.btnDeny.PerformClick())
            Finally
                IO.File.Delete(disclaimer)
                SessionTests.EndSession(server)
                ' Resets the global that the deny left behind, so later log-ons start from the
                ' usual value.
                bl_AcceptDisclaimer = True
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UsedUpBandwidthClosesBrowsersAndShowsItsSplashOnce()
        Using server As New FakeServer("01", "YES,3600,0,0,0,0,TRUE,0,0,0")
            Try
                SessionTests.LogOn(False, "ticket1")
                Dim browser = OpenWindow("News - Mozilla Firefox")
                WaitFor(Function() IsClosed(browser))
                Dim download = OpenWindow("File Download")
                WaitFor(Function() IsClosed(download))
                ' Two windows were closed, but the bandwidth splash is expected to appear only
                ' once.
                Assert.Single(Application.OpenForms.OfType(Of frmsplashbandwidth))
            Finally
                For Each splash In Application.OpenForms.OfType(Of frmsplashbandwidth).ToList()
                    UI(Sub() splash.Close())
                Next
                SessionTests.EndSession(server)
            End Try
            Assert.False(bl_bandwidthsplash)
        End Using
    End Sub

    <Fact>
    Public Sub LittleBandwidthLeftShowsTheWarningOnce()
        ' Unlike the answer above, the eighth field here is 4500000, which leads to the
        ' low-bandwidth warning.
        Using server As New FakeServer("01", "YES,3600,0,0,0,0,TRUE,4500000,0,0")
            Try
                SessionTests.LogOn(False, "ticket1")
                OpenForm(Of frmSplashMBWarning)()
                ' The 2.5-second wait gives later timer ticks a chance to open a second warning,
                ' which must not happen.
                Thread.Sleep(2500)
                Assert.Single(Application.OpenForms.OfType(Of frmSplashMBWarning))
            Finally
                For Each splash In Application.OpenForms.OfType(Of frmSplashMBWarning).ToList()
                    UI(Sub() splash.Close())
                Next
                SessionTests.EndSession(server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CloseAppsClosesTheOtherWindowsAtLogOffButThoseOfEvlaTra()
        UI(Sub()
               ' Stores 1 as the close-programs flag, then reloads the globals, so the client acts
               ' on it at log-off.
               Call New ClsMDBConn().updateClientData("override", "localhost", "8000", 232, 256, 1, 0, 0)
               getServerIPandPortNo()
           End Sub)
        Dim notes = OpenWindow("Notes - Editor")
        Dim console = OpenWindow("EvlaTra Console")
        Using server As New FakeServer("01", "YES,3600,0,0,0,0,FALSE,0,0,0")
            Try
                SessionTests.LogOn(False, "ticket1")
                SessionTests.EndSession(server)
                WaitFor(Function() IsClosed(notes))
                Thread.Sleep(1000)
                ' The one-second wait gives the client time to close this window wrongly; a title
                ' with EvlaTra is expected to survive.
                Assert.False(IsClosed(console))
            Finally
                Dispose(notes, console)
                SettingsTests.RestoreShippedSettings()
            End Try
        End Using
    End Sub
End Class
