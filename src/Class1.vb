Imports System.Net.NetworkInformation

Namespace Global.Harold

    ''' <summary>
    ''' The session's bandwidth meter: the bytes that this PC's network interfaces (loopback
    ''' included) have received since the last resetTotalbytes. Stopping and starting it again keeps
    ''' the total.
    ''' </summary>
    Public Class Class1
        Dim myInterfaces() As NetworkInterface = {}
        Dim lngCounted As Long
        Dim lngStartBytes As Long
        Dim bl_running As Boolean = False

        ''' <summary>
        ''' Prepares the meter: takes the network interfaces present now, so that Run counts on
        ''' the current ones after an IP change.
        ''' </summary>
        Public Sub LoadInterfaces()
            myInterfaces = NetworkInterface.GetAllNetworkInterfaces()
        End Sub

        ''' <summary>
        ''' Starts counting from the interfaces' present totals.
        ''' </summary>
        Public Sub Run()
            lngStartBytes = ReceivedBytes()
            bl_running = True
        End Sub

        ''' <summary>
        ''' Stops counting; what was counted so far is kept.
        ''' </summary>
        Public Sub shutdownconnection()
            If bl_running Then
                lngCounted = getTotalBytes()
                bl_running = False
            End If
        End Sub

        Public Sub resetTotalbytes()
            lngCounted = 0
            lngStartBytes = ReceivedBytes()
        End Sub

        Public Function getTotalBytes() As Long
            If bl_running Then
                Return lngCounted + ReceivedBytes() - lngStartBytes
            End If
            Return lngCounted
        End Function

        Function ReceivedBytes() As Long
            Dim lngBytes As Long = 0
            For Each myInterface As NetworkInterface In myInterfaces
                Try
                    lngBytes = lngBytes + myInterface.GetIPv4Statistics().BytesReceived
                Catch
                End Try
            Next
            Return lngBytes
        End Function
    End Class
End Namespace
