' Reads and writes the single settings row (ID 1) of tblClientSettings through OleDb. Each method
' opens the connection MyOleDbConnection1 itself and closes it on every path before returning, so
' calls must not overlap while it is open. Reads fill a DataSet through the adapter held in
' MydataAdapter, and writes build an OleDbCommand with positional ? parameters. Errors are caught:
' reads show a message box and fall back to False or "-1" values, while writes return False
' without a message.
Imports System.Data.OleDb
Imports System.Drawing.Bitmap


Public Class ClsMDBConn
    ''' <summary>
    ''' Both the stored password and the input pass through UCase, so the match ignores letter case.
    ''' A missing row, a mismatch or any error yields False.
    ''' </summary>
    Public Function Logintempadmin(ByVal str_Pswd As String) As Boolean
        Dim MydataTable As New DataTable
        Try
            Dim sqltext As String
            sqltext = "Select Pswd from tblClientSettings where ID = 1"

            MyOleDbConnection1.Open()
            MydataAdapter = New OleDbDataAdapter(sqltext, MyOleDbConnection1)
            Dim mydataset As New DataSet
            mydataset.Dispose()
            ' Fill returns the number of rows loaded, and that count decides between reading the
            ' real row and taking the fallback path.
            Dim intRows As Integer = MydataAdapter.Fill(mydataset)
            MydataAdapter.Dispose()


            MydataTable = mydataset.Tables(0)
            If intRows > 0 Then
                If UCase(MydataTable.Rows(0)(0)) = UCase(str_Pswd) Then
                    MyOleDbConnection1.Close()
                    Logintempadmin = True
                    MydataAdapter.Dispose()
                    Exit Function
                End If
            End If

            MyOleDbConnection1.Close()
            Logintempadmin = False
            MydataAdapter.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
            MyOleDbConnection1.Close()
            Logintempadmin = False
            MydataAdapter.Dispose()
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns eight strings in the column order Pswd, ServerName, PortNo, X, Y, CloseApps,
    ''' Disabledisclaimer, Disablepicture. When the row is missing or the read fails, every element
    ''' is "-1", which callers can test for.
    ''' </summary>
    Public Function getClientData() As Array
        Dim MydataTable As New DataTable
        Dim ResultArr(7) As String
        Try
            Dim sqltext As String
            sqltext = "Select Pswd,ServerName,PortNo,X,Y,CloseApps,Disabledisclaimer,Disablepicture from tblClientSettings where ID = 1"

            MyOleDbConnection1.Open()
            MydataAdapter = New OleDbDataAdapter(sqltext, MyOleDbConnection1)
            Dim mydataset As New DataSet
            mydataset.Dispose()
            Dim intRows As Integer = MydataAdapter.Fill(mydataset)
            MydataAdapter.Dispose()


            MydataTable = mydataset.Tables(0)
            If intRows > 0 Then
                ResultArr(0) = Format(MydataTable.Rows(0)(0), "")
                ResultArr(1) = CStr(MydataTable.Rows(0)(1))
                ResultArr(2) = CStr(MydataTable.Rows(0)(2))
                ResultArr(3) = CStr(MydataTable.Rows(0)(3))
                ResultArr(4) = CStr(MydataTable.Rows(0)(4))
                ' CloseApps is normalised so that index 5 holds only "1" or "0", whatever other
                ' value is stored.
                If MydataTable.Rows(0)(5) = "1" Then
                    ResultArr(5) = "1"
                Else
                    ResultArr(5) = "0"
                End If
                ResultArr(6) = CStr(MydataTable.Rows(0)(6))
                ResultArr(7) = CStr(MydataTable.Rows(0)(7))
                MyOleDbConnection1.Close()
                getClientData = ResultArr
                MydataAdapter.Dispose()
                Exit Function
            End If


            ResultArr(0) = "-1"
            ResultArr(1) = "-1"
            ResultArr(2) = "-1"
            ResultArr(3) = "-1"
            ResultArr(4) = "-1"
            ResultArr(5) = "-1"
            ResultArr(6) = "-1"
            ResultArr(7) = "-1"

            MyOleDbConnection1.Close()
            getClientData = ResultArr
            MydataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ResultArr(0) = "-1"
            ResultArr(1) = "-1"
            ResultArr(2) = "-1"
            ResultArr(3) = "-1"
            ResultArr(4) = "-1"
            ResultArr(5) = "-1"
            ResultArr(6) = "-1"
            ResultArr(7) = "-1"

            MyOleDbConnection1.Close()
            getClientData = ResultArr
            MydataAdapter.Dispose()
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The three string values are bound as parameters, while the five integers are concatenated
    ''' directly into the SQL text.
    ''' </summary>
    Public Function updateClientData(ByVal Str_PSWD As String, ByVal str_ServerName As String, ByVal int_PortNo As String, ByVal int_X As Integer, ByVal int_Y As Integer, ByVal int_CloseApps As Integer, int_disabledisclaimer As Integer, int_Disablepicture As Integer) As Boolean
        Dim MyOleDbCom1 As New OleDb.OleDbCommand
        Try
            Dim strInsert As String = "Update tblClientSettings set PSWD = ?, ServerName = ?, PortNo = ?, X = " & int_X & ", Y = " & int_Y & ", CloseApps = " & int_CloseApps & ", Disabledisclaimer = " & int_disabledisclaimer & ", Disablepicture = " & int_Disablepicture & " where ID = 1"
            MyOleDbConnection1.Open()
            MyOleDbCom1.CommandText = strInsert
            ' OleDb binds ? placeholders by position, not by name, so these calls must stay in the
            ' same order as PSWD, ServerName and PortNo in the statement. A Nothing argument is
            ' stored as an empty string.
            MyOleDbCom1.Parameters.AddWithValue("?", If(Str_PSWD, ""))
            MyOleDbCom1.Parameters.AddWithValue("?", If(str_ServerName, ""))
            MyOleDbCom1.Parameters.AddWithValue("?", If(int_PortNo, ""))
            MyOleDbCom1.Connection = MyOleDbConnection1
            MyOleDbCom1.ExecuteNonQuery()
            MyOleDbConnection1.Close()
            updateClientData = True
        Catch ex As Exception
            MyOleDbConnection1.Close()
            updateClientData = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces only the ServerName column of the settings row, using the same open, bind, execute
    ''' and close steps as updateClientData.
    ''' </summary>
    Public Function updateServerName(ByVal str_ServerName As String) As Boolean
        Dim MyOleDbCom1 As New OleDb.OleDbCommand
        Try
            Dim strInsert As String = "Update tblClientSettings set ServerName = ? where ID = 1"
            MyOleDbConnection1.Open()
            MyOleDbCom1.CommandText = strInsert
            MyOleDbCom1.Parameters.AddWithValue("?", If(str_ServerName, ""))
            MyOleDbCom1.Connection = MyOleDbConnection1
            MyOleDbCom1.ExecuteNonQuery()
            MyOleDbConnection1.Close()
            updateServerName = True
        Catch ex As Exception
            MyOleDbConnection1.Close()
            updateServerName = False
        End Try
    End Function

    ''' <summary>
    ''' Changes only the stored password that Logintempadmin checks against, and a Nothing argument
    ''' stores an empty string.
    ''' </summary>
    Public Function ChangeClientOverridePSWD(ByVal Str_PSWD As String) As Boolean
        Dim MyOleDbCom1 As New OleDb.OleDbCommand
        Try
            Dim strInsert As String = "Update tblClientSettings set PSWD = ? where ID = 1"
            MyOleDbConnection1.Open()
            MyOleDbCom1.CommandText = strInsert
            MyOleDbCom1.Parameters.AddWithValue("?", If(Str_PSWD, ""))
            MyOleDbCom1.Connection = MyOleDbConnection1
            MyOleDbCom1.ExecuteNonQuery()
            MyOleDbConnection1.Close()
            ChangeClientOverridePSWD = True
        Catch ex As Exception
            MyOleDbConnection1.Close()
            ChangeClientOverridePSWD = False
        End Try
    End Function


End Class
