Imports System.Net
Imports System.Net.Sockets

Public Class BandwidthMeterTests
    ''' <summary>
    ''' Pushes count bytes from one loopback socket to another and waits until all of them have
    ''' arrived; the closing sleep gives the running meter 200 ms to take the traffic in before it
    ''' is read.
    ''' </summary>
    Shared Sub ReceiveOverLoopback(ByVal count As Integer)
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Using sender As New TcpClient("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port), receiver = listener.AcceptTcpClient()
            sender.GetStream().Write(New Byte(count - 1) {}, 0, count)
            Dim buffer(count - 1) As Byte, got As Integer = 0
            Do While got < count
                ' Read may return fewer bytes than asked for, so the loop continues until count
                ' bytes are in.
                got += receiver.GetStream().Read(buffer, got, count - got)
            Loop
        End Using
        listener.Stop()
        Thread.Sleep(200)
    End Sub

    <Fact>
    Public Sub CountsBytesReceivedSinceTheResetAndKeepsThemAcrossARestart()
        Dim meter As New Harold.Class1
        meter.LoadInterfaces()
        meter.Run()
        ReceiveOverLoopback(300000)
        meter.resetTotalbytes()
        ' After the reset only traffic seen since then counts, so the total is below the 300000
        ' bytes already sent.
        Assert.True(meter.getTotalBytes() < 300000)
        ReceiveOverLoopback(300000)
        Dim counted As Long = meter.getTotalBytes()
        Assert.True(counted >= 300000, counted.ToString())
        ' After shutdownconnection traffic is no longer counted, but the total is kept;
        ' LoadInterfaces and Run resume counting on top of it.
        meter.shutdownconnection()
        ReceiveOverLoopback(300000)
        Assert.Equal(counted, meter.getTotalBytes())
        meter.LoadInterfaces()
        meter.Run()
        ReceiveOverLoopback(300000)
        Assert.True(meter.getTotalBytes() >= counted + 300000)
    End Sub
End Class
