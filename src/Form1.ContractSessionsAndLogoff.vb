Imports System.Drawing.Printing
Imports System.Net.Sockets
Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports the contract session's remaining seconds (newtime) and bandwidth figure (newMB) to
    ''' the server, then waits for one reply that can add time and bandwidth or order a logoff.
    ''' Whatever happens, the upload timer is left running only while the mode is "Contractor", so a
    ''' failed attempt is retried on the next tick.
    ''' </summary>
    Public Sub ContractUploadusedtimeRoutine()
        '-----Upload used Time to Server
        Dim client2 As TcpClient = New TcpClient
        Try
            ' If the server can't be reached, Connect throws and the Catch below closes the client
            ' and re-arms the timer before returning, so nothing is sent.
            client2.Connect(str_ipno, int_potNo)
            client2.ReceiveTimeout = 5000 'a read waits no longer than the 5 seconds of the loop below
        Catch 'this part included to avoid crash when server not running yet.
            client2.Close()
            If strmode = "Contractor" Then
                TimerUploadusedTime.Enabled = True
            Else
                TimerUploadusedTime.Enabled = False
            End If
            Exit Sub
        End Try
        Dim stream2 As NetworkStream 'network stream is more fundamental than a filestream--there are many different network streams
        Dim reader2 As BinaryReader
        Dim str2, str3 As String
        Dim start As Date
        Dim writer As BinaryWriter
        Try
            stream2 = client2.GetStream() 'send a packet to the server
            writer = New BinaryWriter(stream2)
            ' Fields are username, computer name, remaining seconds, bandwidth figure, two zeros
            ' and the bandwidth-limit flag. The flag mirrors int_limitbandwidth, which is 1 when
            ' newMB counts down from a limit and 0 when it counts bytes used.
            If int_limitbandwidth = 1 Then
                str3 = (g_username & "," & System.Windows.Forms.SystemInformation.ComputerName & "," & newtime & "," & newMB & ",0,0,1")
            ElseIf int_limitbandwidth = 0 Then
                str3 = (g_username & "," & System.Windows.Forms.SystemInformation.ComputerName & "," & newtime & "," & newMB & ",0,0,0")
            End If
            ' The message ends with a two-digit request number followed by a four-character tag,
            ' the same layout ProcessRequest takes apart on messages this PC receives.
            str3 = str3 & "09dzin"
            writer.Write(str3)
            start = Now
            ' ReadString blocks until a whole string arrives or the 5-second receive timeout
            ' throws into the outer Catch. The loop only comes round again after an empty string,
            ' and the date check also ends it if the clock has been set back.
            Do
                Application.DoEvents()
                stream2 = client2.GetStream()
                reader2 = New BinaryReader(stream2)
                str2 = reader2.ReadString  ' stream may contain characters that aren't printable
                If str2 <> "" Then
                    'put this after you have received a packet
                    If UCase(str2.Substring(0, str2.IndexOf(","))) = UCase("Addtime") Then  'this message will come often even if it is just addzero when there is no download
                        ' Worked example: "Addtime,120,5000000" adds 120 to DsessiontimeUpdate and
                        ' 5000000 to DsessionMBUpdate and sets bl_warnaboutMB. "Addtime,0,0" adds
                        ' nothing and leaves the warning flag as it was. ContractDisplayRoutine
                        ' picks up both totals on its next tick.
                        str2 = str2.Substring(str2.IndexOf(",") + 1)
                        DsessiontimeUpdate = (CDbl(str2.Substring(0, str2.IndexOf(",")))) + DsessiontimeUpdate
                        str2 = str2.Substring(str2.IndexOf(",") + 1)
                        If (CDbl(str2) > 0) Then
                            bl_warnaboutMB = True
                        End If
                        DsessionMBUpdate = (CDbl(str2)) + DsessionMBUpdate
                        ' Each applied Addtime reply is followed by this separate message on a new
                        ' connection; whether it succeeds is not checked.
                        ContractMakeAddtimeZero()
                        Exit Do
                    ElseIf UCase(str2) = UCase("LLogoff,LLogoff") Then
                        bl_logoff = True
                        Exit Do
                    End If
                    ' Any other non-empty reply is ignored and ends the wait.
                    Exit Do
                End If
            Loop Until DateDiff(DateInterval.Second, start, Now) >= 5 Or DateDiff(DateInterval.Second, start, Now) < 0 'wait max 5 seconds for response from server
            reader2.Close()
            writer.Close()
            stream2.Close() 'close all your connections
            client2.Close()
            If strmode = "Contractor" Then
                TimerUploadusedTime.Enabled = True
            Else
                TimerUploadusedTime.Enabled = False
            End If
        Catch
            ' Cleanup after a timeout or a bad reply. The inner Try swallows errors from closing
            ' objects that were never created.
            Try
                If strmode = "Contractor" Then
                    TimerUploadusedTime.Enabled = True
                Else
                    TimerUploadusedTime.Enabled = False
                End If
                If reader2 IsNot Nothing Then reader2.Close()
                writer.Close()
                stream2.Close() 'close all your connections
                client2.Close()
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Sends this PC's name and the password in txtTop to the server without waiting for a reply.
    ''' Returns True once the message is written, and False when the connection or the write fails.
    ''' </summary>
    Function PrepaidMakeAddtimeZero() As Boolean 'used to clear and refresh the add time, do not add it to server time or may cause server to fail
        Dim strcommandstring As String
        Dim client5 As TcpClient = New TcpClient
        Try
            client5.Connect(str_ipno, int_potNo)
        Catch
            Return False
        End Try
        Dim stream5 As NetworkStream
        Dim writer5 As BinaryWriter
        Try
            stream5 = client5.GetStream()
            writer5 = New BinaryWriter(stream5)
            ' Produces, for example, "PC1,abc,03dzin": the trailing comma separates the last field
            ' from the request number and tag.
            strcommandstring = SystemInformation.ComputerName & "," & Trim(txtTop.Text) & "," '>SEND PCNAME+","+Guestdata= DETAILS OF WHAT USERNAME IS PLAYNG WITH WHAT PASSWORD ON WHAT PC
            strcommandstring = strcommandstring + "03dzin"
            writer5.Write(strcommandstring)
            writer5.Close()
            stream5.Close()
            client5.Close()
            Return True
        Catch
            Try
                writer5.Close()
                stream5.Close()
                client5.Close()
                Return False
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Contract counterpart of PrepaidMakeAddtimeZero. It identifies the session by username and
    ''' the bandwidth-limit flag instead of the password. When Connect fails, Exit Function returns
    ''' the Boolean default, False.
    ''' </summary>
    Function ContractMakeAddtimeZero() As Boolean 'used to clear and refresh the add time, do not add it to server time or may cause server to fail
        Dim strcommandstring As String
        Dim client5 As TcpClient = New TcpClient
        Try
            client5.Connect(str_ipno, int_potNo)
        Catch
            Exit Function
        End Try
        Dim stream5 As NetworkStream
        Dim writer5 As BinaryWriter
        Try
            stream5 = client5.GetStream()
            writer5 = New BinaryWriter(stream5)
            strcommandstring = (System.Windows.Forms.SystemInformation.ComputerName & "," & g_username & "," & int_limitbandwidth & ",") '>SEND PCNAME+","+Guestdata= DETAILS OF WHAT USERNAME IS PLAYNG WITH WHAT PASSWORD ON WHAT PC
            strcommandstring = strcommandstring + "10dzin"
            writer5.Write(strcommandstring)
            writer5.Close()
            stream5.Close()
            client5.Close()
            Return True
        Catch
            Try
                writer5.Close()
                stream5.Close()
                client5.Close()
                Return False
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Drives the on-screen countdown by calling the display routine of the current mode on each
    ''' tick. While the logoff-dialog flag is set, it first closes unwanted windows. Exceptions are
    ''' swallowed, so a bad tick doesn't stop the timer.
    ''' </summary>
    Private Sub TimerForDisplay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerForDisplay.Tick
        Try
            If bl_logoffdialogue = True Then
                Closeunwantedwindows()
            End If
            If strmode = "Prepaid" Then
                PrepaidDisplayRoutine()
            ElseIf strmode = "Debtor" Then
                debtorDisplayRoutine()
            ElseIf strmode = "Contractor" Then
                ContractDisplayRoutine()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Each tick uploads usage for the current mode. Every seventh tick also rebuilds the bandwidth
    ''' meter: shutdownconnection folds the running count into its total, LoadInterfaces takes the
    ''' interfaces present now, and Run restarts counting from them, so getTotalBytes keeps growing
    ''' across the reload.
    ''' </summary>
    Private Sub TimerUploadusedTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUploadusedTime.Tick
        Try
            If strmode = "Prepaid" Then
                Try
                    prepaidUploadusedtimeRoutine()
                    ' Trace: a reload sets the counter to 0 and the increment at the end of the
                    ' same tick makes it 1. The next reload happens on the tick that starts with
                    ' the counter at 7. The counter is still incremented when an upload throws.
                    If myminutecounter > 6 Then 'CHANGE IP DOWN THIS WAY-->PUT SERVER IP FIRST B4 uploadinng time
                        myPacketListenerClass.shutdownconnection()
                        myPacketListenerClass.LoadInterfaces()
                        myPacketListenerClass.Run()
                        myminutecounter = 0
                    End If
                Catch
                End Try
            ElseIf strmode = "Debtor" Then
                Try
                    DebtorUploadusedtimeRoutine()
                    If myminutecounter > 6 Then 'CHANGE IP DOWN THIS WAY-->PUT SERVER IP FIRST B4 uploadinng time
                        myPacketListenerClass.shutdownconnection()
                        myPacketListenerClass.LoadInterfaces()
                        myPacketListenerClass.Run()
                        myminutecounter = 0
                    End If
                Catch
                End Try
            ElseIf strmode = "Contractor" Then
                Try
                    ContractUploadusedtimeRoutine()
                    If myminutecounter > 6 Then 'CHANGE IP DOWN THIS WAY-->PUT SERVER IP FIRST B4 uploadinng time
                        myPacketListenerClass.shutdownconnection()
                        myPacketListenerClass.LoadInterfaces()
                        myPacketListenerClass.Run()
                        myminutecounter = 0
                    End If
                Catch
                End Try
            End If
        Catch
        End Try
        myminutecounter = myminutecounter + 1
    End Sub
    ''' <summary>
    ''' Final report for a prepaid session, sent without waiting for a reply. Fields in order:
    ''' password from txtTop, computer name, remaining seconds, carried-over upload figure,
    ''' downloaded bytes (meter total plus the amount inherited from the previous session), black
    ''' and colour page counts each plus their inherited counts, strLimitMB, newMB and
    ''' Dusedtimecounter.
    ''' </summary>
    Public Sub LogoffPrepaid()
        Dim Str40 As String 'server logoff waits for val(user playnumber) for a ","
        Dim client40 As TcpClient = New TcpClient
        Try
            client40.Connect(str_ipno, int_potNo)
        Catch
            Exit Sub
        End Try
        Dim stream40 As NetworkStream
        Dim writer40 As BinaryWriter
        Try
            stream40 = client40.GetStream()
            writer40 = New BinaryWriter(stream40)

            ' In VB, & binds more loosely than +, so each sum such as newtime + 0 is worked out as
            ' a number before it is joined into the text.
            Str40 = (Trim(txtTop.Text) & "," & System.Windows.Forms.SystemInformation.ComputerName & "," & newtime + 0 & "," & DinheritedUpMBfromPrevSession + 0 & "," & myPacketListenerClass.getTotalBytes() + DinheritedDownMBfromPrevSession & "," & INTinheritedBlackprintfromPrevSession + int_BWpages & "," & INTinheritedColorprintfromPrevSession + int_Colourpages & "," & strLimitMB & "," & newMB & "," & Dusedtimecounter)
            Str40 = Str40 & "04dzin"
            writer40.Write(Str40)
            writer40.Close()
            stream40.Close()
            client40.Close()
        Catch
            Try
                writer40.Close()
                stream40.Close()
                client40.Close()
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Final report for a contract session. Unlike the upload message, the computer name comes
    ''' before the username here, so keep the two field orders apart when changing either one.
    ''' </summary>
    Public Sub LogoffContract()
        Dim Str232 As String 'server logoff waits for val(user playnumber) for a ","
        Dim client8 As TcpClient = New TcpClient
        Try
            client8.Connect(str_ipno, int_potNo)
        Catch
            Exit Sub
        End Try
        Dim stream8 As NetworkStream
        Dim writer8 As BinaryWriter
        Try
            stream8 = client8.GetStream()
            writer8 = New BinaryWriter(stream8)
            If int_limitbandwidth = 1 Then
                Str232 = (System.Windows.Forms.SystemInformation.ComputerName & "," & g_username & "," & newtime & "," & newMB & ",0,0,1")
            ElseIf int_limitbandwidth = 0 Then
                Str232 = (System.Windows.Forms.SystemInformation.ComputerName & "," & g_username & "," & newtime & "," & newMB & ",0,0,0")
            End If
            Str232 = Str232 & "11dzin"
            writer8.Write(Str232)
            writer8.Close()
            stream8.Close()
            client8.Close()
        Catch
            Try
                writer8.Close()
                stream8.Close()
                client8.Close()
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Final report for a debtor session: computer name, password from txtTop and remaining
    ''' seconds.
    ''' </summary>
    Public Sub logoffDebtor()
        Dim Str40 As String 'server logoff waits for val(user playnumber) for a ","

        Dim client40 As TcpClient = New TcpClient
        Try
            client40.Connect(str_ipno, int_potNo)
        Catch
            Exit Sub
        End Try
        Dim stream40 As NetworkStream
        Dim writer40 As BinaryWriter
        Try
            stream40 = client40.GetStream()
            writer40 = New BinaryWriter(stream40)
            Str40 = (System.Windows.Forms.SystemInformation.ComputerName & "," & Trim(txtTop.Text) & "," & newtime)
            Str40 = Str40 & "07dzin"
            writer40.Write(Str40)
            writer40.Close()
            stream40.Close()
            client40.Close()
        Catch
            Try
                writer40.Close()
                stream40.Close()
                client40.Close()
            Catch
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Reveals the old and new password fields and hides the checkbox itself, so it can't be
    ''' unticked to hide them again. The new-password boxes start empty.
    ''' </summary>
    Private Sub ChkChangepassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkChangepassword.CheckedChanged
        'allow for changing of password
        Try
            lblnewpaswd.Visible = True
            Label6.Visible = True
            lblconfimrNewpaswd.Visible = True
            txtPSWDadmin.Visible = True
            txtpSWDAdminConfirm.Visible = True
            ChkChangepassword.Visible = False
            txtPSWDadmin.Text = ""
            txtpSWDAdminConfirm.Text = ""
            txtOldPassword.Visible = True
            txtOldPassword.Focus()
        Catch
        End Try
    End Sub
    'UNBLOCKING FUNCTION

    Public Sub UNBLOCKSCREEN()
        ' Unblocking is allowed only while the server is unreachable. A successful connection is
        ' closed at once and refused with a message, while a failed connection reaches End, which
        ' terminates the whole application.
        Dim client2 As TcpClient = New TcpClient
        Try
            client2.Connect(str_ipno, int_potNo)
            client2.Close()
            lblfeedback.Text = "Can't unblock if server is running!"
            TimerDeletefeedback.Enabled = True
        Catch
            End
        End Try
    End Sub

    ''' <summary>
    ''' Logs a contract user in by sending the username and password from txtTop and txtBottom plus
    ''' the computer name, then waits up to 12 seconds for the verdict. bl_StartClientContract is
    ''' cleared first and set to True only on a "YES" reply, so callers can tell success from every
    ''' other outcome.
    ''' </summary>
    Public Sub StartClientContract()
        bl_StartClientContract = False
        Dim Str1, Str232 As String
        Dim client8 As TcpClient = New TcpClient
        Try
            client8.Connect(str_ipno, int_potNo)
            client8.ReceiveTimeout = 12000 'a read waits no longer than the 12 seconds of the loop below
        Catch
            ' On a failed connection the flag stays False and focus returns to the username box
            ' for another try.
            lblfeedback.Text = "Can't connect to server!"
            TimerDeletefeedback.Enabled = True
            txtTop.Focus()
            Exit Sub
        End Try

        ' at this point we have a established a connection to the server
        Dim stream8 As NetworkStream
        Dim reader As BinaryReader
        Dim start As Date
        Dim writer8 As BinaryWriter
        Try
            stream8 = client8.GetStream()
            writer8 = New BinaryWriter(stream8)
            Str232 = (Trim(txtTop.Text) & "," & Trim(txtBottom.Text) & "," & System.Windows.Forms.SystemInformation.ComputerName)
            Str232 = Str232 & "08dzin"
            writer8.Write(Str232)
            start = Now
            Do
                Application.DoEvents()
                stream8 = client8.GetStream()
                reader = New BinaryReader(stream8)
                Str1 = reader.ReadString  ' stream may contain characters that aren't printable
                ' Every non-empty reply ends the method. An empty one makes the loop read again
                ' until 12 seconds pass or the clock runs backwards. A reply without a comma
                ' throws and ends in the Catch.
                If Str1 <> "" Then
                    If UCase(Str1.Substring(0, Str1.IndexOf(","))) = "YES" Then
                        ' Worked example: "YES,3600,500000000,1,0,60,0,0" gives DsessiontimeUpdate
                        ' 3600, DsessionMBUpdate 500000000, int_limitbandwidth 1 with the label
                        ' "Bandwidth left", int_displayconlimit 0, int_displayBndwdthwarningatSec
                        ' 60 and both future fields 0. The last field is taken whole because no
                        ' comma follows it.
                        Str1 = Str1.Substring(Str1.IndexOf(",") + 1)
                        DsessiontimeUpdate = CDbl(Str1.Substring(0, Str1.IndexOf(",")))
                        Str1 = Str1.Substring(Str1.IndexOf(",") + 1)
                        DsessionMBUpdate = CDbl(Str1.Substring(0, Str1.IndexOf(",")))
                        Str1 = Str1.Substring(Str1.IndexOf(",") + 1)
                        int_limitbandwidth = Str1.Substring(0, Str1.IndexOf(","))
                        If int_limitbandwidth = "0" Then
                            lblbandwidthlimit2.Text = "Bandwidth used"
                        ElseIf int_limitbandwidth = "1" Then
                            lblbandwidthlimit2.Text = "Bandwidth left"
                        End If
                        Str1 = Str1.Substring(Str1.IndexOf(",") + 1)
                        int_displayconlimit = Str1.Substring(0, Str1.IndexOf(","))
                        Str1 = Str1.Substring(Str1.IndexOf(",") + 1)
                        int_displayBndwdthwarningatSec = Str1.Substring(0, Str1.IndexOf(","))
                        Str1 = Str1.Substring(Str1.IndexOf(",") + 1)
                        int_forfuture1 = Str1.Substring(0, Str1.IndexOf(","))
                        Str1 = Str1.Substring(Str1.IndexOf(",") + 1)
                        int_forfuture2 = Str1
                        reader.Close()
                        stream8.Close()
                        writer8.Close()
                        client8.Close()
                        bl_StartClientContract = True
                        Exit Sub
                    ElseIf UCase(Str1.Substring(0, Str1.IndexOf(","))) = "EXP" Then
                        lblfeedback.Text = "Time expired!"
                        TimerDeletefeedback.Enabled = True
                        reader.Close()
                        stream8.Close()
                        writer8.Close()
                        client8.Close()
                        Exit Sub
                    ElseIf UCase(Str1.Substring(0, Str1.IndexOf(","))) = "WRG" Then
                        lblfeedback.Text = "Wrong password!"
                        TimerDeletefeedback.Enabled = True
                        reader.Close()
                        stream8.Close()
                        writer8.Close()
                        client8.Close()
                        Exit Sub
                    ElseIf UCase(Str1.Substring(0, Str1.IndexOf(","))) = "VER" Then
                        MsgBox("There is a problem! On this PC you have installed EvlaTra Client Postpaid. This setup requires that the corresponding EvlaTra Server Postpaid must be running at your point of sale computer and not EvlaTra Server Prepaid." & vbLf & "Make sure you downloaded and installed the correct version by going to the point of sale computer where EvlaTra Server is running and checking the name under the red JS icon on the desktop or alternatively the name next to the red JS icon in the All Programs menu.", MsgBoxStyle.Critical, Nothing)
                        txtTop.Text = ""
                        txtBottom.Text = ""
                        txtTop.Focus()
                        reader.Close()
                        stream8.Close()
                        writer8.Close()
                        client8.Close()
                        Exit Sub
                    ElseIf UCase(Str1.Substring(0, Str1.IndexOf(","))) = "NOPC" Then
                        MsgBox("There is a problem! This PC is called: " & System.Windows.Forms.SystemInformation.ComputerName & " This name needs be registered at EvlaTra Server Postpaid. " & vbLf & "To register, go to EvlaTra Server Postpaid and select 'Computer naming' on the top right hand side of the main window and click on the box that you wan't to rename. Alternatively you can opt to change the name on this client PC to correspond to the name at EvlaTra Server Postpaid by doing the following at this PC" & vbLf & "Control Panel->System->Computer Name->Change", MsgBoxStyle.Critical, Nothing)
                        txtTop.Text = ""
                        txtBottom.Text = ""
                        txtTop.Focus()
                        reader.Close()
                        stream8.Close()
                        writer8.Close()
                        client8.Close()
                        Exit Sub
                    End If
                    ' A reply with an unknown first field closes the connection silently and
                    ' leaves bl_StartClientContract False.
                    reader.Close()
                    stream8.Close()
                    writer8.Close()
                    client8.Close()
                    Exit Sub
                End If
            Loop Until DateDiff(DateInterval.Second, start, Now) >= 12 Or DateDiff(DateInterval.Second, start, Now) < 0 'wait max 12 seconds for response from server
            reader.Close()
            writer8.Close()
            stream8.Close() 'close all your connections
            client8.Close()
        Catch
            Try
                If reader IsNot Nothing Then reader.Close()
                writer8.Close()
                stream8.Close() 'close all your connections
                client8.Close()
                txtTop.Focus()
            Catch
            End Try
        End Try
    End Sub
End Class
