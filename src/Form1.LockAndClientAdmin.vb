' Keeps a client session locked down and runs the client-admin screen for this form.
' Closeunwantedwindows is polled to read the foreground window's title into Text1, then, depending
' on strmode, bl_tempauthorisation and the newMB bandwidth counter, either posts WM_CLOSE to that
' window through Closeall or kills Task Manager processes. The admin path goes through logonadmin,
' which checks the typed password through ClsMDBConn, then FillClientAdminBoxes, then
' btnSave_Click, which validates and stores the settings before Returntologinscreen switches back
' to cover-screen mode. Text1.Text is shared state: Closeall finds its target by that exact title,
' so Text1 must be set first. Feedback labels are cleared by TimerDeletefeedback, which each
' validation failure re-enables.
Imports System.Management
Imports System.Drawing.Imaging
Imports System.Net.Sockets
Imports System.IO
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports Microsoft.Win32


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the foreground window title, closes it if it is a blocked system window, and enforces
    ''' the bandwidth limit by closing browser and download windows once newMB reaches zero. Every
    ''' exception is swallowed, so a failed check just waits for the next call.
    ''' </summary>
    Public Sub Closeunwantedwindows()
        Try
            Dim strTitle As String
            ' Lets pending UI messages run before the foreground window is sampled.
            System.Windows.Forms.Application.DoEvents()
            Dim sTitle As String
            ' GetWindowText writes into this fixed 255-character buffer, so longer titles are cut
            ' short; Trim$ then strips the space padding left around the title.
            sTitle = Space(255)
            ' lWindowHWnd is not declared locally here, so each call overwrites that form-level
            ' value.
            lWindowHWnd = GetForegroundWindow()
            GetWindowText(lWindowHWnd, sTitle, Len(sTitle))
            strTitle = Trim$(sTitle)
            Text1.Text = strTitle
            ' Titles must match exactly and case-sensitively, and only the first matching branch
            ' runs. Most branches apply only while bl_tempauthorisation is False. The Date/Time
            ' branch has no such condition, and the Cortana branch depends on Coverscreen mode
            ' instead.
            If (Text1.Text = "Windows Task Manager") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "Task Manager") And (bl_tempauthorisation = False) Then
                ' Task Manager is ended by killing its process rather than by posting WM_CLOSE to
                ' its window.
                CloseTaskmanager()
            ElseIf (Text1.Text = "Cortana") And (strmode = "Coverscreen") Then
                Closeall()
            ElseIf (Text1.Text = "Close Program") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "Control Panel") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "Date/Time Properties" Or Text1.Text = "Date and Time Properties") Then
                Closeall()
            ElseIf (Text1.Text = "Registry Editor") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "My Network Places") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "Workgroup") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "Internet Properties") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "Display Properties") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "EvlaTra Client") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "Network and Sharing Center") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "Computer Management") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "EvlaTra Client Deluxe") And (bl_tempauthorisation = False) Then
                Closeall()
            ElseIf (Text1.Text = "System Properties") And (bl_tempauthorisation = False) Then
                Closeall()
            End If

            ' Shows the low-bandwidth warning once: bl_warnaboutMB is cleared here, so later calls
            ' skip this until that flag is set again. For example, newMB = 4,500,000 with the
            ' limit on shows the warning, while 5,000,001 does not; the cover and admin screens
            ' never show it.
            If (int_limitbandwidth = 1) And (newMB >= 4000000 And newMB <= 5000000) And (bl_warnaboutMB = True) And (strmode <> "Coverscreen") And (strmode <> "Clientadmin") Then
                bl_warnaboutMB = False
                Dim frmsplashwarn As New frmSplashMBWarning
                frmsplashwarn.Show()

            End If

            ' Once the quota is used up, windows are recognised by the end of their title, so
            ' browser and download windows are caught whatever page or file name comes first.
            If (newMB <= 0) And (int_limitbandwidth = 1) Then


                ' Substring(Length - n) throws when the title is shorter than the suffix being
                ' tested. The Catch below then skips every later suffix check on that call. For
                ' example, a 4-character title throws on the "Opera" check and is not tested
                ' further.
                Try
                    If (Text1.Text.Substring(Text1.Text.Length - 5) = "Opera") Then
                        ' The splash is created only while bl_bandwidthsplash is False; the
                        ' matching window is closed either way.
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If

                    If (Text1.Text.Substring(Text1.Text.Length - 8) = "Complete") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If

                    If (Text1.Text.Substring(Text1.Text.Length - 9) = "Completed") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If

                    If (Text1.Text.Substring(Text1.Text.Length - 9) = "Downloads") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()

                    End If

                    If (Text1.Text.Substring(Text1.Text.Length - 13) = "File Download") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If

                    If (Text1.Text.Substring(Text1.TextLength - 15) = "Mozilla Firefox") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If

                    If (Text1.Text.Substring(Text1.Text.Length - 13) = "Google Chrome") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If

                    If (Text1.Text.Substring(Text1.Text.Length - 16) = "provided by Dell") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If

                    If (Text1.Text.Substring(Text1.Text.Length - 27) = "Microsoft Internet Explorer") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If

                    If (Text1.Text.Substring(Text1.Text.Length - 25) = "Windows Internet Explorer") Then
                        If bl_bandwidthsplash = False Then
                            Dim frmsplashband As New frmsplashbandwidth
                            frmsplashband.Show()
                        End If
                        Closeall()
                    End If
                Catch
                End Try


            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same title checks as Closeunwantedwindows, but each match exits at once. It uses
    ''' its own local window handle, has no Task Manager kill and no bandwidth checks.
    ''' </summary>
    Public Sub CloseunwantedwindowsOLD()
        Try
            Dim strTitle As String
            System.Windows.Forms.Application.DoEvents()
            Dim lWindowHWnd As Int32
            Dim sTitle As String
            sTitle = Space(255)
            lWindowHWnd = GetForegroundWindow()
            GetWindowText(lWindowHWnd, sTitle, Len(sTitle))
            strTitle = Trim$(sTitle)
            Text1.Text = strTitle
            If (Text1.Text = "Windows Task Manager") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "Close Program") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "Control Panel") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "Date/Time Properties" Or Text1.Text = "Date and Time Properties") Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "Registry Editor") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "My Network Places") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "Workgroup") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "Internet Properties") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "Display Properties") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

            If (Text1.Text = "AlvaTec") And (bl_tempauthorisation = False) Then
                Closeall()
                Exit Sub
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' FindWindow with no class name returns a top-level window whose title equals Text1.Text. If
    ''' several windows share that title, it need not be the foreground one. PostMessage queues
    ''' WM_CLOSE without waiting, so the target may still prompt or refuse to close.
    ''' </summary>
    Public Sub Closeall()
        Try
            Dim hWnd As Int32
            hWnd = FindWindow(vbNullString, Text1.Text)
            PostMessage(hWnd, WM_CLOSE, 0, 0)

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Kills every process named Taskmgr. An exception on one process, such as access denied, ends
    ''' the loop and leaves the rest running.
    ''' </summary>
    Public Sub CloseTaskmanager()
        Try

            Dim myProcesses() As Process = Process.GetProcessesByName("Taskmgr")
            Dim thisProcess As Process
            For Each thisProcess In myProcesses
                thisProcess.Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Maps the hive enum to its root key, opens the subkey for writing or creates it, and writes
    ''' one value. Returns True on success and False on any exception, including a hive value that
    ''' matches no case and leaves RegParentKey as Nothing.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, _
