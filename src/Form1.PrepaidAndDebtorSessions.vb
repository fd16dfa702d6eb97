Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the trimmed password and this PC's name to the server and waits up to 12 seconds for
    ''' one reply. A "YES" reply is split into session values, and bl_StartClient becomes True,
    ''' which authenticatePaidAlready reads after this returns. A "VER", "NOPC" or any other reply,
    ''' a timeout or a connection failure leaves bl_StartClient False.
    ''' </summary>
    Public Sub StartClient()
        Dim clientSocket As System.Net.Sockets.TcpClient
        Dim networkStream As NetworkStream
        Dim ckSreader As IO.BinaryReader
        Dim ckSwriter As IO.BinaryWriter
        Try
            ' Cleared first so that every early exit reports failure to the caller: failed
            ' connect, wrong password, timeout or exception.
            bl_StartClient = False
            clientSocket = New System.Net.Sockets.TcpClient()
            clientSocket.Connect(str_ipno, int_potNo)  'Connect using IP and port from server settings
            clientSocket.ReceiveTimeout = 12000 'a read waits no longer than the 12 seconds of the loop below
        Catch ex As Exception
            ' On a failed connect the user sees a message and the cursor goes back to the password
            ' box. bl_StartClient stays False.
            lblfeedback.Text = "Can't connect to server!"
            TimerDeletefeedback.Enabled = True
            txtTop.Focus()
            Exit Sub
        End Try


        Try
            networkStream = clientSocket.GetStream
            ckSwriter = New IO.BinaryWriter(networkStream)
            Dim Datagram As String
            ' The request is the password, a comma, then the computer name. The suffix follows the
            ' name directly with no separator. Each method in this file appends its own suffix.
            Datagram = Trim(txtTop.Text) & "," & SystemInformation.ComputerName
            Datagram = Datagram & "01dzin"
            ' BinaryWriter.Write(String) sends a length-prefixed string. ReadString below expects
            ' the same framing in the reply.
            ckSwriter.Write(Datagram)
            Dim sdel As DateTime = Now
            ' Each pass pumps UI messages and then blocks in ReadString. A receive timeout throws
            ' and lands in the outer Catch. The loop also ends when the clock has moved past 12
            ' seconds or backwards.
            Do
                Application.DoEvents()
                networkStream = clientSocket.GetStream
                ckSreader = New IO.BinaryReader(networkStream)
                Dim str As String
                str = ckSreader.ReadString
                If str <> "" Then
                    ' The first field, up to the first comma, picks the case and is compared in
                    ' any case. A reply with no comma makes IndexOf return -1, so Substring throws
                    ' and goes to the outer Catch.
                    If UCase(str.Substring(0, str.IndexOf(","))) = "YES" Then 'so password ok
                        ' Skipping four characters drops "YES," because the first field has just
                        ' matched YES. The remaining fields are then peeled off one comma at a
                        ' time.
                        strTempOnce = str.Substring(4)
                        ' The fields after YES are session seconds, black prints, colour prints,
                        ' upload MB, download MB, limit flag, MB limit, time used and MB to add.
                        ' Example: "YES,3600,2,0,1.5,20,True,100,0,50" gives 3600 seconds, limit
                        ' True, MB limit 100 and add 50.
                        strDsessiontimeUpdate = strTempOnce.Substring(0, strTempOnce.IndexOf(","))
                        strTempOnce = strTempOnce.Substring(strTempOnce.IndexOf(",") + 1)
                        strBlackprint = strTempOnce.Substring(0, strTempOnce.IndexOf(","))
                        strTempOnce = strTempOnce.Substring(strTempOnce.IndexOf(",") + 1)
                        strColorprint = strTempOnce.Substring(0, strTempOnce.IndexOf(","))
                        strTempOnce = strTempOnce.Substring(strTempOnce.IndexOf(",") + 1)
                        strMBUploads = strTempOnce.Substring(0, strTempOnce.IndexOf(","))
                        strTempOnce = strTempOnce.Substring(strTempOnce.IndexOf(",") + 1)
                        strMBDownloads = strTempOnce.Substring(0, strTempOnce.IndexOf(","))
                        strTempOnce = strTempOnce.Substring(strTempOnce.IndexOf(",") + 1)
                        strLimitMB = strTempOnce.Substring(0, strTempOnce.IndexOf(","))
                        ' The limit is on only for the text "TRUE" in any case. Anything else is
                        ' treated as off, and the label switches between showing MB left and MB
                        ' used.
                        If UCase(strLimitMB) = "TRUE" Then
                            int_limitbandwidth = "1"
                        Else
                            int_limitbandwidth = "0"
                        End If
                        If int_limitbandwidth = "0" Then
                            lblbandwidthlimit2.Text = "Bandwidth used"
                        ElseIf int_limitbandwidth = "1" Then
                            lblbandwidthlimit2.Text = "Bandwidth left"
                        End If

                        strTempOnce = strTempOnce.Substring(strTempOnce.IndexOf(",") + 1)
                        strMBLimit = strTempOnce.Substring(0, strTempOnce.IndexOf(","))
                        strTempOnce = strTempOnce.Substring(strTempOnce.IndexOf(",") + 1)
                        strTimeUsed = strTempOnce.Substring(0, strTempOnce.IndexOf(","))
                        strTempOnce = strTempOnce.Substring(strTempOnce.IndexOf(",") + 1)
                        strAddMB = strTempOnce


                        ' These become the starting values that setPrepaidtimer and
                        ' prepaidUploadusedtimeRoutine work from.
                        DsessiontimeUpdate = strDsessiontimeUpdate
                        DinheritedUpMBfromPrevSession = strMBUploads
                        DinheritedDownMBfromPrevSession = strMBDownloads
                        INTinheritedColorprintfromPrevSession = strColorprint
                        INTinheritedBlackprintfromPrevSession = strBlackprint
                        ' The MB limit and the extra MB are summed, e.g. 100 + 50 gives 150.
                        dblInheritedMBLimit = CDbl(strMBLimit) + CDbl(strAddMB)
                        dblInheritedTimeUsed = strTimeUsed

                        ckSreader.Close()
                        networkStream.Close()
                        ckSwriter.Close()
                        clientSocket.Close()

                        ' Set only after every field has parsed, so an exception during parsing
                        ' leaves it False.
                        bl_StartClient = True
                        Exit Sub
                    ElseIf UCase(str.Substring(0, str.IndexOf(","))) = "VER" Then 'this is a wrong version program
                        ckSreader.Close()
                        networkStream.Close()
                        ckSwriter.Close()
                        clientSocket.Close()
                        MsgBox("There is a problem! On this PC you have installed AlvaTec. This setup requires that the corresponding EvlaTra Server Prepaid must be running at your point of sale computer and not EvlaTra Server Postpaid." + vbLf + _
                        "Make sure you downloaded and installed the correct version by going to the point of sale computer where EvlaTra Server is running and checking the name under the red JS icon on the desktop or alternatively the name next to the red JS icon in the All Programs menu.", MsgBoxStyle.Critical)
                        txtTop.Text = ""
                        txtBottom.Text = ""
                        txtTop.Focus()
                        Exit Sub
                    ElseIf UCase(str.Substring(0, str.IndexOf(","))) = "NOPC" Then 'this PC name is not registered at the server
                        ckSreader.Close()
                        networkStream.Close()
                        ckSwriter.Close()
                        clientSocket.Close()
                        MsgBox("There is a problem! This PC is called: " & SystemInformation.ComputerName & " This name needs be registered at EvlaTra Server Prepaid. " + vbLf + _
                        "To register, go to EvlaTra Server Prepaid and select 'Computer naming' on the top right hand side of the main window and click on the box that you wan't to rename. Alternatively you can opt to change the name on this client PC to correspond to the name at EvlaTra Server Prepaid by doing the following at this PC" + vbLf + _
                        "Control Panel->System->Computer Name->Change", MsgBoxStyle.Critical)
                        txtTop.Text = ""
                        txtBottom.Text = ""
                        txtTop.Focus()
                        Exit Sub
                    Else
                        ' Any other first field counts as a wrong password.
                        lblfeedback.Text = "Wrong password!"
                        TimerDeletefeedback.Enabled = True
                        txtTop.Focus()
                        ckSreader.Close()
                    End If

                End If
            Loop Until (DateDiff(DateInterval.Second, sdel, Now) >= 12) Or (DateDiff(DateInterval.Second, sdel, Now) < 0)
            ' This point is reached when 12 seconds pass without a deciding reply. Everything is
            ' closed and bl_StartClient stays False.
            ckSreader.Close()
            ckSwriter.Close()
            networkStream.Close()
            clientSocket.Close()
        Catch

            ' Timeouts, parse errors and stream errors all end up reported as a wrong password.
            ' ckSreader is checked because it is created only inside the loop. The inner Try
            ' absorbs any error raised while closing.
            Try
                If ckSreader IsNot Nothing Then ckSreader.Close()
                ckSwriter.Close()
                networkStream.Close()
                clientSocket.Close()
                lblfeedback.Text = "Wrong password!"
                TimerDeletefeedback.Enabled = True
                txtTop.Focus()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same exchange as StartClient with a different suffix. The YES reply carries a
    ''' single value, and success is reported in bl_StartClientDebtor for authenticateDebtor. There
    ''' is no "NOPC" case here, so such a reply falls through to wrong password.
    ''' </summary>
    Public Sub StartClientDebtor()
        Dim clientSocket As System.Net.Sockets.TcpClient
        Dim networkStream As NetworkStream
        Dim ckSreader As IO.BinaryReader
        Dim ckSwriter As IO.BinaryWriter
        Try
            ' Cleared first so that any early exit reports failure.
            bl_StartClientDebtor = False
            clientSocket = New System.Net.Sockets.TcpClient()
            clientSocket.Connect(str_ipno, int_potNo)  'Connect using IP and port from server settings
            clientSocket.ReceiveTimeout = 12000 'a read waits no longer than the 12 seconds of the loop below
        Catch ex As Exception
            lblfeedback.Text = "Can't connect to server!"
            TimerDeletefeedback.Enabled = True
            txtTop.Focus()
            Exit Sub
        End Try
        Try
            networkStream = clientSocket.GetStream
            ckSwriter = New IO.BinaryWriter(networkStream)

            Dim Datagram As String
            Datagram = Trim(txtTop.Text) & "," & SystemInformation.ComputerName
            Datagram = Datagram & "05dzin"

            ckSwriter.Write(Datagram)
            Dim sdel As DateTime = Now
            Do
                Application.DoEvents()
                networkStream = clientSocket.GetStream
                ckSreader = New IO.BinaryReader(networkStream)
                Dim str As String
                str = ckSreader.ReadString
                If str <> "" Then
                    If UCase(str.Substring(0, str.IndexOf(","))) = "YES" Then 'so password ok
                        ' Everything after the first comma becomes the starting count, e.g.
                        ' "YES,0" gives "0". debtorDisplayRoutine then adds elapsed seconds to it.
                        DsessiontimeUpdate = UCase(str.Substring(str.IndexOf(",") + 1))
                        ckSreader.Close()
                        networkStream.Close()
                        ckSwriter.Close()
                        clientSocket.Close()

                        bl_StartClientDebtor = True
                        Exit Sub
                    ElseIf UCase(str.Substring(0, str.IndexOf(","))) = "VER" Then ' wrong version program
                        ckSreader.Close()
                        networkStream.Close()
                        ckSwriter.Close()
                        clientSocket.Close()
                        MsgBox("There is a problem! On this PC you have installed AlvaTec. This setup requires that the corresponding EvlaTra Server Prepaid must be running at your point of sale computer and not EvlaTra Server Postpaid." + vbLf + _
                        "Make sure you downloaded and installed the correct version by going to the point of sale computer where EvlaTra Server is running and checking the name under the red JS icon on the desktop or alternatively the name next to the red JS icon in the All Programs menu.", MsgBoxStyle.Critical)
                        txtTop.Text = ""
                        txtBottom.Text = ""
                        txtTop.Focus()
                        Exit Sub
                    Else
                        ' Every first field other than YES or VER lands here, including NOPC.
                        lblfeedback.Text = "Wrong password!"
                        TimerDeletefeedback.Enabled = True
                        txtTop.Focus()
                        ckSreader.Close()
                    End If
                End If
            Loop Until (DateDiff(DateInterval.Second, sdel, Now) >= 12) Or (DateDiff(DateInterval.Second, sdel, Now) < 0)
            ' Reached when the 12-second window ends with no deciding reply.
            ckSreader.Close()
            ckSwriter.Close()
            networkStream.Close()
            clientSocket.Close()
        Catch
            ' Same cleanup as StartClient. A failure while closing is swallowed by the inner Try.
            Try
                If ckSreader IsNot Nothing Then ckSreader.Close()
                ckSwriter.Close()
                networkStream.Close()
                clientSocket.Close()
                lblfeedback.Text = "Wrong password!"
                TimerDeletefeedback.Enabled = True
                txtTop.Focus()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Each call recomputes the remaining prepaid seconds from starttime. It ends the session on a
    ''' logoff request or when time runs out, starts uploads at the tenth second, refreshes the
    ''' title and shows warnings at five and two minutes. TimerForDisplay is re-enabled only while
    ''' the mode is still Prepaid.
    ''' </summary>
    Public Sub prepaidDisplayRoutineOld()
        Try
            Application.DoEvents()  ' keep screen on and responsive
            ' Remaining time counts down. For example, with 3600 seconds bought and 100 seconds
            ' since starttime, newtime is 3500.
            newtime = DsessiontimeUpdate - DateDiff("s", starttime, Now)
            ' bl_logoff is raised by cmdLogoff_Click or by an "LLogoff" reply to the upload
            ' routine.
            If bl_logoff = True Then
                LogoffPrepaid()
                Returntologinscreen()
                TimerUploadusedTime.Enabled = False
            End If
            ' At zero or below the session ends. Errors from LogoffPrepaid are ignored so the
            ' return to the login screen still happens.
            If newtime <= 0 Then
                Try
                    LogoffPrepaid()
                Catch
                End Try
                Returntologinscreen()
                TimerUploadusedTime.Enabled = False
            End If

            ' The test is for exactly 10, so only a call landing on the tenth elapsed second
            ' starts the upload timer.
            If DateDiff("s", starttime, Now) = 10 Then
                TimerUploadusedTime.Enabled = True ' only start this upload after 10 seconds have already elapsed from the time the user logged on
            End If

            ' 3500 seconds gives 0 hours, 58 minutes and 20 seconds, shown as "00:58 20".
            hours = Fix(newtime / 3600)
            minutes = Fix((newtime - hours * 3600) / 60)
            seconds = (newtime - hours * 3600 - minutes * 60)

            hhmmssformat = Format(hours, "00") & ":" & Format(minutes, "00") & " " & Format(seconds, "00")
            If Me.Text <> hhmmssformat Then
                Me.Text = hhmmssformat & "/pswd:" & Trim(txtTop.Text)
                ' Each warning opens a new topmost frmSplash, and only on a call where exactly 300
                ' or 120 seconds remain.
                If newtime = 300 Then
                    Dim frmSplash51 As New frmSplash
                    frmSplash51.Show()
                    frmSplash51.Text = "5 Minutes left!"
                    frmSplash51.lblmesg.Text = "5 Minutes left!"
                    frmSplash51.WindowState = FormWindowState.Normal
                    frmSplash51.TopMost = True
                ElseIf newtime = 120 Then
                    Dim frmSplash21 As New frmSplash
                    frmSplash21.Show()
                    frmSplash21.Text = "2 Minutes left!"
                    frmSplash21.lblmesg.Text = "2 Minutes left!"
                    frmSplash21.WindowState = FormWindowState.Normal
                    frmSplash21.TopMost = True
                End If
            End If
            ' Once the mode is no longer Prepaid, the display timer stays off.
            If strmode = "Prepaid" Then
                TimerForDisplay.Enabled = True
            Else
                TimerForDisplay.Enabled = False
            End If

        Catch
            ' The Catch repeats this rule so an exception does not stop the display cycle while in
            ' Prepaid mode.
            If strmode = "Prepaid" Then
                TimerForDisplay.Enabled = True
            Else
                TimerForDisplay.Enabled = False
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Counts up rather than down: the server's starting value plus elapsed seconds. There is no
    ''' time limit, so only bl_logoff ends the session here.
    ''' </summary>
    Public Sub debtorDisplayRoutine()
        Try
            Application.DoEvents()  ' keep screen on and responsive
            ' A start of 0 with 125 seconds elapsed gives 125, shown as "00:02 05".
            newtime = DsessiontimeUpdate + DateDiff("s", starttime, Now)

            ' Same logoff handling as prepaid, but through logoffDebtor.
            If bl_logoff = True Then
                logoffDebtor()
                Returntologinscreen()
                TimerUploadusedTime.Enabled = False
            End If

            ' As in prepaid mode, uploads start only on a call at exactly 10 elapsed seconds.
            If DateDiff("s", starttime, Now) = 10 Then
                TimerUploadusedTime.Enabled = True ' only start this upload after 10 seconds have already elapsed from the time the user logged on
            End If

            hours = Fix(newtime / 3600)
            minutes = Fix((newtime - hours * 3600) / 60)
            seconds = (newtime - hours * 3600 - minutes * 60)

            hhmmssformat = Format(hours, "00") & ":" & Format(minutes, "00") & " " & Format(seconds, "00")
            If Me.Text <> hhmmssformat Then
                ' The password suffix here differs from the prepaid one ("/pswd:").
                Me.Text = hhmmssformat & " /Password:" & Trim(txtTop.Text)
            End If

            ' The display timer is re-armed only while the mode is Debtor. The Catch does the
            ' same.
            If strmode = "Debtor" Then
                TimerForDisplay.Enabled = True
            Else
                TimerForDisplay.Enabled = False
            End If
        Catch

            If strmode = "Debtor" Then
                TimerForDisplay.Enabled = True
            Else
                TimerForDisplay.Enabled = False
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reports the remaining time, traffic, printed pages and MB state to the server, then waits up
    ''' to 5 seconds for one reply. The reply may add time and MB or force a logoff.
    ''' TimerUploadusedTime is re-armed afterwards only while the mode is Prepaid. setDebtortimer
    ''' also calls this once.
    ''' </summary>
    Public Sub prepaidUploadusedtimeRoutine()
        Dim blwhentoaddtime As Boolean
        Dim clientSocket As System.Net.Sockets.TcpClient
        Dim networkStream As NetworkStream
        Dim ckSreader As IO.BinaryReader
        Dim ckSwriter As IO.BinaryWriter

        ' Created before the Try so the Catch can close it when the connection fails.
        clientSocket = New System.Net.Sockets.TcpClient()
        Try
            clientSocket.Connect(str_ipno, int_potNo)  'Connect using IP and port from server settings
            clientSocket.ReceiveTimeout = 5000 'a read waits no longer than the 5 seconds of the loop below
        Catch ex As Exception
            clientSocket.Close()
            ' A failed connect keeps the upload timer armed in Prepaid mode, so the next tick
            ' tries again.
            If strmode = "Prepaid" Then
                TimerUploadusedTime.Enabled = True
            Else
                TimerUploadusedTime.Enabled = False
            End If
            Exit Sub
        End Try
        Try
            networkStream = clientSocket.GetStream
            ckSwriter = New IO.BinaryWriter(networkStream)
            Dim Datagram As String

            ' Reset from the values StartClient parsed, so each report adds this session's counts
            ' to the same base instead of piling up.
            DinheritedUpMBfromPrevSession = strMBUploads
            DinheritedDownMBfromPrevSession = strMBDownloads
            INTinheritedColorprintfromPrevSession = strColorprint
            INTinheritedBlackprintfromPrevSession = strBlackprint

            ' The fields are password, PC name, remaining seconds, uploads, downloads plus
            ' listener bytes, black pages, colour pages, limit flag, newMB and used-time counter.
            Datagram = Trim(txtTop.Text) & "," & SystemInformation.ComputerName & "," & newtime & "," & 0 + DinheritedUpMBfromPrevSession & "," & (myPacketListenerClass.getTotalBytes() + DinheritedDownMBfromPrevSession) & "," & (INTinheritedBlackprintfromPrevSession + int_BWpages) & "," & (INTinheritedColorprintfromPrevSession + int_Colourpages) & "," & strLimitMB & "," & newMB & "," & Dusedtimecounter
            Datagram = Datagram & "02dzin"

            ckSwriter.Write(Datagram)
            Dim sdel As DateTime = Now
            Do
                Application.DoEvents()

                networkStream = clientSocket.GetStream
                ckSreader = New IO.BinaryReader(networkStream)
                Dim str As String
                str = ckSreader.ReadString

                If str <> "" Then
                    ' The reply form is "Addtime,seconds,MB". For example, "Addtime,600,50" adds
                    ' 600 to DsessiontimeUpdate, so the next display call shows 600 more seconds,
                    ' and sets DsessionMBUpdate to 50.
                    If UCase(str.Substring(0, str.IndexOf(","))) = UCase("Addtime") Then
                        str = str.Substring(str.IndexOf(",") + 1)

                        DsessiontimeUpdate = UCase(str.Substring(0, str.IndexOf(","))) + DsessiontimeUpdate
                        DsessionMBUpdate = UCase(str.Substring(str.IndexOf(",") + 1))

                        ' The Boolean this returns decides whether the received MB is also added
                        ' to the MB limit.
                        blwhentoaddtime = PrepaidMakeAddtimeZero()

                        ' Any positive MB in the reply raises bl_warnaboutMB.
                        If DsessionMBUpdate > 0 Then
                            bl_warnaboutMB = True
                        End If
                        If blwhentoaddtime = True Then
                            dblInheritedMBLimit = DsessionMBUpdate + dblInheritedMBLimit
                        End If
                        Exit Do
                    ElseIf UCase(str) = UCase("LLogoff,LLogoff") Then
                        bl_logoff = True
                        Exit Do

                    End If
                    ' Any other non-empty reply also ends the wait, so each upload handles at most
                    ' one reply.
                    Exit Do
                End If
            Loop Until (DateDiff(DateInterval.Second, sdel, Now) >= 5) Or (DateDiff(DateInterval.Second, sdel, Now) < 0)

            ' Reached after one reply or when the 5 seconds are up.
            ckSreader.Close()
            ckSwriter.Close()
            networkStream.Close()
            clientSocket.Close()
            If strmode = "Prepaid" Then
                TimerUploadusedTime.Enabled = True
            Else
                TimerUploadusedTime.Enabled = False
            End If


        Catch
            ' The timer is re-armed before anything is closed, so a failure while closing cannot
            ' stop later uploads.
            Try
                If strmode = "Prepaid" Then
                    TimerUploadusedTime.Enabled = True
                Else
                    TimerUploadusedTime.Enabled = False
                End If

                If ckSreader IsNot Nothing Then ckSreader.Close()
                ckSwriter.Close()
                networkStream.Close()
                clientSocket.Close()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' The debtor report sends only password, PC name and the counted-up seconds. The only reply
    ''' acted on is a logoff.
    ''' </summary>
    Public Sub DebtorUploadusedtimeRoutine()
        Dim clientSocket As System.Net.Sockets.TcpClient
        Dim networkStream As NetworkStream
        Dim ckSreader As IO.BinaryReader
        Dim ckSwriter As IO.BinaryWriter
        ' Created outside the Try so a failed connect can still close it.
        clientSocket = New System.Net.Sockets.TcpClient()
        Try
            clientSocket.Connect(str_ipno, int_potNo)  'Connect using IP and port from server settings
            clientSocket.ReceiveTimeout = 5000 'a read waits no longer than the 5 seconds of the loop below
        Catch ex As Exception
            clientSocket.Close()
            If strmode = "Debtor" Then
                TimerUploadusedTime.Enabled = True
            Else
                TimerUploadusedTime.Enabled = False
            End If
            Exit Sub
        End Try

        Try
            networkStream = clientSocket.GetStream
            ckSwriter = New IO.BinaryWriter(networkStream)
            Dim Datagram As String

            ' newtime here is the elapsed count kept by debtorDisplayRoutine.
            Datagram = Trim(txtTop.Text) & "," & SystemInformation.ComputerName & "," & newtime
            Datagram = Datagram & "06dzin"
            ckSwriter.Write(Datagram)
            Dim sdel As DateTime = Now
            Do
                Application.DoEvents()
                networkStream = clientSocket.GetStream
                ckSreader = New IO.BinaryReader(networkStream)
                Dim str As String
                str = ckSreader.ReadString
                If str <> "" Then
                    ' The logoff is flagged only. debtorDisplayRoutine calls logoffDebtor on its
                    ' next run.
                    If UCase(str) = UCase("LLogoff,LLogoff") Then
                        bl_logoff = True
                        Exit Do
                    End If
                    Exit Do
                End If
            Loop Until (DateDiff(DateInterval.Second, sdel, Now) >= 5) Or (DateDiff(DateInterval.Second, sdel, Now) < 0)
            ckSreader.Close()
            ckSwriter.Close()
            networkStream.Close()
            clientSocket.Close()
            ' Uploads keep repeating only while the mode is Debtor.
            If strmode = "Debtor" Then
                TimerUploadusedTime.Enabled = True
            Else
                TimerUploadusedTime.Enabled = False
            End If
        Catch
            ' The timer is re-armed first, then cleanup is tried, and any error in it is
            ' swallowed.
            Try
                If strmode = "Debtor" Then
                    TimerUploadusedTime.Enabled = True
                Else
                    TimerUploadusedTime.Enabled = False
                End If
                If ckSreader IsNot Nothing Then ckSreader.Close()
                ckSwriter.Close()
                networkStream.Close()
                clientSocket.Close()
            Catch
            End Try
        End Try
    End Sub


End Class
