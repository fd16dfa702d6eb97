Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes the prepaid session's remaining seconds, used-time total and bandwidth figure
    ''' from starttime and the meter, and logs off when ordered or when time runs out. It refreshes
    ''' the labels when the clock text changes and re-enables TimerForDisplay only while the mode is
    ''' still "Prepaid", so a mode change stops the ticks.
    ''' </summary>
    Public Sub PrepaidDisplayRoutine()
        Try
            Application.DoEvents()
            ' Remaining time is recalculated from scratch on each tick as granted seconds minus
            ' seconds since starttime, so any change to DsessiontimeUpdate shows up at once.
            newtime = DsessiontimeUpdate - DateDiff("s", starttime, Now)
            g_newtime = newtime

            ' Used time adds this session's elapsed seconds to the time inherited from a previous
            ' session.
            Dusedtimecounter = dblInheritedTimeUsed + DateDiff("s", starttime, Now)

            ' With the flag at 1, newMB is the bytes left of the inherited limit; with 0, it is
            ' the bytes used. The clamp below keeps an exceeded limit at 0 instead of going
            ' negative.
            If int_limitbandwidth = 1 Then
                newMB = dblInheritedMBLimit - myPacketListenerClass.getTotalBytes()
            ElseIf int_limitbandwidth = 0 Then
                newMB = myPacketListenerClass.getTotalBytes()
            End If

            If newMB < 0 Then
                newMB = 0
            End If
            ' Worked example: newtime 3725 gives hours 1, minutes Fix(125 / 60) = 2 and seconds 5,
            ' shown as "01:02 05". Fix truncates toward zero.
            hours = Fix(newtime / 3600)
            minutes = Fix((newtime - hours * 3600) / 60)
            seconds = newtime - hours * 3600 - minutes * 60
            hhmmssformat = Format(hours, "00") + ":" + Format(minutes, "00") + " " + Format(seconds, "00")
            ' Either condition logs off. The final report goes out before Returntologinscreen, and
            ' the upload timer is stopped so no further usage is sent.
            If bl_logoff = True Then
                LogoffPrepaid()
                Returntologinscreen()
                Me.lblfeedback.Text = ""
                TimerUploadusedTime.Enabled = False
            End If
            If newtime <= 0 Then
                LogoffPrepaid()
                Returntologinscreen()
                Me.lblfeedback.Text = ""
                TimerUploadusedTime.Enabled = False
            End If
            ' Uploads start only on a tick whose elapsed time reads exactly 10 seconds.
            If DateDiff("s", starttime, Now) = 10 Then
                TimerUploadusedTime.Enabled = True
            End If

            ' The title, labels and warnings are refreshed only when the formatted time changes.
            ' This way each 300- and 120-second warning window opens once, even when several ticks
            ' fall within the same second.
            If Me.lbltime2.Text <> hhmmssformat Then
                Me.Text = hhmmssformat + " /pswd:" + Trim(txtTop.Text)
                Me.lbltime2.Text = hhmmssformat
                ' Bytes are shown in millions with one decimal: 2500000 becomes "2.5 MB".
                Me.lblbandwidth2.Text = Format(newMB / 1000000, "#0.0") + " MB"
                'make prepaid form appear here
                If newtime = 300 Then
                    Dim myfrmmessage As New frmSplash
                    myfrmmessage.Show()
                    myfrmmessage.Text = "5 Minutes left!"
                    myfrmmessage.lblmesg.Text = "5 Minutes left!"
                    myfrmmessage.WindowState = FormWindowState.Normal
                    myfrmmessage.TopMost = True
                ElseIf newtime = 120 Then
                    Dim myfrmmessage As New frmSplash
                    myfrmmessage.Show()
                    myfrmmessage.Text = "2 Minutes left!"
                    myfrmmessage.lblmesg.Text = "2 Minutes left!"
                    myfrmmessage.WindowState = FormWindowState.Normal
                    myfrmmessage.TopMost = True
                End If
            End If

            If strmode = "Prepaid" Then
                TimerForDisplay.Enabled = True
            Else
                TimerForDisplay.Enabled = False
            End If
        Catch
            ' An exception anywhere above still leaves the timer running in prepaid mode, so one
            ' bad tick doesn't stop the countdown.
            If strmode = "Prepaid" Then
                TimerForDisplay.Enabled = True
            Else
                TimerForDisplay.Enabled = False
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Contract counterpart of PrepaidDisplayRoutine. The limit comes from DsessionMBUpdate, which
    ''' ContractUploadusedtimeRoutine raises on Addtime replies. The title shows g_username instead
    ''' of the password, no used-time total is kept, and logoff goes through LogoffContract.
    ''' </summary>
    Public Sub ContractDisplayRoutine()
        Try
            Application.DoEvents()
            newtime = DsessiontimeUpdate - DateDiff("s", starttime, Now)
            g_newtime = newtime

            If int_limitbandwidth = 1 Then
                newMB = DsessionMBUpdate - myPacketListenerClass.getTotalBytes()
            ElseIf int_limitbandwidth = 0 Then
                newMB = myPacketListenerClass.getTotalBytes()
            End If

            If newMB < 0 Then
                newMB = 0
            End If
            hours = Fix(newtime / 3600)
            minutes = Fix((newtime - hours * 3600) / 60)
            seconds = newtime - hours * 3600 - minutes * 60
            hhmmssformat = Format(hours, "00") + ":" + Format(minutes, "00") + " " + Format(seconds, "00")
            If bl_logoff = True Then
                LogoffContract()
                Returntologinscreen()
                Me.lblfeedback.Text = ""
                TimerUploadusedTime.Enabled = False
            End If
            If newtime <= 0 Then
                LogoffContract()
                Returntologinscreen()
                Me.lblfeedback.Text = ""
                TimerUploadusedTime.Enabled = False
            End If
            If DateDiff("s", starttime, Now) = 10 Then
                TimerUploadusedTime.Enabled = True
            End If

            If Me.lbltime2.Text <> hhmmssformat Then
                Me.Text = hhmmssformat + " / " + g_username
                Me.lbltime2.Text = hhmmssformat
                Me.lblbandwidth2.Text = Format(newMB / 1000000, "#0.0") + " MB"
                If newtime = 300 Then
                    Dim myfrmmessage As New frmSplash
                    myfrmmessage.Show()
                    myfrmmessage.Text = "5 Minutes left!"
                    myfrmmessage.lblmesg.Text = "5 Minutes left!"
                    myfrmmessage.WindowState = FormWindowState.Normal
                    myfrmmessage.TopMost = True
                ElseIf newtime = 120 Then
                    Dim myfrmmessage As New frmSplash
                    myfrmmessage.Show()
                    myfrmmessage.Text = "2 Minutes left!"
                    myfrmmessage.lblmesg.Text = "2 Minutes left!"
                    myfrmmessage.WindowState = FormWindowState.Normal
                    myfrmmessage.TopMost = True
                End If
            End If

            If strmode = "Contractor" Then
                TimerForDisplay.Enabled = True
            Else
                TimerForDisplay.Enabled = False
            End If
        Catch
            If strmode = "Contractor" Then
                TimerForDisplay.Enabled = True
            Else
                TimerForDisplay.Enabled = False
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Switches between the login panel and the contract password-change group. True hides the
    ''' panel and shows the group at a fixed position. False restores the panel, re-selects
    ''' RdoHaveContract and empties the password boxes.
    ''' </summary>
    Public Sub setChangePSWDbox(ByVal bl As Boolean)
        Try
            If bl = True Then
                Panel1.Visible = False
                Me.GroupBox1.Visible = True
                Me.GroupBox1.Left = 200
                Me.GroupBox1.Top = 150
                txtUsername.Focus()
            Else
                Panel1.Visible = True
                Me.GroupBox1.Visible = False
                txtTop.Focus()
                Me.RdoHaveContract.Checked = True
                clearchangecontractpswdboxes()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Checks the fields in order and stops at the first problem with a message. Only when all are
    ''' filled and both new entries match does it ask the server, and the group closes only after a
    ''' confirmed change.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If txtUsername.Text = "" Then
                Me.lblFeedbackB.Text = "Username required!"
                txtUsername.Focus()
                TimerDeletefeedback.Enabled = True
                Exit Sub
            ElseIf txtOldPswd.Text = "" Then
                Me.lblFeedbackB.Text = "Old password required!"
                TimerDeletefeedback.Enabled = True
                txtOldPswd.Focus()
                TimerDeletefeedback.Enabled = True
                Exit Sub
            ElseIf txtNewPswd1.Text = "" Then
                Me.lblFeedbackB.Text = "New password required!"
                txtNewPswd1.Focus()
                TimerDeletefeedback.Enabled = True
                Exit Sub
            ElseIf txtNewPswd2.Text = "" Then
                Me.lblFeedbackB.Text = "Confirm new password required!"
                txtNewPswd2.Focus()
                TimerDeletefeedback.Enabled = True
                Exit Sub
            ElseIf txtNewPswd1.Text <> txtNewPswd2.Text Then
                Me.lblFeedbackB.Text = "Confirmation is wrong!"
                txtNewPswd2.Focus()
                TimerDeletefeedback.Enabled = True
                Exit Sub
            Else
                Dim myresult As Boolean = ChangeContractPswd(txtUsername.Text, txtOldPswd.Text, txtNewPswd1.Text)
                If myresult = True Then
                    setChangePSWDbox(False)
                End If
            End If
        Catch
        End Try

    End Sub

    Private Sub rdoChangepswd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoChangepswd.CheckedChanged
        Try
            If rdoChangepswd.Checked = True Then
                setChangePSWDbox(True)
            End If
        Catch
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            setChangePSWDbox(False)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sends username, old and new password, then reads one reply whose first comma-separated field
    ''' gives the outcome: 1 changed, 2 unknown username, 3 wrong old password, 4 error. Only "1"
    ''' returns True and clears the boxes. Any other answer, a timeout or a failure returns False.
    ''' </summary>
    Public Function ChangeContractPswd(ByVal str_Username As String, ByVal str_OldPSWD As String, ByVal str_NewPSWD As String) As Boolean
        Dim NetworkStream As NetworkStream
        Dim myBinaryReader As BinaryReader
        Dim myBinaryWriter As BinaryWriter
        Dim clientConnection As New TcpClient()
        Try
            clientConnection.Connect(str_ipno, int_potNo)
            clientConnection.ReceiveTimeout = 12000 'a read waits no longer than the 12 seconds of the loop below
        Catch
            Me.lblFeedbackB.Text = "Can't connect to server!"
            TimerDeletefeedback.Enabled = True
            Return False
        End Try

        Try
            NetworkStream = clientConnection.GetStream()
            myBinaryWriter = New BinaryWriter(NetworkStream)
            Dim myusernamepswd As String = str_Username + "," + str_OldPSWD + "," + str_NewPSWD
            myusernamepswd = myusernamepswd + "12dzin"
            myBinaryWriter.Write(myusernamepswd)

            Dim strfetched As String
            Dim timeofrequest As DateTime = Now
            ' ReadString blocks up to the 12-second receive timeout, which throws into the Catch.
            ' The loop only repeats after an empty string.
            While DateDiff(DateInterval.Second, timeofrequest, Now) < 12 And DateDiff(DateInterval.Second, timeofrequest, Now) >= 0
                Application.DoEvents()
                NetworkStream = clientConnection.GetStream()
                myBinaryReader = New BinaryReader(NetworkStream)
                strfetched = myBinaryReader.ReadString()
                If strfetched <> "" Then
                    ' A reply without a comma throws here and returns False through the Catch.
                    If UCase(strfetched.Substring(0, strfetched.IndexOf(","))) = "1" Then
                        'Password changed
                        Me.lblFeedbackB.Text = "Password changed!"
                        TimerDeletefeedback.Enabled = True
                        myBinaryReader.Close()
                        NetworkStream.Close()
                        myBinaryWriter.Close()
                        clientConnection.Close()
                        clearchangecontractpswdboxes()
                        Return True

                    ElseIf UCase(strfetched.Substring(0, strfetched.IndexOf(","))) = "2" Then
                        'username does not exist
                        Me.lblFeedbackB.Text = "Username does not exist!"
                        TimerDeletefeedback.Enabled = True
                        myBinaryReader.Close()
                        NetworkStream.Close()
                        myBinaryWriter.Close()
                        clientConnection.Close()
                        Return False
                    ElseIf UCase(strfetched.Substring(0, strfetched.IndexOf(","))) = "3" Then
                        'Wrong old password
                        Me.lblFeedbackB.Text = "Wrong old password!"
                        TimerDeletefeedback.Enabled = True
                        myBinaryReader.Close()
                        NetworkStream.Close()
                        myBinaryWriter.Close()
                        clientConnection.Close()
                        Return False
                    ElseIf UCase(strfetched.Substring(0, strfetched.IndexOf(","))) = "4" Then
                        'System error, cannot exchange passwords
                        Me.lblFeedbackB.Text = "System error!"
                        TimerDeletefeedback.Enabled = True
                        myBinaryReader.Close()
                        NetworkStream.Close()
                        myBinaryWriter.Close()
                        clientConnection.Close()
                        Return False
                    Else
                        myBinaryReader.Close()
                        NetworkStream.Close()
                        myBinaryWriter.Close()
                        clientConnection.Close()
                        Return False
                    End If
                End If
            End While
            myBinaryReader.Close()
            myBinaryWriter.Close()
            NetworkStream.Close()
            clientConnection.Close()
            Return False
        Catch
            ' False is returned whether or not closing the connection succeeds.
            Try
                If myBinaryReader IsNot Nothing Then myBinaryReader.Close()
                myBinaryWriter.Close()
                NetworkStream.Close()
                clientConnection.Close()
                Return False
            Catch
                Return False
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Empties the four fields of the password-change group and returns focus and the radio choice
    ''' to the login side.
    ''' </summary>
    Public Sub clearchangecontractpswdboxes()
        Try
            Me.txtUsername.Text = ""
            Me.txtOldPswd.Text = ""
            Me.txtNewPswd1.Text = ""
            Me.txtNewPswd2.Text = ""
            Me.txtTop.Focus()
            Me.RdoHaveContract.Checked = True
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Puts the two position boxes back to their default values.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        Try
            Me.txtX.Text = 232
            Me.txtY.Text = 256
        Catch
        End Try
    End Sub

    Private Sub GroupBoxClientAdmin_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBoxClientAdmin.Enter

    End Sub

    Private Sub txtTop_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTop.TextChanged

    End Sub

    ''' <summary>
    ''' Closes other applications' windows only when int_closeApplications is 1. It runs two passes,
    ''' each starting from reset counters and a fresh window list. CloseallOpenWindows skips titles
    ''' with no window handle; CloseallOpenWindowsB does not.
    ''' </summary>
    Public Function closeAllWindowsRoutine()
        If int_closeApplications = 1 Then
            int_RecursionCounter = 0
            int_Repeatcounter = 0
            refillWindowList()
            CloseallOpenWindows()

            int_RecursionCounter = 0
            int_Repeatcounter = 0
            refillWindowList()
            CloseallOpenWindowsB()
        End If
    End Function

    ''' <summary>
    ''' Posts close messages to each window whose title refreshed myarray holds, starting at index
    ''' 1, where refillWindowList puts its first entry. The screensaver window and titles that no
    ''' longer resolve to a handle are skipped.
    ''' </summary>
    Public Sub CloseallOpenWindows()
        Try
            ' int_Repeatcounter arrives as refillWindowList's count of repeated titles. It is
            ' capped at 9 and lowered by one per pass. Another pass runs while it stays above 0
            ' and int_RecursionCounter is below 6, so one call makes at most seven passes.
            If int_Repeatcounter > 9 Then
                int_Repeatcounter = 9
            End If
            int_Repeatcounter = int_Repeatcounter - 1

            Dim i As Integer
            Dim n_Elements As Integer = myarray.Length
            If n_Elements > 0 Then
                For i = 1 To n_Elements - 1
                    Dim temp As String = myarray(i)
                    Dim hWnd As Integer = FindWindow(Nothing, temp)
                    If hWnd <> int_ScreensaverWindowHandle And hWnd <> 0 Then
                        If temp <> "Start" Or temp = "Windows Sidebar" Or temp = "Slide Show" Or temp = "Feed Healines" Or temp = "Clock" Or temp = "AppBar Bullet" Then
                            Try
                                ' Titles starting with either five-letter prefix get only
                                ' WM_CLOSE, and titles with the seven-letter prefix are left open.
                                ' All others get WM_CLOSEFORCE and then WM_CLOSE. A title too
                                ' short for Substring throws, and the Catch sends both messages.
                                If UCase(temp.Substring(0, 5)) = UCase("Yahoo") Then
                                    PostMessage(hWnd, WM_CLOSE, 0, 0)
                                ElseIf UCase(temp.Substring(0, 5)) = UCase("Adobe") Then
                                    PostMessage(hWnd, WM_CLOSE, 0, 0)
                                ElseIf UCase(temp.Substring(0, 7)) = UCase("EVLATRA") Then

                                Else
                                    PostMessage(hWnd, WM_CLOSEFORCE, 0, 0)
                                    PostMessage(hWnd, WM_CLOSE, 0, 0)
                                End If
                            Catch
                                PostMessage(hWnd, WM_CLOSEFORCE, 0, 0)
                                PostMessage(hWnd, WM_CLOSE, 0, 0)
                            End Try
                        End If
                    End If
                Next
            End If
            If int_Repeatcounter > 0 And int_RecursionCounter < 6 Then
                int_RecursionCounter = 1 + int_RecursionCounter
                refillWindowList()
                CloseallOpenWindows()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same passes as CloseallOpenWindows, except that a title whose FindWindow lookup returns 0 is
    ''' not skipped, and the title check comes before the handle check.
    ''' </summary>
    Public Sub CloseallOpenWindowsB()
        Try
            If int_Repeatcounter > 9 Then
                int_Repeatcounter = 9
            End If
            int_Repeatcounter = int_Repeatcounter - 1

            Dim i As Integer
            Dim n_Elements As Integer = myarray.Length
            If n_Elements > 0 Then
                For i = 1 To n_Elements - 1
                    Dim temp As String = myarray(i)
                    Dim hWnd As Integer = FindWindow(Nothing, temp)
                    If temp <> "Start" Or temp = "Windows Sidebar" Or temp = "Slide Show" Or temp = "Feed Healines" Or temp = "Clock" Or temp = "AppBar Bullet" Then
                        If hWnd <> int_ScreensaverWindowHandle Then
                            Try
                                If UCase(temp.Substring(0, 5)) = UCase("Yahoo") Then
                                    PostMessage(hWnd, WM_CLOSE, 0, 0)
                                ElseIf UCase(temp.Substring(0, 5)) = UCase("Adobe") Then
                                    PostMessage(hWnd, WM_CLOSE, 0, 0)
                                ElseIf UCase(temp.Substring(0, 7)) = UCase("EVLATRA") Then

                                Else
                                    PostMessage(hWnd, WM_CLOSEFORCE, 0, 0)
                                    PostMessage(hWnd, WM_CLOSE, 0, 0)
                                End If
                            Catch
                                PostMessage(hWnd, WM_CLOSEFORCE, 0, 0)
                                PostMessage(hWnd, WM_CLOSE, 0, 0)
                            End Try
                        End If
                    End If
                Next
            End If
            If int_Repeatcounter > 0 And int_RecursionCounter < 6 Then
                int_RecursionCounter = 1 + int_RecursionCounter
                refillWindowList()
                CloseallOpenWindowsB()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Asks GetWindowTitle for indexes 1 to 10000. It keeps each title whose FindWindow handle is
    ''' not 0, not this form and not "Program Manager", and whose window is both enabled and
    ''' visible. Kept titles go in from index 1, growing the array one slot at a time.
    ''' </summary>
    Public Sub refillWindowList()
        Try
            Dim lname, tempname As String
            Dim hWnd, MyhWnd As Integer
            Dim i As Integer
            tempname = ""
            Dim re As Integer = 0
            int_Repeatcounter = 0

            Application.DoEvents()

            For i = 1 To 10000
                lname = GetWindowTitle(i)
                ' int_Repeatcounter counts how often a title equals the one just before it.
                ' CloseallOpenWindows uses this count to decide on more passes.
                If lname = tempname Then
                    int_Repeatcounter = 1 + int_Repeatcounter
                End If
                tempname = lname
                hWnd = FindWindow(Nothing, lname)
                MyhWnd = Me.Handle.ToInt32
                If hWnd <> 0 Then
                    If lname <> Nothing And hWnd <> MyhWnd And lname <> "Program Manager" Then
                        ' A disabled window is never added. A title is kept only when both
                        ' IsWindowEnabled and IsWindowVisible return exactly 1.
                        If (IsWindowEnabled(hWnd) = 0) Then
                            If (IsWindowVisible(hWnd) <> 0) Then
                                If (IsWindowVisible(hWnd) = 1) Then
                                End If
                            End If
                        ElseIf (IsWindowEnabled(hWnd) = 1) Then
                            If (IsWindowVisible(hWnd) <> 0) Then
                                If (IsWindowVisible(hWnd) = 1) Then
                                    re = re + 1
                                    ReDim Preserve myarray(re)
                                    myarray.SetValue(lname, re)
                                End If
                            End If
                        End If
                    End If
                End If
            Next i
            Application.DoEvents()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens the help page through the shell; any failure to launch is ignored.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start("www.kioskhelp.example/help/prepaid/client/checknameofserverprepaid.html")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' In any of the three session modes, a double click opens the admin-password dialog modally
    ''' with bl_topmost cleared, then sets it again and starts Timer400.
    ''' </summary>
    Private Sub btnAdvert_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvert.DoubleClick
        Try
            If strmode = "Prepaid" Or strmode = "Debtor" Or strmode = "Contractor" Then
                bl_topmost = False
                Dim myadminpswd As New frmtempadminPSWD
                myadminpswd.ShowDialog()
                bl_topmost = True
                Timer400.Enabled = True
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread started by TimerListener_Tick. It accepts one connection and reads
    ''' one message, and acts on it only when the message carries the "noah" tag and the sender's
    ''' address is among those str_ipno resolves to. After a failure it closes what it can and waits
    ''' for another connection; after a handled message it returns.
    ''' </summary>
    Protected Sub ProcessRequest()
        Dim mdb As New ClsMDBConn
        Dim listenerSocket As Socket
        Dim NetworkStream As NetworkStream
        Dim myBinaryReader As BinaryReader
        Dim myBinaryWriter As BinaryWriter
        Dim n_Elements As Integer
        Dim odd As Boolean = False
        Do
            Try
                'Accepts a connection
                listenerSocket = Listener.AcceptSocket()
                ' Orders are carried out only when they come from EvlaTra Server, the address of the
                ' settings' ServerName.
                Dim fromServer As Boolean = System.Net.Dns.GetHostAddresses(str_ipno).Contains(CType(listenerSocket.RemoteEndPoint, System.Net.IPEndPoint).Address)
                'Binds the socket to a stream descriptor for communication
                NetworkStream = New NetworkStream(listenerSocket)
                ' ReadString expects the length-prefixed strings that BinaryWriter.Write produces,
                ' the format the senders in this program use.
                myBinaryReader = New BinaryReader(NetworkStream)
                myBinaryWriter = New BinaryWriter(NetworkStream)
                Dim myBC As String
                Dim strSuffix As String

                ' The body always ends with an Exit While, so each connection handles exactly one
                ' message.
                While StopListener = False
                    myBC = myBinaryReader.ReadString()
                    If myBC = "" Then 'if nothing in the packet, something is wrong - reject it
                        Exit While
                    End If
                    n_Elements = myBC.Length
                    ' Read from the end, a message is a four-character tag, then a two-digit
                    ' request number, then the payload. Example: "abc04noah" loses "noah", yields
                    ' request 4 and passes "abc" to ChangeClientOverridePSWD. A message shorter
                    ' than four characters makes Substring throw into the Catch.
                    strSuffix = myBC.Substring(n_Elements - 4)
                    If strSuffix = "noah" Then
                        odd = True
                    Else
                        odd = False
                    End If
                    myBC = myBC.Remove(n_Elements - 4, 4)
                    n_Elements = myBC.Length
                    If odd = True And fromServer Then
                        Dim intRequest As Integer
                        ' Listener also serves as the lock object shared with TimerListener_Tick.
                        ' Requests 1 to 3 only set flags and stop reading. A non-numeric request
                        ' number throws on conversion to Integer.
                        SyncLock Listener
                            intRequest = myBC.Substring(n_Elements - 2)
                            myBC = myBC.Remove(n_Elements - 2, 2)
                            If intRequest = 1 Then
                                'request for remote log off
                                bl_logoffWindows = True
                                Exit While

                            ElseIf intRequest = 2 Then
                                'request for windows shutdown
                                bl_shutdownWindows = True
                                Exit While

                            ElseIf intRequest = 3 Then
                                'request for remote restart
                                bl_rebootWindows = True
                                Exit While
                            ElseIf intRequest = 4 Then
                                'request for admin password change
                                mdb.ChangeClientOverridePSWD(myBC)

                            End If
                        End SyncLock
                    End If
                    Exit While
                End While
                ' Lowers the thread count that TimerListener_Tick raised, under the same lock.
                SyncLock Listener
                    ActiveThreads -= 1
                End SyncLock
                myBinaryWriter.Close()
                myBinaryReader.Close()
                NetworkStream.Close()
                listenerSocket.Close()
            Catch ex As Exception
                Try
                    myBinaryWriter.Close()
                    myBinaryReader.Close()
                    NetworkStream.Close()
                    listenerSocket.Close()
                Catch
                End Try
                ' Continue Do goes back to AcceptSocket, so after a failed connection this thread
                ' waits for the next one.
                Continue Do
            End Try
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Polls the listener. When a connection is waiting, it starts a new ProcessRequest thread to
    ''' accept it and counts that thread under the Listener lock. The timer is disabled while the
    ''' thread is created and enabled again afterwards.
    ''' </summary>
    Private Sub TimerListener_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerListener.Tick
        If Listener.Pending = True Then
            TimerListener.Enabled = False
            Dim T As Thread
            Dim ts As ThreadStart = New ThreadStart(AddressOf ProcessRequest)
            T = New Thread(ts)
            T.Start()
            SyncLock Listener
                ActiveThreads += 1
            End SyncLock
            TimerListener.Enabled = True
        End If
    End Sub

End Class
