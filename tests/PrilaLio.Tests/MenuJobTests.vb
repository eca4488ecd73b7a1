''' <summary>Jobs 2–6 and 8–11 run from the main menu and the register form as a user runs them: each step acts on the
''' form it names once that form is the topmost dialog.</summary>
Public Class MenuJobTests
    ''' <summary>Opens the main menu as Main does after the start checks and runs the queued steps; the last one leaves
    ''' with İş Sonu, answering the exit question with Yes.</summary>
    Private Shared Sub RunMenu()
        Go("frmMainMenu", Sub(f)
                              Answers.Enqueue(DialogResult.Yes)
                              Tap(CType(f, frmMainMenu).btnIsSonu)
                          End Sub)
        Play(New frmMainMenu, Sub(m) m.FormShow())
    End Sub

    ''' <summary>The web stand-in on a free loopback port serving www, with the register information naming it as the
    ''' licence server; the program's register address points at it.</summary>
    Private Shared Function StartWeb() As Process
        Dim www = Path.Combine(sProgramPath, "www")
        Dim port = FreePort()
        Dim host = "http://127.0.0.1:" & port
        Directory.CreateDirectory(Path.Combine(www, "register"))
        File.WriteAllText(Path.Combine(www, "register", "register_information.xml"), "<Programs><Program><Program_ismi>PrilaLio</Program_ismi>" &
            "<Register_Url>" & host & "/register/register.aspx</Register_Url><Alternatif_Register_Url>" & host & "/register/register.aspx</Alternatif_Register_Url>" &
            "<VersionUpdate_Url>" & host & "/register/versionupdate.aspx</VersionUpdate_Url><Alternatif_VersionUpdate_Url>" & host &
            "/register/versionupdate.aspx</Alternatif_VersionUpdate_Url></Program></Programs>")
        Dim p = StartWebStandIn(www, port)
        sRegisterInformation = host & "/register/register_information.xml"
        Return p
    End Function

    ''' <summary>Runs body on the handheld as activation needs it: its folders, a storage folder (device ID) and \windows
    ''' (regu.xml), made when missing and removed after, and the licence server (the web stand-in) started, ended after.</summary>
    Private Shared Sub WithLicenceServer(body As Action)
        Dim made As New List(Of String)
        For Each d In {"/Storage", "/windows"}
            If Not Directory.Exists(d) Then Directory.CreateDirectory(d) : made.Add(d)
        Next
        Dim web = StartWeb()
        Try
            body()
        Finally
            web.Kill() : web.WaitForExit()
            For Each d In made
                Directory.Delete(d, True)
            Next
        End Try
    End Sub

    ''' <summary>Job 2: an unlicensed copy (no register.dat) gets the register form at start; the agreement is accepted,
    ''' the activation asks the licence server, which refuses; after Kapat the check answers False as Main sees it, the
    ''' copy stays unlicensed and the menu shows no demo label.</summary>
    <Fact>
    Public Sub UnlicensedStartShowsTheRegisterFormAndTheActivationIsRefused()
        Ui.Run(Sub()
                   StartProgram()
                   WithLicenceServer(Sub()
                                         Dim answer = "", demoShown = True
                                         Go("frmRegister", Sub(f)
                                                               Dim r = CType(f, frmRegister)
                                                               Tap(r.cmdAccept)
                                                               Tap(r.cmdRegister)
                                                               answer = r.txtMSG.Text
                                                               Tap(r.cmdKapat)
                                                           End Sub)
                                         Assert.False(DemoCounter(True, True))
                                         Assert.Equal("Kayıt reddedildi: bu sunucu lisans vermez.", answer)
                                         Assert.False(File.Exists(sProgramPath & "register.dat"))
                                         Assert.False(glb_bDemo)
                                         Assert.Equal("1", modDatabase.GetSetting("glb_AcceptLicense", ""))
                                         Go("frmMainMenu", Sub(f) demoShown = CType(f, frmMainMenu).lblDemo.Visible)
                                         RunMenu()
                                         Assert.False(demoShown)
                                     End Sub)
               End Sub)
    End Sub

    ''' <summary>Job 8 from the register form: Program Versiyonu Yükselt first asks the licence server for leave, which
    ''' refuses; the refusal is shown and the program is not touched.</summary>
    <Fact>
    Public Sub UpgradeFromTheRegisterFormIsRefusedByTheLicenceServer()
        Ui.Run(Sub()
                   StartProgram()
                   sUpgradeEXEAdi = sProgramPath & "PrilaLio" : sUpgradeDosya = sProgramPath & "Upgrade.xml"
                   File.WriteAllText(sUpgradeEXEAdi & ".exe", "program")
                   WithLicenceServer(Sub()
                                         Go("frmRegister", Sub(f)
                                                               Tap(CType(f, frmRegister).cmdProgramUpgrade)
                                                               f.Close()
                                                           End Sub)
                                         With New frmRegister
                                             .FormShow()
                                             .Dispose()
                                         End With
                                         Assert.Equal({"Kayıt reddedildi: bu sunucu lisans vermez."}, Messages)
                                         Assert.Equal("program", File.ReadAllText(sUpgradeEXEAdi & ".exe"))
                                         Assert.False(File.Exists(sUpgradeDosya))
                                     End Sub)
               End Sub)
    End Sub

    ''' <summary>Job 3: Hakkında → Export writes the settings to PrilaLio.XML in the program folder; a setting changed
    ''' afterwards comes back with Import (stored and in its global).</summary>
    <Fact>
    Public Sub SettingsExportedFromTheRegisterFormComeBackOnImport()
        Ui.Run(Sub()
                   StartProgram()
                   sProgramFullPath = sProgramPath & "PrilaLio"
                   modDatabase.SaveSetting("DBServerName", "sunucu1")
                   Go("frmMainMenu", Sub(f) Tap(CType(f, frmMainMenu).btnProgramHakkinda))
                   Go("frmRegister", Sub(f)
                                         Tap(CType(f, frmRegister).cmdExport)
                                         modDatabase.SaveSetting("DBServerName", "sunucu2")
                                         Tap(CType(f, frmRegister).cmdImport)
                                         f.Close()
                                     End Sub)
                   Go("frmRegister", Sub(f) f.Close()) ' the licence check after Hakkında shows it again
                   RunMenu()
                   Assert.True(File.Exists(sProgramPath & "PrilaLio.XML"))
                   Assert.Equal("sunucu1", modDatabase.GetSetting("DBServerName", ""))
                   Assert.Equal("sunucu1", DBServerName)
                   Assert.Contains("Export işlemi tamamlandı !", Messages)
                   Assert.Contains("Import işlemi tamamlandı !", Messages)
               End Sub)
    End Sub

    ''' <summary>Job 4: behind its password Ayarlar saves the server connection; after a restart (the local
    ''' database opened again and the settings loaded as Main loads them) Ayarlar holds what was saved and the menu shows
    ''' the stored DB version. PRN TEST prints the test page to the COM port typed there (COM1), not the saved one (COM4).</summary>
    <Fact>
    Public Sub SettingsSavedInAyarlarAreThereAfterARestart()
        Ui.Run(Sub()
                   Dim dir = StartProgram()
                   modDatabase.SaveSetting("AyarlarGirisParolasi", "gizli")
                   LoadSettings()
                   Environment.SetEnvironmentVariable("PRILA_DEVICE_OUT", Path.Combine(dir, "device-out"))
                   Go("frmMainMenu", Sub(f) Tap(CType(f, frmMainMenu).btnAyarlar))
                   Go("frmSifre", Sub(f)
                                      CType(f, frmSifre).txtPassword.Text = "gizli"
                                      Tap(CType(f, frmSifre).cmdDevam)
                                  End Sub)
                   Go("frmAyarlar", Sub(f)
                                        Dim a = CType(f, frmAyarlar)
                                        a.txtServer.Text = "127.0.0.1" : a.txtDatabase.Text = "ERPDB" : a.txtPort.Text = "14330"
                                        a.txtDBUserName.Text = "sa" : a.cboCOMPORT.Text = "COM1"
                                        Tap(a.cmdPRNTest)
                                    End Sub)
                   Go("frmPrintPreview", Sub(f)
                                             Tap(CType(f, frmPrintPreview).btnPrint)
                                             f.Close()
                                         End Sub)
                   Go("frmAyarlar", Sub(f) Tap(CType(f, frmAyarlar).btnKaydet))
                   Try
                       RunMenu()
                   Finally
                       Environment.SetEnvironmentVariable("PRILA_DEVICE_OUT", Nothing)
                   End Try
                   Assert.StartsWith("-----  PROBAR PRINTER TEST PAGE", File.ReadAllText(Path.Combine(dir, "device-out", "COM1.txt")))

                   dbConnCE.Close()
                   sServer = "" : sDatabase = "" : nDBPortNo = 0 : glb_Versiyon = "1.0"
                   dbConnCE = ConnectSQLCe(sLocalDB)
                   Assert.True(LoadSettings())
                   Dim version = "", shown As String() = Nothing
                   Go("frmMainMenu", Sub(f)
                                         version = CType(f, frmMainMenu).lblVersion.Text
                                         Tap(CType(f, frmMainMenu).btnAyarlar)
                                     End Sub)
                   Go("frmSifre", Sub(f)
                                      CType(f, frmSifre).txtPassword.Text = "gizli"
                                      Tap(CType(f, frmSifre).cmdDevam)
                                  End Sub)
                   Go("frmAyarlar", Sub(f)
                                        Dim a = CType(f, frmAyarlar)
                                        shown = {a.txtServer.Text, a.txtDatabase.Text, a.txtPort.Text, a.txtDBUserName.Text}
                                        f.Close()
                                    End Sub)
                   RunMenu()
                   Assert.Equal("P.Ver:01.02.24-2005/DB Ver:1.47", version)
                   Assert.Equal({"127.0.0.1", "ERPDB", "14330", "sa"}, shown)
                   Assert.Equal("127.0.0.1", sServer)
                   Assert.Equal({"Programdan çıkmak istiyor musunuz?", "Programdan çıkmak istiyor musunuz?"}, Messages)
               End Sub)
    End Sub

    ''' <summary>The local tables a download brings (DocumentTests' data, with the sales invoice type and depot 01), and
    ''' the entry to Yerel Ayarlar that Ayarlar grants.</summary>
    Private Shared Sub StartWithDocumentTypes()
        DocumentTests.StartWithData()
        modDatabase.SaveSetting("kisit_YerelAyarlarGiris", "1")
        LoadSettings()
    End Sub

    ''' <summary>Job 5: in Yerel Ayarlar shortcut 1 is set to the sales invoice type (Fatura, then the type) and saved; the
    ''' menu's shortcut 1 then opens a new document of that type.</summary>
    <Fact>
    Public Sub ShortcutAssignedInYerelAyarlarOpensItsDocumentType()
        Ui.Run(Sub()
                   StartWithDocumentTypes()
                   Dim caption = "", opened = ""
                   Go("frmMainMenu", Sub(f) Tap(CType(f, frmMainMenu).btnYerelAyarlar))
                   Go("frmYerelAyarlar", Sub(f) Tap(CType(f, frmYerelAyarlar).cmdShortcut1))
                   Go("frmShortcutSelect", Sub(f) Tap(CType(f, frmShortcutSelect).cmdFatura))
                   Go("frmFisTipSelect", Sub(f)
                                             Dim t = CType(f, frmFisTipSelect)
                                             t.lwList.Items(0).Focused = True
                                             Tap(t.cmdDevam)
                                         End Sub)
                   Go("frmYerelAyarlar", Sub(f)
                                             caption = CType(f, frmYerelAyarlar).txtShortcut1.Text
                                             Tap(CType(f, frmYerelAyarlar).cmdKaydet)
                                         End Sub)
                   Go("frmMainMenu", Sub(f) Tap(CType(f, frmMainMenu).cmdShortcut1))
                   Go("frmCariKartSelect", Sub(f)
                                               Dim c = CType(f, frmCariKartSelect)
                                               c.txtCariKod.Text = "C001"
                                               Tap(c.cmdBul)
                                               Tap(c.cmdSec)
                                           End Sub)
                   Go("frmFis", Sub(f)
                                    Dim d = CType(f, frmFis)
                                    opened = d.ModulNo & "/" & d.FTNO & " " & d.Text
                                    Answers.Enqueue(DialogResult.Yes)
                                    Tap(d.btnVazgec)
                                End Sub)
                   RunMenu()
                   Assert.Equal("302", modDatabase.GetSetting("ShortcutButton1", ""))
                   Assert.Equal("Satış Faturası", caption)
                   Assert.Equal("3/2 Satış Faturası", opened)
                   Assert.Equal(2, Messages.Count) ' leaving the new document, leaving the program
               End Sub)
    End Sub

    ''' <summary>Job 6: the menu's Bağlantıyı Test Et with no server name saved (a fresh start) shows the failure text
    ''' (success against the SQL stand-in: ServerTests).</summary>
    <Fact>
    Public Sub MenuConnectionTestFailsWithoutAServerName()
        Ui.Run(Sub()
                   StartProgram()
                   Dim shown = ""
                   Go("frmMainMenu", Sub(f)
                                         Tap(CType(f, frmMainMenu).btnBaglantiyiTestEt)
                                         shown = CType(f, frmMainMenu).lblWait.Text.Trim()
                                     End Sub)
                   RunMenu()
                   Assert.Equal("", sServer)
                   Assert.Equal("Bağlantı başarısız!!!", shown)
               End Sub, 120)
    End Sub

    ''' <summary>Job 9: the menu's shortcut buttons run what Yerel Ayarlar stored: 903 opens the stock query; a button
    ''' with nothing stored does nothing.</summary>
    <Fact>
    Public Sub MenuShortcutOpensTheStockQuery()
        Ui.Run(Sub()
                   StartWithDocumentTypes()
                   modDatabase.SaveSetting("ShortcutButton1", "903")
                   Dim opened = 0
                   Go("frmMainMenu", Sub(f)
                                         Tap(CType(f, frmMainMenu).cmdShortcut2)
                                         Tap(CType(f, frmMainMenu).cmdShortcut1)
                                     End Sub)
                   Go("frmStokSorgu", Sub(f)
                                          opened += 1
                                          f.Close()
                                      End Sub)
                   RunMenu()
                   Assert.Equal(1, opened)
                   Assert.Equal({"Programdan çıkmak istiyor musunuz?"}, Messages)
               End Sub)
    End Sub

    ''' <summary>Job 10: on the Kısayollar screen "1-Gönder" (901) sends what waits on the handheld to the server (a new
    ''' account card) and "2-Temizle" (902) removes the documents already sent.</summary>
    <Fact>
    Public Sub KisayollarSendsAllAndClearsAll()
        Ui.Run(Sub()
                   StartWithDocumentTypes()
                   modDatabase.SaveSetting("ShortcutButton1", "901") : modDatabase.SaveSetting("ShortcutButton2", "902")
                   Sql("INSERT INTO tbCARKART (CARKOD,CARUNVAN,CARCALFLAG,bTransfer) VALUES ('Y001','El terminali',1,2)")
                   Sql("INSERT INTO tbFATFIS (FATFISREFNO,FATFISCARKOD,bTransfer) VALUES (7,'C001',1)")
                   Dim captions = ""
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       Go("frmMainMenu", Sub(f) Tap(CType(f, frmMainMenu).btnKisayollar))
                       Go("frmKisayollar", Sub(f)
                                               Dim k = CType(f, frmKisayollar)
                                               captions = k.btnShortcut1.Caption & " " & k.btnShortcut2.Caption
                                               Tap(k.btnShortcut1)
                                               Tap(k.btnShortcut2)
                                               Tap(k.btnAnaMenu)
                                           End Sub)
                       RunMenu()
                       Assert.Equal("", srv.Errors)
                       Assert.Equal("El terminali", srv.Exec("SELECT CARUNVAN FROM CARKART WHERE CARKOD = 'Y001'"))
                   End Using
                   Assert.Equal("1-Gönder 2-Temizle", captions)
                   Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM tbCARKART WHERE bTransfer <> 0")))
                   Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM tbFATFIS")))
                   Assert.Equal({"Programdan çıkmak istiyor musunuz?"}, Messages)
               End Sub, 120)
    End Sub

    ''' <summary>Job 11: İnt. Aç asks the register address (the web stand-in logs the request); İş Sonu asks first, and
    ''' No keeps the menu open.</summary>
    <Fact>
    Public Sub InternetCheckReachesTheServerAndExitAsksFirst()
        Ui.Run(Sub()
                   StartProgram()
                   Dim web = StartWeb()
                   Try
                       Go("frmMainMenu", Sub(f) Tap(CType(f, frmMainMenu).btnInternetAc))
                       Go("frmMainMenu", Sub(f)
                                             Answers.Enqueue(DialogResult.No)
                                             Tap(CType(f, frmMainMenu).btnIsSonu)
                                         End Sub)
                       RunMenu()
                       Dim asked = web.StandardOutput.ReadLineAsync()
                       Assert.True(asked.Wait(10000))
                       Assert.StartsWith("GET /register/register_information.xml", asked.Result)
                       Assert.Equal({"Programdan çıkmak istiyor musunuz?", "Programdan çıkmak istiyor musunuz?"}, Messages)
                   Finally
                       web.Kill() : web.WaitForExit()
                   End Try
               End Sub)
    End Sub
End Class
