Public Class StartTests
    ''' <summary>Job 1: a first start creates db.sdf with its default rows; a later start opens it and keeps what was saved.</summary>
    <Fact>
    Public Sub FirstStartCreatesTheDatabaseAndALaterStartKeepsTheSettings()
        Ui.Run(Sub()
                   NewProgramFolder()
                   Assert.True(CreateLocalDatabase())
                   Assert.True(File.Exists(sLocalDB))
                   Assert.Equal("1.15", GetSetting("glb_Versiyon"))
                   Assert.True(SaveSetting("DBServer", "127.0.0.1,1433"))
                   dbConnCE.Close()

                   dbConnCE = ConnectSQLCe(sLocalDB)
                   Assert.Equal(ConnectionState.Open, dbConnCE.State)
                   Assert.Equal("127.0.0.1,1433", GetSetting("DBServer"))
                   Assert.Equal("yok", GetSetting("glb_YokBoyle", "yok"))
                   Assert.Empty(Messages)
               End Sub)
    End Sub
End Class
