Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' A listener in the test on the client's server port (localhost:8000): it records each request
''' and answers it with the answer set for its two-digit code, if any. An answer set to Nothing
''' keeps the connection open and unanswered until the server is disposed.
''' </summary>
Public Class FakeServer
    Implements IDisposable
    ReadOnly listener As New TcpListener(IPAddress.Loopback, 8000)
    ReadOnly requests As New BlockingCollection(Of String)
    ReadOnly unanswered As New ConcurrentBag(Of TcpClient)
    Public ReadOnly Answers As New ConcurrentDictionary(Of String, String)

    Public Sub New(ByVal code As String, ByVal answer As String)
        Answers(code) = answer
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Dim T As New Thread(AddressOf Serve) With {.IsBackground = True}
        T.Start()
    End Sub

    Sub Serve()
        Try
            Do
                Dim connection = listener.AcceptTcpClient()
                Dim request = New BinaryReader(connection.GetStream()).ReadString()
                requests.Add(request)
                Dim answer As String = Nothing
                Dim found = Answers.TryGetValue(request.Substring(request.Length - 6, 2), answer)
                If found And answer Is Nothing Then
                    unanswered.Add(connection)
                    Continue Do
                End If
                Using connection
                    If found Then
                        Dim writer As New BinaryWriter(connection.GetStream())
                        writer.Write(answer)
                        writer.Flush()
                    End If
                End Using
            Loop
        Catch
        End Try
    End Sub

    ''' <summary>The next request with this code, without its code and "dzin".</summary>
    Public Function NextRequest(ByVal code As String) As String
        Dim request As String = Nothing
        Do
            Assert.True(requests.TryTake(request, 20000), "no request " & code)
        Loop Until request.EndsWith(code & "dzin")
        Return request.Substring(0, request.Length - 6)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
        For Each connection In unanswered
            connection.Close()
        Next
    End Sub
End Class
