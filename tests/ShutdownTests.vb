Imports System.IO
Imports System.Net.Sockets

Public Class ShutdownTests
    ''' <summary>
    ''' The built client in a process of its own, from a copy of its folder whose settings give port
    ''' 8100, so that it listens for the server's orders on 8101.
    ''' </summary>
    Shared Function StartClientProcess() As Process
        ' The temp folder has a fixed name and files are copied with overwrite on, so files left
        ' by a previous run never block the copy.
        Dim folder = Path.Combine(Path.GetTempPath(), "alvatec-shutdown-test")
        Directory.CreateDirectory(folder)
        For Each file In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory).Where(Function(f) f.EndsWith(".dll") Or f.EndsWith(".exe") Or f.EndsWith(".mdb"))
            IO.File.Copy(file, Path.Combine(folder, Path.GetFileName(file)), True)
        Next
        ' The port is changed in the copied database with the sqlite3 tool before the client
        ' starts, so the database next to the tests keeps its shipped port.
        Process.Start("sqlite3", """" & Path.Combine(folder, "database.mdb") & """ ""update tblClientSettings set PortNo = 8100""").WaitForExit()
        ' Standard output is redirected so that the test can read what the client prints when it
        ' is ordered to shut down.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(folder, "AlvaTec.exe") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = folder}
        Return Process.Start(info)
    End Function

    <Fact>
    Public Sub TheServersShutDownOrderAsksWmiWithFlagsFiveAndEndsTheClient()
        Dim client = StartClientProcess()
        Try
            Dim started As Date = Now
            Dim connection As TcpClient = Nothing
            ' Retries every 200 ms until the client accepts the connection. After 30 seconds the
            ' When filter stops catching, so the exception escapes and the test fails.
            Do While connection Is Nothing
                Try
                    connection = New TcpClient("127.0.0.1", 8101)
                Catch When (Now - started).TotalSeconds < 30
                    Thread.Sleep(200)
                End Try
            Loop
            Using connection
                Dim writer As New BinaryWriter(connection.GetStream())
                ' BinaryWriter writes a length-prefixed string, and this is the message the test
                ' sends as the server's shut-down order.
                writer.Write("02noah")
                writer.Flush()
                Assert.True(client.WaitForExit(20000))
            End Using
            ' Output is read only after the process has exited, so it holds everything the client
            ' printed, which must be exactly this one line.
            Assert.Equal("Win32_OperatingSystem.Win32Shutdown Flags=5", client.StandardOutput.ReadToEnd().Trim())
        Finally
            ' Killing a client that is still running frees port 8101 and the copied files for the
            ' next run.
            If Not client.HasExited Then client.Kill()
        End Try
    End Sub
End Class
