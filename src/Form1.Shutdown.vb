' Powers off Windows through WMI and records which shutdown action a mode code selects. shutdown
' marks the status box red, then calls Win32Shutdown on the operating system instance;
' setShutdownMode only raises form-level flags that are read elsewhere.
Imports System
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Management.ManagementObjectCollection

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub shutdown()
        Dim objWMIService As Object
        Dim objItem As Object
        Dim intReturnValue As Single
        Try
            txtTop.ForeColor = Color.Red
            txtTop.Text = "Busy shutting down..."

            ' The moniker enables the Shutdown privilege, which Win32Shutdown needs before it will
            ' act.
            objWMIService = GetObject("Winmgmts:{impersonationLevel=impersonate,(Debug,Shutdown)}")
            For Each objItem In objWMIService.InstancesOf("Win32_OperatingSystem")
                intReturnValue = objItem.Win32Shutdown(12, 0)
                ' A nonzero result converts to True and is reported as a failure; zero passes
                ' silently.
                If intReturnValue Then
                    MsgBox("Win32Shutdown failed with code " & intReturnValue)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unknown codes change nothing, and flags are only set here, never cleared.
    ''' </summary>
    Public Sub setShutdownMode(ByVal strMode As String)
        If strMode = "5" Then
            bl_shutdownWindows = True
        ElseIf strMode = "6" Then
            bl_rebootWindows = True
        ElseIf strMode = "4" Then
            bl_logoffWindows = True
        End If
    End Sub
End Class
