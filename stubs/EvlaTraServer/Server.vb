' Stand-in for EvlaTra Server, the point-of-sale program that AlvaTec logs customers on with. It is
' not rebuilt here: this small console program answers the client's requests as the client's code
' speaks them, from the accounts in a plain text file that it reads and writes (see accounts.txt),
' and lets its operator add time or bandwidth, end a session and send orders to a client PC.
'
'   mono EvlaTraServer.exe <port> <accounts file>
'
' Operator commands on standard input:
'   add <password|username> <seconds> [<bytes>]   added at that client's next usage upload
'   logoff <password|username>                    ends that session at its next usage upload
'   send <pc host> <code> [<payload>]             an order to the client's listener on port + 1:
'                                                 01 log off, 02 shut down, 03 restart,
'                                                 04 new client override password (the payload)
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Server
    Dim intPort As Integer
    Dim strAccountsFile As String
    ReadOnly lock As New Object
    ReadOnly logoffs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Sub Main(ByVal args As String())
        intPort = CInt(args(0))
        strAccountsFile = args(1)
        Dim listener As New TcpListener(IPAddress.Any, intPort)
        listener.Start()
        Console.WriteLine("EvlaTra Server stand-in on port " & intPort & ", accounts in " & strAccountsFile)
        Dim operatorThread As New Thread(AddressOf ReadOperator) With {.IsBackground = True}
        operatorThread.Start()
        Do
            Dim connection As TcpClient = listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub() Serve(connection))
        Loop
    End Sub

    Sub Serve(ByVal connection As TcpClient)
        Try
            Using connection
                Dim request As String = New BinaryReader(connection.GetStream()).ReadString()
                Dim answer As String
                SyncLock lock
                    answer = Handle(request)
                End SyncLock
                Console.WriteLine("<< " & request & If(answer Is Nothing, "", "   >> " & answer))
                If answer IsNot Nothing Then
                    Dim writer As New BinaryWriter(connection.GetStream())
                    writer.Write(answer)
                    writer.Flush()
                End If
            End Using
        Catch ex As Exception
            Console.WriteLine("!! " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Answers one request: its last six characters are a two-digit code and "dzin"; Nothing is
    ''' no answer.
    ''' </summary>
    Function Handle(ByVal request As String) As String
        Dim strCode As String = request.Substring(request.Length - 6, 2)
        Dim fields() As String = request.Substring(0, request.Length - 6).Split(","c)
        Dim lines As List(Of String) = File.ReadAllLines(strAccountsFile).ToList()
        Dim answer As String = Nothing
        Select Case strCode
            Case "01" ' password,PC
                Dim i = Find(lines, "prepaid", fields(0))
                If Not IsPC(lines, fields(1)) Then
                    answer = "NOPC,"
                ElseIf i < 0 OrElse CDbl(Field(lines, i, 2)) + CDbl(Field(lines, i, 10)) <= 0 Then
                    answer = "NO,"
                Else
                    AddPending(lines, i, 2, 8, 10)
                    Dim r() As String = lines(i).Split(","c)
                    answer = "YES," & String.Join(",", r, 2, 8) & "," & 0
                End If
            Case "02", "04" ' password,PC,seconds left,MB up,bytes down,black,colour,limited,bytes left,seconds used
                Dim i = Find(lines, "prepaid", fields(0))
                If i >= 0 Then
                    Dim r() As String = lines(i).Split(","c)
                    lines(i) = String.Join(",", {"prepaid", r(1), fields(2), fields(5), fields(6), fields(3), fields(4), fields(7), fields(8), fields(9), r(10), r(11)})
                    If strCode = "02" Then answer = Usage(lines, i, 10, 11)
                End If
            Case "03" ' PC,password,
                Dim i = Find(lines, "prepaid", fields(1))
                If i >= 0 Then AddPending(lines, i, 2, 8, 10)
            Case "08" ' username,password,PC
                Dim i = Find(lines, "contract", fields(0))
                If Not IsPC(lines, fields(2)) Then
                    answer = "NOPC,"
                ElseIf i < 0 OrElse Field(lines, i, 2) <> fields(1) Then
                    answer = "WRG,"
                ElseIf CDbl(Field(lines, i, 3)) + CDbl(Field(lines, i, 6)) <= 0 Then
                    answer = "EXP,"
                Else
                    AddPending(lines, i, 3, 4, 6)
                    answer = "YES," & Field(lines, i, 3) & "," & Field(lines, i, 4) & "," & Field(lines, i, 5) & ",0,0,0,0"
                End If
            Case "09" ' username,PC,seconds left,bytes,0,0,limited
                Dim i = Find(lines, "contract", fields(0))
                If i >= 0 Then
                    Contract(lines, i, fields(2), fields(3), fields(6))
                    answer = Usage(lines, i, 6, 7)
                End If
            Case "10" ' PC,username,limited,
                Dim i = Find(lines, "contract", fields(1))
                If i >= 0 Then AddPending(lines, i, 3, 4, 6)
            Case "11" ' PC,username,seconds left,bytes,0,0,limited
                Dim i = Find(lines, "contract", fields(1))
                If i >= 0 Then Contract(lines, i, fields(2), fields(3), fields(6))
            Case "12" ' username,old password,new password
                Dim i = Find(lines, "contract", fields(0))
                If i < 0 Then
                    answer = "2,"
                ElseIf Field(lines, i, 2) <> fields(1) Then
                    answer = "3,"
                Else
                    Dim r() As String = lines(i).Split(","c)
                    r(2) = fields(2)
                    lines(i) = String.Join(",", r)
                    answer = "1,"
                End If
        End Select
        Try
            File.WriteAllLines(strAccountsFile, lines)
        Catch ex As IOException
            If strCode = "12" Then answer = "4,"
        End Try
        Return answer
    End Function

    Function Find(ByVal lines As List(Of String), ByVal kind As String, ByVal name As String) As Integer
        Return lines.FindIndex(Function(l) l.StartsWith(kind & "," & name & ",", StringComparison.OrdinalIgnoreCase))
    End Function

    Function Field(ByVal lines As List(Of String), ByVal i As Integer, ByVal n As Integer) As String
        Return lines(i).Split(","c)(n)
    End Function

    Function IsPC(ByVal lines As List(Of String), ByVal name As String) As Boolean
        Return lines.Any(Function(l) String.Equals(l, "pc," & name, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Takes the time and bytes waiting to be added (fields add and add + 1) into the seconds and
    ''' bytes of the record.
    ''' </summary>
    Sub AddPending(ByVal lines As List(Of String), ByVal i As Integer, ByVal seconds As Integer, ByVal bytes As Integer, ByVal add As Integer)
        Dim r() As String = lines(i).Split(","c)
        r(seconds) = CStr(CDbl(r(seconds)) + CDbl(r(add)))
        r(bytes) = CStr(CDbl(r(bytes)) + CDbl(r(add + 1)))
        r(add) = "0"
        r(add + 1) = "0"
        lines(i) = String.Join(",", r)
    End Sub

    ''' <summary>The answer to a usage upload: the session's end, or what waits to be added.</summary>
    Function Usage(ByVal lines As List(Of String), ByVal i As Integer, ByVal addSeconds As Integer, ByVal addBytes As Integer) As String
        Dim strName As String = Field(lines, i, 1)
        If logoffs.Remove(strName) Then Return "LLogoff,LLogoff"
        Return "Addtime," & Field(lines, i, addSeconds) & "," & Field(lines, i, addBytes)
    End Function

    Sub Contract(ByVal lines As List(Of String), ByVal i As Integer, ByVal seconds As String, ByVal bytes As String, ByVal limited As String)
        Dim r() As String = lines(i).Split(","c)
        r(3) = seconds
        r(4) = bytes
        r(5) = limited
        lines(i) = String.Join(",", r)
    End Sub

    Sub ReadOperator()
        Dim strLine As String = Console.ReadLine()
        Do While strLine IsNot Nothing
            Try
                Dim words() As String = strLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If words.Length > 0 Then Console.WriteLine(Command(words))
            Catch ex As Exception
                Console.WriteLine("!! " & ex.Message)
            End Try
            strLine = Console.ReadLine()
        Loop
    End Sub

    Function Command(ByVal words() As String) As String
        Select Case words(0).ToLower()
            Case "add"
                SyncLock lock
                    Dim lines As List(Of String) = File.ReadAllLines(strAccountsFile).ToList()
                    Dim i = Find(lines, "prepaid", words(1))
                    Dim add As Integer = 10
                    If i < 0 Then
                        i = Find(lines, "contract", words(1))
                        add = 6
                    End If
                    If i < 0 Then Return "no such password or username"
                    Dim r() As String = lines(i).Split(","c)
                    r(add) = CStr(CDbl(r(add)) + CDbl(words(2)))
                    If words.Length > 3 Then r(add + 1) = CStr(CDbl(r(add + 1)) + CDbl(words(3)))
                    lines(i) = String.Join(",", r)
                    File.WriteAllLines(strAccountsFile, lines)
                End SyncLock
                Return "added at the next usage upload"
            Case "logoff"
                SyncLock lock
                    logoffs.Add(words(1))
                End SyncLock
                Return "ends at the next usage upload"
            Case "send"
                Using order As New TcpClient(words(1), intPort + 1)
                    Dim writer As New BinaryWriter(order.GetStream())
                    writer.Write(If(words.Length > 3, words(3), "") & words(2) & "noah")
                    writer.Flush()
                End Using
                Return "sent"
        End Select
        Return "commands: add <password|username> <seconds> [<bytes>], logoff <password|username>, send <pc host> <code> [<payload>]"
    End Function
End Module
