''' <summary>Job 8: the program upgrade (modLisans.UpgradeKontrol) against the web stand-in (stubs/WebServer).</summary>
Public Class UpgradeTests
    Private Const UpdatePath As String = "/updates/MobileUpdates/"

    ''' <summary>Starts the stand-in on a free loopback port serving www; the update addresses point at it as Main
    ''' points them (the first address, named by the code, goes to a closed loopback port instead).</summary>
    Private Shared Function StartWeb(www As String) As Process
        Dim port = FreePort()
        Dim p = StartWebStandIn(www, port)
        p.StandardOutput.BaseStream.CopyToAsync(Stream.Null)
        glb_sUpgradeUrl = "127.0.0.1:" & port
        sUpgradeURL = "http://127.0.0.1:1" & UpdatePath & "update_information2005.xml"
        sUpgradeURLAlternatif = "http://" & glb_sUpgradeUrl & UpdatePath & "update_information2005.xml"
        Return p
    End Function

    ''' <summary>A program folder holding the running program (PrilaLio.exe), and a web folder with a newer one.</summary>
    Private Shared Function Prepare() As String
        Dim www = Path.Combine(NewProgramFolder(), "www")
        Directory.CreateDirectory(www & UpdatePath)
        sUpgradeEXEAdi = sProgramPath & "PrilaLio"
        sUpgradeDosya = sProgramPath & "Upgrade.xml"
        File.WriteAllText(sUpgradeEXEAdi & ".exe", "old program")
        File.WriteAllText(www & UpdatePath & "PrilaLio.exe", "new program")
        Return www
    End Function

    Private Shared Sub Offer(www As String, version As String)
        File.WriteAllText(www & UpdatePath & "update_information2005.xml",
            "<Programs><Program><Program_ismi>PrilaLio</Program_ismi><Versiyon>" & version & "</Versiyon><Kaynak>http://" &
            glb_sUpgradeUrl & UpdatePath & "PrilaLio.exe</Kaynak></Program></Programs>")
    End Sub

    <Fact>
    Public Sub UpgradeFetchesTheNewerProgramFromTheUpdateServerAndSwapsItIn()
        Ui.Run(Sub()
                   Dim www = Prepare()
                   Dim web = StartWeb(www)
                   Try
                       Offer(www, "01.02.25-2005")
                       Answers.Enqueue(DialogResult.Yes)
                       Assert.True(UpgradeKontrol())
                       Assert.Equal("new program", File.ReadAllText(sUpgradeEXEAdi & ".exe"))
                       Assert.Equal("old program", File.ReadAllText(sUpgradeEXEAdi & ".DEL"))
                       Assert.False(File.Exists(sUpgradeEXEAdi & ".NEW"))
                       Assert.False(File.Exists(sUpgradeDosya))
                       Assert.Equal(2, Messages.Count)
                       Assert.StartsWith("Programın versiyonu yükseltildi", Messages(1))
                   Finally
                       web.Kill() : web.WaitForExit()
                   End Try
               End Sub)
    End Sub

    ''' <summary>No newer version on the server: nothing is asked and the program stays; a program the server names
    ''' but does not have is reported and leaves the program in place too.</summary>
    <Fact>
    Public Sub UpgradeLeavesTheProgramWhenThereIsNothingNewerOrItCannotBeFetched()
        Ui.Run(Sub()
                   Dim www = Prepare()
                   Dim web = StartWeb(www)
                   Try
                       Offer(www, sProgVersiyon)
                       Assert.False(UpgradeKontrol())
                       Assert.Empty(Messages)

                       Offer(www, "01.02.25-2005")
                       File.Delete(www & UpdatePath & "PrilaLio.exe")
                       Answers.Enqueue(DialogResult.Yes)
                       Assert.False(UpgradeKontrol())
                       Assert.Equal("Program çekilemedi", Messages(1))
                       Assert.Equal("old program", File.ReadAllText(sUpgradeEXEAdi & ".exe"))
                       Assert.False(File.Exists(sUpgradeEXEAdi & ".NEW"))
                   Finally
                       web.Kill() : web.WaitForExit()
                   End Try
               End Sub)
    End Sub
End Class
