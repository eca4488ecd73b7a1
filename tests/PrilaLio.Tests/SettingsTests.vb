Public Class SettingsTests
    ''' <summary>Job 1: saved settings reach their globals through LoadSettings (SetProperty), a renamed key
    ''' (DBDatabase → sDatabase) among them; a key no global holds (read only through GetSetting) is skipped.</summary>
    <Fact>
    Public Sub LoadSettingsPutsEachSavedValueIntoItsGlobal()
        Ui.Run(Sub()
                   NewProgramFolder()
                   Assert.True(CreateLocalDatabase())
                   Assert.True(SaveSetting("chkPrintDelay", "1"))
                   Assert.True(SaveSetting("DBDatabase", "ERPDB"))
                   Assert.True(SaveSetting("DBServerName2", "127.0.0.1"))
                   Assert.True(SaveSetting("bDisIP", "1"))
                   Assert.True(SaveSetting("glb_nCalismaYili", "2019"))
                   Assert.True(SaveSetting("glb_Versiyon", "1.47"))
                   sDatabase = "" : DBServerName2 = "" : bDisIP = 0 : glb_nCalismaYili = 0 : glb_Versiyon = "1.0" : sServer = ""

                   Assert.True(LoadSettings())
                   Assert.Equal("ERPDB", sDatabase)
                   Assert.Equal("127.0.0.1", sServer)
                   Assert.Equal(2019, glb_nCalismaYili)
                   Assert.Equal("1.47", glb_Versiyon)
                   Assert.Empty(Messages)
               End Sub)
    End Sub
End Class
