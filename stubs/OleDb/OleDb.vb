' Stand-in for the Jet OLE DB provider behind database.mdb, compiled into AlvaTec only off Windows
' (Mono's System.Data.OleDb throws NotImplementedException and Jet is not to be had there). It holds
' only the members that Module1 and ClsMDBConn call, and runs their SQL and ? parameters as they are
' with Mono.Data.Sqlite on the file that the connection string's Data Source names; off Windows the
' build makes that file from src/database.sql.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public ConnectionString As String
        Friend SqliteConnection As SqliteConnection

        Public Sub Open()
            Dim strFile As String = ""
            For Each strPart As String In ConnectionString.Split(";"c)
                If strPart.Trim().StartsWith("Data Source=", StringComparison.OrdinalIgnoreCase) Then
                    strFile = strPart.Trim().Substring("Data Source=".Length).Replace("\"c, "/"c)
                End If
            Next
            If Not IO.File.Exists(strFile) Then
                Throw New IO.FileNotFoundException("Could not find file '" & strFile & "'.")
            End If
            SqliteConnection = New SqliteConnection("Data Source=" & strFile)
            SqliteConnection.Open()
        End Sub

        Public Sub Close()
            If SqliteConnection IsNot Nothing Then
                SqliteConnection.Close()
                SqliteConnection = Nothing
            End If
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Inherits Common.DbDataAdapter

        Public Sub New(ByVal strSelect As String, ByVal myConnection As OleDbConnection)
            SelectCommand = New SqliteCommand(strSelect, myConnection.SqliteConnection)
        End Sub
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Using myCommand As New SqliteCommand(CommandText, Connection.SqliteConnection)
                ' Jet binds ? markers by position; unnamed SQLite parameters are bound the same way.
                For Each objValue As Object In Parameters
                    myCommand.Parameters.Add(New SqliteParameter With {.Value = objValue})
                Next
                Return myCommand.ExecuteNonQuery()
            End Using
        End Function
    End Class

    ''' <summary>
    ''' The values of an OleDbCommand's parameters, in the order they were added.
    ''' </summary>
    Public Class OleDbParameterCollection
        Inherits Collections.Generic.List(Of Object)

        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            Add(objValue)
        End Sub
    End Class
End Namespace
