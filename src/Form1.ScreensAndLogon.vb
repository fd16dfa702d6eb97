' Drives the kiosk client's screens: a full-screen cover with a logon panel, three compact session
' timer windows (prepaid, debtor, contract), and a client administration dialog, all on this one
' form. Each screen is built by resizing and repositioning the form, toggling controls and calling
' setMode. cmdlogon_Click picks an authenticator from the checked radio button and, on success,
' moves to the matching timer screen, sometimes after a disclaimer dialog. The bl_topmost flag and
' Timer400 cooperate: code that opens a dialog clears bl_topmost, the tick then stops the timer,
' and the caller re-enables Timer400 once the dialog returns.
Imports System.Data.OleDb
Imports System.Management
Imports System.Net
Imports System.Net.Dns
Imports System.IO
Imports System.Windows.Forms


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Setting rdopaidalready here raises its CheckedChanged handler before SetCoverscreen runs, so
    ''' the logon panel starts in password-only mode.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            Me.Text = "JS"
            rdopaidalready.Checked = True

            SetCoverscreen()


            txtPCNAME.Text = System.Windows.Forms.SystemInformation.ComputerName


        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a response can be fetched and closed. Any exception, such as a
    ''' network failure or an error status raised as WebException, yields False. The Uri is built
    ''' before the Try, so a malformed address throws to the caller instead of returning False.
    ''' </summary>
    Function IsWebsiteAvailable(ByVal website As String) As Boolean
        Dim testPage As New System.Uri(website)
        Dim details As WebRequest = WebRequest.Create(testPage)
        Dim response As WebResponse

        Try
            response = details.GetResponse()
            response.Close()
            details = Nothing
            Return True

        Catch ex As Exception
            details = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Every close request is cancelled, so the screens switch by reshaping this same form instead
    ''' of closing it.
    ''' </summary>
    Protected Sub Form1_Cancel(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancel the Closing event.
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' The admin password dialog opens only from an active session screen. On the cover screen or
    ''' admin screen a double-click does nothing.
    ''' </summary>
    Private Sub Form1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Try

            If strmode = "Prepaid" Or strmode = "Debtor" Or strmode = "Contractor" Then


                ' bl_topmost is cleared so Timer400 stops forcing this form above the modal
                ' dialog. The timer is re-enabled afterwards because its tick disables itself
                ' while bl_topmost is False.
                bl_topmost = False
                Dim dlg As New frmtempadminPSWD


                dlg.ShowDialog()

                bl_topmost = True
                Timer400.Enabled = True


            End If
        Catch
        End Try
    End Sub



    ''' <summary>
    ''' Turns the form into a fixed 535x460 dialog placed 20% in from the primary screen's top-left
    ''' corner, with the logon panel hidden and the admin group box shown.
    ''' </summary>
    Sub setClientAdmin()
        Try
            setMode("Clientadmin")
            setBackgoundimage(False)
            FillClientAdminBoxes()


            Me.WindowState = FormWindowState.Normal

            Me.Text = "Client administration (AlvaTec) - " & System.Windows.Forms.SystemInformation.ComputerName
            lblfeedback2.Text = "Please note that the box that corresponds to this client PC at EvlaTra Server Prepaid must also be given this pc's name which is: " & System.Windows.Forms.SystemInformation.ComputerName

            ControlBox = False
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 0.2
            Me.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 0.2
            Me.BackColor = System.Drawing.Color.Khaki

            Panel1.Visible = False
            Me.Width = 535
            Me.Height = 460

            GroupBoxClientAdmin.Visible = True
            GroupBoxClientAdmin.Left = 20
            GroupBoxClientAdmin.Top = 15
            ' The new-password fields and the old-password box start hidden. Only
            ' ChkChangepassword is left visible.
            lblnewpaswd.Visible = False
            lblconfimrNewpaswd.Visible = False
            txtPSWDadmin.Visible = False
            txtpSWDAdminConfirm.Visible = False
            ChkChangepassword.Visible = True
            txtOldPassword.Visible = False
            Label6.Visible = False


            txtOldPassword.Focus()

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Resets the session state and covers the whole display with a borderless black form holding
    ''' the logon panel. It also restarts traffic counting so the next session's byte total starts
    ''' from zero.
    ''' </summary>
    Sub SetCoverscreen()

        Try
            ' bl_logoff is set to True and Timer400 is started so the tick keeps the cover screen
            ' on top.
            g_newtime = 0
            bl_logoff = True
            Timer400.Enabled = True
            bl_logoffdialogue = False
            cmdLogoff.Visible = False
            cmdMinimize.Visible = False
            cmdlogon.Visible = True
            lblTop.Visible = True
            txtTop.Visible = True

            btnAdvert.Visible = False
            ' Contract and admin modes need a second field, so they get the username/password
            ' layout from RDOHaveContractChecked. Every other mode shows a single password box.
            If strmode = "Contractor" Or strmode = "Clientadmin" Then
                txtBottom.Visible = True
                lblBottom.Visible = True

                RDOHaveContractChecked()


            Else
                txtBottom.Visible = False
                lblBottom.Visible = False

            End If

            setMode("Coverscreen")
            Panel1.Height = 152
            lblTop.Text = "Password"
            lbladvert.Top = 66
            Me.TopMost = True

            Dim str_dataarray As Array
            Dim clsmyMDBConnect As New ClsMDBConn
            ' getClientData supplies per-client settings by index: 3 and 4 place Panel1, and 7
            ' decides the background image here. cmdlogon_Click reads index 6.
            str_dataarray = clsmyMDBConnect.getClientData
            Panel1.Left = str_dataarray(3)
            Panel1.Top = str_dataarray(4)
            Panel3.Left = 0
            Panel3.Top = 0

            Panel3.Visible = False
            Me.BackColor = Color.Black
            Me.WindowState = FormWindowState.Normal
            Me.FormBorderStyle = FormBorderStyle.None
            ' 5000x5000 at the origin is larger than a typical display, so together with no border
            ' and TopMost it hides the desktop.
            Me.Height = 5000
            Me.Width = 5000
            Me.Left = 0
            Me.Top = 0

            Panel1.Visible = True
            GroupBoxClientAdmin.Visible = False
            Clearallboxes()


            txtTop.Focus()

            ' The comparison ignores case, so "false" or "FALSE" in field 7 also turns the
            ' background image on. Any other value removes it.
            If UCase(str_dataarray(7)) = UCase("False") Then
                setBackgoundimage(True)
            Else
                setBackgoundimage(False)
            End If

            GroupBox1.Visible = False
            ' The order matters: the byte count is zeroed, the old capture is shut down, and the
            ' interfaces are reloaded before Run starts listening again.
            myPacketListenerClass.resetTotalbytes()
            lbladvert.Text = ""
            myPacketListenerClass.shutdownconnection()
            myPacketListenerClass.LoadInterfaces()
            myPacketListenerClass.Run()
            bl_warnaboutMB = True


        Catch

            ' On any failure the advert text is still cleared, but the steps after the failing
            ' line are skipped.
            lbladvert.Text = ""

        End Try

    End Sub

    ''' <summary>
    ''' With bl_choice True, On Error Resume Next lets each missing or unreadable file be skipped.
    ''' Each load that succeeds overwrites the previous one, so .jpg wins over .gif, which wins over
    ''' .bmp. If none load, the existing image stays.
    ''' </summary>
    Sub setBackgoundimage(ByVal bl_choice As Boolean)
        If bl_choice Then
            On Error Resume Next
            Me.BackgroundImage = Image.FromFile(Application.StartupPath & "\Image.bmp")
            Me.BackgroundImage = Image.FromFile(Application.StartupPath & "\Image.gif")
            Me.BackgroundImage = Image.FromFile(Application.StartupPath & "\Image.jpg")
        Else

            Me.BackgroundImage = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Shrinks the form to a 208x80 timer window at 70% of the primary screen's width and height.
    ''' It then seeds the counters TimerForDisplay works from, including the inherited MB limit and
    ''' used time.
    ''' </summary>
    Sub setPrepaidtimer()
        Try
            bl_logoff = False
            txtTop.Visible = False
            txtBottom.Visible = False

            Panel1.Visible = False
            Panel3.Visible = True
            setMode("Prepaid")
            setBackgoundimage(False)
            Me.WindowState = FormWindowState.Normal

            Panel3.Visible = True

            Me.Height = 80
            Me.Width = 208

            cmdMinimize.Left = 78
            cmdMinimize.Top = 50
            cmdMinimize.Visible = True


            btnAdvert.Visible = True
            btnAdvert.Top = 5
            btnAdvert.Left = 10
            btnAdvert.Height = 24

            cmdLogoff.Left = 3
            cmdLogoff.Top = 50
            cmdLogoff.Visible = True
            Me.Text = "timer"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 0.7
            Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 0.7
            newtime = DsessiontimeUpdate
            newMB = dblInheritedMBLimit
            ' Converts seconds into parts. For example, 3725 gives hours 1, minutes Fix(125/60)=2
            ' and seconds 5, which format as "01:02 05".
            hours = Fix(newtime / 3600)
            minutes = Fix((newtime - (hours * 3600)) / 60)
            seconds = newtime - (hours * 3600) - (minutes * 60)
            hhmmssformat = Format(hours, "00") & ":" & Format(minutes, "00") & " " & Format(seconds, "00")
            ' The title shows the password typed on the cover screen. txtTop is hidden above but
            ' not cleared, so its text is still available here.
            Me.Text = hhmmssformat & "/pswd:" & Trim(txtTop.Text)
            starttime = Now
            Dlastnewtime = DsessiontimeUpdate
            DlastnewMB = DsessionMBUpdate
            Dusedtimecounter = Dinheritedusedtime

            ' DTimetosave is zeroed so saving starts fresh for this session.
            DTimetosave = 0
            TimerForDisplay.Enabled = True

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Debtor sessions track only time, not MB. This is the only timer setup that calls
    ''' prepaidUploadusedtimeRoutine right away, and its window is smaller at 176x50.
    ''' </summary>
    Sub setDebtortimer()
        Try
            bl_logoff = False
            setMode("Debtor")
            setBackgoundimage(False)
            Me.WindowState = FormWindowState.Normal


            Me.Height = 50
            Me.Width = 176
            cmdMinimize.Left = 90
            cmdMinimize.Top = 10
            cmdMinimize.Visible = True

            cmdLogoff.Left = 10
            cmdLogoff.Top = 10
            cmdLogoff.Visible = True
            Me.Text = "timer"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 0.7
            Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 0.7
            newtime = DsessiontimeUpdate

            hours = Fix(newtime / 3600)
            minutes = Fix((newtime - (hours * 3600)) / 60)
            seconds = newtime - (hours * 3600) - (minutes * 60)
            hhmmssformat = Format(hours, "00") & ":" & Format(minutes, "00") & " " & Format(seconds, "00")
            Me.Text = hhmmssformat
            starttime = Now
            Dlastnewtime = DsessiontimeUpdate

            TimerForDisplay.Enabled = True

            prepaidUploadusedtimeRoutine()

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same layout as the prepaid timer. Here the MB counter comes from DsessionMBUpdate instead of
    ''' the inherited limit, and the title shows g_username. The str_custName parameter is not read
    ''' in the body.
    ''' </summary>
    Sub setContracttimer(ByVal str_custName As String)
        Try
            bl_logoff = False
            txtTop.Visible = False
            txtBottom.Visible = False

            Panel1.Visible = False
            Panel3.Visible = True
            setMode("Contractor")
            setBackgoundimage(False)
            Me.WindowState = FormWindowState.Normal
            Panel3.Visible = True
            Me.Height = 80
            Me.Width = 208
            cmdMinimize.Left = 78
            cmdMinimize.Top = 50
            cmdMinimize.Visible = True

            btnAdvert.Visible = True
            btnAdvert.Top = 5
            btnAdvert.Left = 10
            btnAdvert.Height = 24

            cmdLogoff.Left = 3
            cmdLogoff.Top = 50
            cmdLogoff.Visible = True
            Me.Text = "timer"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 0.7
            Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 0.7
            newtime = DsessiontimeUpdate
            newMB = DsessionMBUpdate
            hours = Fix(newtime / 3600)
            minutes = Fix((newtime - (hours * 3600)) / 60)
            seconds = newtime - (hours * 3600) - (minutes * 60)
            hhmmssformat = Format(hours, "00") & ":" & Format(minutes, "00") & " " & Format(seconds, "00")
            Me.Text = hhmmssformat & g_username
            starttime = Now
            Dlastnewtime = DsessiontimeUpdate
            DlastnewMB = DsessionMBUpdate
            DTimetosave = 0
            TimerForDisplay.Enabled = True

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' g_username must be set before setContracttimer, because that method writes g_username into
    ''' the title.
    ''' </summary>
    Public Sub logoncontract()
        Try
            g_username = Trim(txtTop.Text)
            setContracttimer(g_username)

        Catch
        End Try
    End Sub

    Public Sub logonWillpayafter()
        Try


            setDebtortimer()
        Catch
        End Try
    End Sub

    Public Sub logonpaidalready()
        Try
            setPrepaidtimer()
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Dispatches on the checked radio button. In the prepaid and contract branches, the disclaimer
    ''' is shown only when Disclaimer.rtf exists beside the executable and client field 6 equals
    ''' "False" (ignoring case).
    ''' </summary>
    Private Sub cmdlogon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdlogon.Click

        ' initialize file info of the disclaimer
        Dim fi As New System.IO.FileInfo(System.Windows.Forms.Application.StartupPath & "\Disclaimer.rtf")
        Dim str_dataarray As Array
        Dim clsmyMDBConnect As New ClsMDBConn
        str_dataarray = clsmyMDBConnect.getClientData

        Try
            If rdopaidalready.Checked = True Then

                ' Typing "XX" as the prepaid password opens the shutdown dialog and skips
                ' authentication entirely.
                If UCase(txtTop.Text) = "XX" Then
                    Dim dlg As New frmShutdown

                    dlg.ShowDialog()
                    Return
                End If
                If fi.Exists = True And UCase(str_dataarray(6)) = UCase("False") Then


                    If authenticatePaidAlready() = True Then
                        Dim dlg As New frmDisclaimer

                        bl_topmost = False
                        ' The form is hidden while the disclaimer is open. bl_topmost is False
                        ' during that time, so the cover screen cannot be raised over the dialog.
                        Me.Visible = False
                        '' display form
                        dlg.ShowDialog()
                        bl_topmost = True
                        Timer400.Enabled = True
                        If bl_AcceptDisclaimer = True Then
                            logonpaidalready()
                            Me.Visible = True
                        Else
                            ' On a declined disclaimer, the counters are reset from the
                            ' authenticated session values before LogoffPrepaid runs, and the
                            ' upload timer is stopped before returning to the login screen.
                            newtime = DsessiontimeUpdate
                            newMB = dblInheritedMBLimit

                            Me.Visible = True
                            LogoffPrepaid()
                            TimerUploadusedTime.Enabled = False
                            Returntologinscreen()
                        End If
                    End If
                Else
                    If authenticatePaidAlready() = True Then
                        logonpaidalready()
                    End If
                End If

            ElseIf Rdowillpayafter.Checked = True Then

                If authenticateDebtor() = True Then
                    logonWillpayafter()

                End If
            ElseIf RdoHaveContract.Checked = True And UCase(Trim(txtTop.Text)) = "ADMIN" Then
                logonadmin()

            ElseIf RdoHaveContract.Checked Then
                If fi.Exists = True And UCase(str_dataarray(6)) = UCase("False") Then


                    If authenticateHaveContract() = True Then
                        Dim dlg As New frmDisclaimer

                        bl_topmost = False
                        Me.Visible = False
                        '' display form
                        dlg.ShowDialog()
                        bl_topmost = True
                        Timer400.Enabled = True
                        If bl_AcceptDisclaimer = True Then
                            logoncontract()
                            Me.Visible = True
                        Else
                            newtime = DsessiontimeUpdate
                            newMB = DsessionMBUpdate
                            Me.Visible = True
                            ' LogoffContract runs with g_username set from the typed username,
                            ' even though the session was never started.
                            g_username = Trim(txtTop.Text)
                            LogoffContract()
                            TimerUploadusedTime.Enabled = False
                            Returntologinscreen()
                        End If
                    End If
                Else
                    If authenticateHaveContract() = True Then
                        logoncontract()
                    End If
                End If
            End If

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Runs StartClient and trusts the bl_StartClient flag it leaves behind. On success the traffic
    ''' counter is zeroed. An exception leaves the default result, False.
    ''' </summary>
    Function authenticatePaidAlready() As Boolean

        Try
            StartClient()
            If bl_StartClient Then
                myPacketListenerClass.resetTotalbytes()
                authenticatePaidAlready = True
                Exit Function
            Else
                authenticatePaidAlready = False
            End If

        Catch
        End Try
    End Function

    ''' <summary>
    ''' There is no Else branch, so a failed StartClientContract or an exception returns the
    ''' Function default, False.
    ''' </summary>
    Function authenticateHaveContract() As Boolean

        Try
            StartClientContract()
            If bl_StartClientContract Then

                myPacketListenerClass.resetTotalbytes()

                Return True

            End If

        Catch
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other two authenticators, this one does not reset the traffic byte counter.
    ''' </summary>
    Function authenticateDebtor() As Boolean


        Try
            StartClientDebtor()
            If bl_StartClientDebtor Then
                authenticateDebtor = True
                Exit Function
            Else
                authenticateDebtor = False
            End If

        Catch
        End Try
    End Function

    Private Sub RdoHaveContract_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoHaveContract.CheckedChanged
        Try
            RDOHaveContractChecked()
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Changes the panel to a two-field username/password layout. The 150 height and lbladvert
    ''' offset make room for the second row. Both boxes are cleared and the username is shown
    ''' unmasked.
    ''' </summary>
    Sub RDOHaveContractChecked()
        Try


            lblBottom.Visible = True
            txtBottom.Visible = True

            lblTop.Visible = True
            txtTop.Visible = True
            rdoChangepswd.Visible = True
            Panel1.Height = 150
            lblTop.Text = "Username"
            lbladvert.Top = 96

            txtTop.Clear()
            txtBottom.Clear()
            txtTop.PasswordChar = ""
            txtTop.Focus()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Returns the panel to the single password layout. txtTop receives focus last, so it is where
    ''' typing lands.
    ''' </summary>
    Private Sub Rdowillpayafter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdowillpayafter.CheckedChanged
        Try
            lblBottom.Visible = False
            txtBottom.Visible = False
            rdoChangepswd.Visible = False
            Panel1.Height = 120
            lblTop.Text = "Password"
            lbladvert.Top = 96
            txtBottom.Focus()

            txtTop.Clear()
            txtBottom.Clear()
            txtTop.PasswordChar = ""
            txtTop.Focus()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same single-password layout as the debtor option. It also runs whenever code sets
    ''' rdopaidalready.Checked, such as at load or after logoff.
    ''' </summary>
    Private Sub rdopaidalready_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdopaidalready.CheckedChanged
        Try
            lblBottom.Visible = False
            txtBottom.Visible = False
            rdoChangepswd.Visible = False
            Panel1.Height = 120
            lblTop.Text = "Password"
            lbladvert.Top = 96
            txtBottom.Focus()

            txtTop.Clear()
            txtBottom.Clear()
            txtTop.PasswordChar = ""
            txtTop.Focus()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The prompt is shown with bl_logoffdialogue set and bl_topmost cleared, so the timer does not
    ''' cover the message box.
    ''' </summary>
    Private Sub cmdLogoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogoff.Click
        Try
            bl_topmost = False
            bl_logoffdialogue = True
            Dim intAnswer As Integer
            Dim strQuestion As String
            ' Set prompt.
            strQuestion = "Are you sure you wan't to log off?"
            ' Display message.
            intAnswer = MsgBox(strQuestion, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            bl_logoffdialogue = False
            bl_topmost = True
            Timer400.Enabled = True
            If intAnswer = MsgBoxResult.Yes Then
                ' Answering Yes only checks the prepaid option and sets bl_logoff. The logoff
                ' itself is left to code that reads bl_logoff.
                rdopaidalready.Checked = True
                bl_logoff = True
            End If
        Catch
        End Try
    End Sub


    Private Sub cmdMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMinimize.Click
        Try
            Me.WindowState = FormWindowState.Minimized
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs three jobs on each tick: pending Windows actions, the blinking PC name, and deciding
    ''' whether the form stays on top. It also calls Closeunwantedwindows at the end.
    ''' </summary>
    Private Sub Timer400_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer400.Tick

        Try

            ' Shutdown is checked first, so it wins over reboot, and reboot wins over logoff. Each
            ' flag passes its own code to myclsgen.shutdown.
            If bl_shutdownWindows = True Then

                myclsgen.shutdown("5")

            ElseIf bl_rebootWindows Then
                myclsgen.shutdown("6")

            ElseIf bl_logoffWindows Then
                myclsgen.shutdown("4")


            End If
            ' The counter cycles 1, 2, 3, 4 and back. At 0 or 4 the Else branch resets it to 1. At
            ' 1 and 2 the name turns black, and at 3 it turns red and the text is refreshed. So
            ' the name is red for two ticks and black for two.
            If INT_Colorcount > 2 And INT_Colorcount < 4 Then
                If myPacketListenerClass.getTotalBytes > 1000000 Then

                    ' Above one million bytes the total is shown first, for example 2,500,000
                    ' bytes gives " (2.5MB) " before the name. Exactly 1,000,000 still shows the
                    ' name alone.
                    txtPCNAME.Text = " (" & Format(myPacketListenerClass.getTotalBytes / 1000000, "#0.0") & "MB) " & System.Windows.Forms.SystemInformation.ComputerName
                Else
                    txtPCNAME.Text = System.Windows.Forms.SystemInformation.ComputerName
                End If
                ' On the cover screen the window is also restored every fourth tick, which undoes
                ' any minimize.
                If UCase(strmode) = UCase("Coverscreen") Then
                    Me.WindowState = FormWindowState.Normal
                End If
                txtPCNAME.ForeColor = Color.Red
                INT_Colorcount = 1 + INT_Colorcount
            ElseIf INT_Colorcount > 0 And INT_Colorcount < 3 Then
                txtPCNAME.ForeColor = Color.Black
                INT_Colorcount = 1 + INT_Colorcount
            Else
                INT_Colorcount = 0
                INT_Colorcount = 1 + INT_Colorcount
            End If
            ' The cover screen drops TopMost when Text1 reads "screen saver" (any case) or when
            ' FindWindow finds a window of the aClass class. Passing Nothing as the title matches
            ' any window title.
            If UCase(Text1.Text) = "SCREEN SAVER" And strmode = "Coverscreen" Then
                Me.TopMost = False
                Timer400.Enabled = True
            Else
                Dim aClass As String
                Dim aTitle As String
                ' Initialise the window class and title. 
                aClass = "ThunderRT5Form"
                aTitle = Nothing
                If FindWindow(aClass, aTitle) <> 0 And strmode = "Coverscreen" Then
                    Me.TopMost = False
                    Timer400.Enabled = True

                Else


                    ' When bl_topmost is False, the timer turns itself off, which is why each
                    ' caller re-enables Timer400 after clearing bl_topmost. When a splash is on
                    ' top, this form stays below it but keeps ticking.
                    If bl_topmost = True And g_blsplashontop = False Then
                        Me.TopMost = True

                        Me.Timer400.Enabled = True
                    ElseIf bl_topmost = True And g_blsplashontop = True Then
                        Me.TopMost = False

                        Me.Timer400.Enabled = True
                    ElseIf bl_topmost = False Then
                        Me.TopMost = False

                        Me.Timer400.Enabled = False
                    End If
                End If
            End If


            Call Closeunwantedwindows()

        Catch
            ' This repeats the same topmost decision, so the timer's enabled state still follows
            ' bl_topmost after an error. On that path Closeunwantedwindows is skipped for the
            ' tick.
            If bl_topmost = True And g_blsplashontop = False Then
                Me.TopMost = True

                Me.Timer400.Enabled = True
            ElseIf bl_topmost = True And g_blsplashontop = True Then
                Me.TopMost = False

                Me.Timer400.Enabled = True
            ElseIf bl_topmost = False Then
                Me.TopMost = False

                Me.Timer400.Enabled = False
            End If
        End Try


    End Sub


End Class
