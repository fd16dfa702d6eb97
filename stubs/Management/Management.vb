' Stand-in for WMI (System.Management), compiled into AlvaTec only off Windows, where Mono's
' System.Management throws NotImplementedException. It holds only what ClsGen.shutdown calls, and
' its Win32Shutdown does not touch this machine: it writes the request, with its Flags, as one line
' to standard output for whoever started the client.
Namespace Global.System.Management

    Public Class ManagementBaseObject
        Friend ReadOnly Properties As New Collections.Generic.Dictionary(Of String, Object)

        Public Sub SetPropertyValue(ByVal propertyName As String, ByVal propertyValue As Object)
            Properties(propertyName) = propertyValue
        End Sub
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject
        Friend ClassName As String

        Public Function InvokeMethod(ByVal methodName As String, ByVal inParameters As ManagementBaseObject, ByVal options As Object) As ManagementBaseObject
            Dim strArguments As String = ""
            For Each myProperty In inParameters.Properties
                strArguments = strArguments & " " & myProperty.Key & "=" & CStr(myProperty.Value)
            Next
            Console.WriteLine(ClassName & "." & methodName & strArguments)
            Return New ManagementBaseObject
        End Function
    End Class

    Public Class ManagementClass
        Inherits ManagementObject
        Public ReadOnly Scope As New ManagementScope

        Public Sub New(ByVal path As String)
            ClassName = path
        End Sub

        Public Sub [Get]()
        End Sub

        Public Function GetMethodParameters(ByVal methodName As String) As ManagementBaseObject
            Return New ManagementBaseObject
        End Function

        ''' <summary>The one operating system of this machine.</summary>
        Public Function GetInstances() As ManagementObject()
            Return {New ManagementObject With {.ClassName = ClassName}}
        End Function
    End Class

    Public Class ManagementScope
        Public ReadOnly Options As New ConnectionOptions
    End Class

    Public Class ConnectionOptions
        Public EnablePrivileges As Boolean
    End Class
End Namespace
