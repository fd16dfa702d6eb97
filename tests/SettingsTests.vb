Imports AlvaTec

Public Class SettingsTests
    Shared ReadOnly mdb As New ClsMDBConn

    Shared Function Settings() As String()
        ' Reads the settings row back as strings, in the same order that updateClientData takes
        ' its arguments, so each assertion compares a whole row.
        Return UI(Function() CType(mdb.getClientData(), String()))
    End Function

    ''' <summary>Puts back the shipped settings row, and the client's server address and port.</summary>
    Shared Sub RestoreShippedSettings()
        UI(Sub()
               ' These are exactly the values that the round trip's first assertion expects, so
               ' each run starts from the same row and the start test finds the panel at 232, 256.
               mdb.updateClientData("override", "localhost", "8000", 232, 256, 0, 0, 0)
               getServerIPandPortNo()
           End Sub)
    End Sub

    <Fact>
    Public Sub SettingsRowRoundTrip()
        Form()
        Try
            Assert.Equal({"override", "localhost", "8000", "232", "256", "0", "False", "False"}, Settings())
            Assert.True(UI(Function() mdb.updateClientData("newpass", "server1", "9000", 10, 20, 1, 1, 0)))
            ' The last two arguments, 1 and 0, come back as "True" and "False", while the one
            ' before them stays numeric.
            Assert.Equal({"newpass", "server1", "9000", "10", "20", "1", "True", "False"}, Settings())
            Assert.True(UI(Function() mdb.updateServerName("server2")))
            Assert.Equal({"newpass", "server2", "9000", "10", "20", "1", "True", "False"}, Settings())
            Assert.True(UI(Function() mdb.ChangeClientOverridePSWD("Secret")))
            Assert.Equal("Secret", Settings()(0))
            Assert.True(UI(Function() mdb.Logintempadmin("Secret")))
            ' The password check ignores case: "sECRET" passes, but an extra character fails.
            Assert.True(UI(Function() mdb.Logintempadmin("sECRET")))
            Assert.False(UI(Function() mdb.Logintempadmin("Secret2")))
        Finally
            RestoreShippedSettings()
        End Try
    End Sub
End Class