ByVal [Value] As Object) As Boolean
        Try
            Dim RegKey As RegistryKey

            Dim RegParentKey As RegistryKey

            Select Case ParentKeyHive
                Case RegistryHive.ClassesRoot
                    RegParentKey = Registry.ClassesRoot

                Case RegistryHive.CurrentConfig
                    RegParentKey = Registry.CurrentConfig

                Case RegistryHive.CurrentUser
                    RegParentKey = Registry.CurrentUser

                Case RegistryHive.DynData
                    RegParentKey = Registry.DynData

                Case RegistryHive.LocalMachine
                    RegParentKey = Registry.LocalMachine

                Case RegistryHive.PerformanceData
                    RegParentKey = Registry.PerformanceData

                Case RegistryHive.Users
                    RegParentKey = Registry.Users
            End Select

            ' The True argument opens the key writable; without it SetValue would fail and the
            ' function would return False.
            RegKey = RegParentKey.OpenSubKey(SubKeyName, True)

            If RegKey Is Nothing Then
                ' CreateSubKey also creates any missing intermediate keys in the path.
                RegKey = RegParentKey.CreateSubKey(SubKeyName)
            End If

            RegKey.SetValue(ValueName, [Value])
            RegKey.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' strmode drives the title checks above; the values used in this class are "Coverscreen" and
    ''' "Clientadmin".
    ''' </summary>
    Public Sub setMode(ByVal str_Mode As String)
        Try
            strmode = str_Mode
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Checks the trimmed bottom text box against ClsMDBConn.Logintempadmin. On success it keeps
    ''' the password in strOldPassword, which btnSave_Click later compares with the old-password
    ''' box, and opens the admin screen.
    ''' </summary>
    Public Sub logonadmin()
        Try
            Dim bl_bool As Boolean
            Dim clsMDBConn As New ClsMDBConn
            bl_bool = clsMDBConn.Logintempadmin(Trim(txtBottom.Text))

            If bl_bool Then
                strOldPassword = Trim(txtBottom.Text)
                setClientAdmin()
            Else
                lblfeedback.Text = "Wrong password!"
                TimerDeletefeedback.Enabled = True
                txtBottom.Focus()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' End terminates the whole process right after the form is disposed, so no further form events
    ''' run.
    ''' </summary>
    Private Sub btnCloseCompletely_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseCompletely.Click
        Try
            Me.Dispose()
            End
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Loads the stored client settings by position: 0 password (filled into all three password
    ''' boxes), 1 server, 2 port, 3 X, 4 Y, 5 close-programs flag, 6 disclaimer, 7 picture.
    ''' </summary>
    Public Sub FillClientAdminBoxes()
        Try
            Dim clsMDBConn As New ClsMDBConn
            Dim arr As Array
            arr = clsMDBConn.getClientData()
            txtPSWDadmin.Text = arr(0)
            txtpSWDAdminConfirm.Text = arr(0)
            txtOldPswd.Text = arr(0)
            txtServerName.Text = arr(1)
            txtPortNo.Text = arr(2)
            txtX.Text = arr(3)
            txtY.Text = arr(4)
            lblPCName.Text = System.Windows.Forms.SystemInformation.ComputerName

            ' Any value other than "FALSE", in any letter case, ticks the box, including an empty
            ' string.
            If UCase(arr(6)) = "FALSE" Then 'disable disclaimer
                chkDisableDisclaimer.Checked = False
            Else
                chkDisableDisclaimer.Checked = True
            End If

            If UCase(arr(7)) = "FALSE" Then 'disable picture
                chkDisablePicture.Checked = False
            Else
                chkDisablePicture.Checked = True
            End If

            ' Val reads only leading numeric text, so "1" ticks the box while "True" gives 0 and
            ' leaves it unticked.
            If Val(arr(5)) = 1 Then
                chkCloseprogms.Checked = True
            Else
                chkCloseprogms.Checked = False
            End If
        Catch
        End Try
    End Sub

    Private Sub btnReturntologin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturntologin.Click
        Try
            Returntologinscreen()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current mode before switching it. A session that was not the admin screen also has
    ''' its open windows swept and the cover screen applied again after the sweep; leaving the admin
    ''' screen skips the sweep.
    ''' </summary>
    Public Sub Returntologinscreen()
        Try
            Dim strFormerMode As String = strmode

            setMode("Coverscreen")
            SetCoverscreen()
            rdopaidalready.Checked = True
            If strFormerMode <> "Clientadmin" Then
                closeAllWindowsRoutine()
                SetCoverscreen()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The confirmation, X and Y boxes are left unchanged.
    ''' </summary>
    Public Sub Clearallboxes()
        Try
            txtTop.Text = ""
            txtBottom.Text = ""
            txtPortNo.Text = ""
            txtPSWDadmin.Text = ""
            txtServerName.Text = ""
            txtOldPassword.Text = ""

            ChkChangepassword.Checked = False
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Acts as a one-shot timer: it clears all four feedback labels and disables itself, so each
    ''' Enabled = True gives exactly one clear.
    ''' </summary>
    Private Sub TimerDeletefeedback_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerDeletefeedback.Tick
        Try
            lblfeedback.Text = ""
            lbltestconnection.Text = ""
            lblfeedback2.Text = ""
            lblFeedbackB.Text = ""

            TimerDeletefeedback.Enabled = False
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Validates in a fixed order and stops at the first failure, showing one message and focusing
    ''' the offending box. Nothing is saved unless every check passes.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If (txtServerName.Text = "") Then
                lblfeedback2.Text = "Name or IP Address required!"
                TimerDeletefeedback.Enabled = True
                txtServerName.Focus()
                Return
            End If

            ' The first check catches an empty box; this one catches text made only of spaces.
            If (Trim(txtServerName.Text) = "") Then
                lblfeedback2.Text = "Name or IP Address required!"
                TimerDeletefeedback.Enabled = True
                txtServerName.Focus()
                Return
            End If

            ' Trimming first means only inner spaces are rejected, for example "my server".
            If (Trim(txtServerName.Text).Contains(" ")) Then
                lblfeedback2.Text = "Name or IP Address cannot have blank spaces!"
                TimerDeletefeedback.Enabled = True
                txtServerName.Focus()
                Return
            End If

            ' The old-password checks apply only while that box is visible.
            If (txtOldPassword.Text = "") And (txtOldPassword.Visible = True) Then
                lblfeedback2.Text = "Old client override password is empty!"
                TimerDeletefeedback.Enabled = True
                txtOldPassword.Focus()
                Return
            End If

            ' Compares without regard to case, against the password captured in logonadmin.
            If (UCase(txtOldPassword.Text) <> UCase(strOldPassword)) And (txtOldPassword.Visible = True) Then
                lblfeedback2.Text = "Old client override password is incorrect!"
                TimerDeletefeedback.Enabled = True
                txtOldPassword.Focus()
                Return
            End If

            If (txtPSWDadmin.Text = "") Then
                lblfeedback2.Text = "New client override password is empty!"
                TimerDeletefeedback.Enabled = True
                txtPSWDadmin.Focus()
                Return
            End If

            If (txtpSWDAdminConfirm.Text = "") Then
                lblfeedback2.Text = "Confirm new client override password is empty!"
                TimerDeletefeedback.Enabled = True
                txtpSWDAdminConfirm.Focus()
                Return
            End If

            ' The new password and its confirmation are also compared without regard to case.
            If (UCase(txtPSWDadmin.Text) <> UCase(txtpSWDAdminConfirm.Text)) Then
                lblfeedback2.Text = "New client override password confirmation is incorrect!"
                TimerDeletefeedback.Enabled = True
                txtpSWDAdminConfirm.Focus()
                Return
            End If

            ' A blank port is allowed and is stored as 0 below; any other text must be numeric.
            If (txtPortNo.Text <> "") And (IsNumeric(txtPortNo.Text) = False) Then
                lblfeedback2.Text = "Port number must be numeric"
                TimerDeletefeedback.Enabled = True
                txtPortNo.Focus()
                Return
            End If

            If IsNumeric(txtX.Text) = False Then
                lblfeedback2.Text = "X coordinate must be numeric!"
                TimerDeletefeedback.Enabled = True
                txtX.Focus()
                Return
            End If

            If IsNumeric(txtY.Text) = False Then
                lblfeedback2.Text = "Y coordinate must be numeric!"
                TimerDeletefeedback.Enabled = True
                txtY.Focus()
                Return
            End If

            Dim clsMDBConn As New ClsMDBConn
            Dim bl_bool As Boolean
            Dim strTemp As String
            If txtServerName.Text = "" Then
                strTemp = "0"
            Else
                strTemp = txtServerName.Text
            End If
            Dim inttemp As Integer

            If txtPortNo.Text = "" Then
                inttemp = 0
            Else
                inttemp = CInt(txtPortNo.Text)
            End If

            ' Check states are passed as they are. On a successful update, the server address and
            ' port are reloaded before returning to the cover screen. On failure the admin screen
            ' stays open with no message.
            bl_bool = clsMDBConn.updateClientData(Trim(txtPSWDadmin.Text), Trim(strTemp), inttemp, txtX.Text, txtY.Text, chkCloseprogms.CheckState, chkDisableDisclaimer.CheckState, chkDisablePicture.CheckState)
            If bl_bool Then
                getServerIPandPortNo()
                Returntologinscreen()

            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Tries a blocking TCP connect to the typed server on int_potNo, the port already held by the
    ''' form, not the value in the port box. Only the server name is saved, and only after a
    ''' successful connect.
    ''' </summary>
    Private Sub btnTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConnection.Click


        Dim tcpClient As New System.Net.Sockets.TcpClient()
        Try
            If Trim(txtServerName.Text) = "" Then
                lbltestconnection.ForeColor = Color.Red
                lbltestconnection.Text = "Name or IP address cannot be empty!"
                txtServerName.Focus()
                TimerDeletefeedback.Enabled = True
                tcpClient.Close()
                Return
            End If

            tcpClient.Connect(Trim(txtServerName.Text), int_potNo)
            lbltestconnection.ForeColor = Color.Green
            lbltestconnection.Text = "Connection succeeded!"
            TimerDeletefeedback.Enabled = True
            tcpClient.Close()
            Dim clsMDBConn As New ClsMDBConn
            clsMDBConn.updateServerName(Trim(txtServerName.Text))

        Catch
            tcpClient.Close()
            lbltestconnection.ForeColor = Color.Red
            lbltestconnection.Text = "Connection failed!"
            TimerDeletefeedback.Enabled = True
            ' bl_topmost is False only while the modal frmCantConnect is open; it is then restored
            ' and Timer400 restarted.
            bl_topmost = False
            Dim frmcbc As New frmCantConnect
            frmcbc.ShowDialog()
            bl_topmost = True
            Timer400.Enabled = True
        End Try
    End Sub


End Class
