''' <summary>Job 7: Güncelle (frmGuncelle) against the SQL Server stand-in, opened as the main menu opens it after the
''' licence check.</summary>
Public Class GuncelleTests
    ''' <summary>Rows of the ERP's card, stock, price, depot, master and template tables, put in through the stand-in.</summary>
    Friend Shared Sub PutServerRows(srv As ServerStandIn)
        srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI, STKBIRIM, STKCALFLAG) VALUES ('S1', 'Stok Bir', 'AD', 1);" &
                 "INSERT INTO STKBARKOD (STKBARKOD, STKBARSTKKOD, STKBARKATSAYI) VALUES ('8690001', 'S1', 1);" &
                 "INSERT INTO STKFIYAT (STKFIYSTKKOD, STKFIYNO, STKFIYTUTAR) VALUES ('S1', 1, 12.5);" &
                 "INSERT INTO CARKART (CARKOD, CARUNVAN, CARCALFLAG) VALUES ('C1', 'Cari Bir', 1);" &
                 "INSERT INTO DEPO (DEPKOD, DEPADI) VALUES ('01', 'Merkez');" &
                 "INSERT INTO ZENDARIA_MASTER..KDVKISIM (KDVKISNO, KDVKISORAN) VALUES (1, 18);" &
                 "INSERT INTO ZENDARIA_MASTER..DOVTUR (DOVTURKOD, DOVTURADI) VALUES ('USD', 'Dolar');" &
                 "INSERT INTO ZENDARIA_MASTER..DOVHAR (DOVHARKOD, DOVHARTUR, DOVHARTUT, DOVHARTAR) VALUES ('USD', 'S', 30.5, '2025-01-02');" &
                 "INSERT INTO ZENDARIA_MASTER..DOVHAR (DOVHARKOD, DOVHARTUR, DOVHARTUT, DOVHARTAR) VALUES ('USD', 'S', 31.5, '2025-01-03')")
    End Sub

    ''' <summary>txtState after the last click.</summary>
    Friend Shared State As String

    ''' <summary>Opens Güncelle as the main menu does and clicks one of its buttons; during(form, state line) runs
    ''' whenever the progress text changes.</summary>
    Friend Shared Sub ClickInGuncelle(click As Func(Of frmGuncelle, Button), Optional showTumKart As Boolean = True,
                                      Optional during As Action(Of frmGuncelle, String) = Nothing)
        Dim clicked = False
        FormHandler = Function(f)
                          Dim g = TryCast(f, frmGuncelle)
                          If g IsNot Nothing AndAlso Not clicked Then
                              clicked = True ' clicked after this tick, so the boxes it shows are answered
                              If during IsNot Nothing Then AddHandler g.txtState.TextChanged, Sub() during(g, g.txtState.Lines(0))
                              g.BeginInvoke(Sub()
                                                click(g).PerformClick()
                                                State = g.txtState.Text
                                                g.Close()
                                            End Sub)
                          End If
                          Return True
                      End Function
        With New frmGuncelle
            .FormShow(showTumKart)
            .Dispose()
        End With
        Assert.True(clicked)
    End Sub

    ''' <summary>Tümünü İndir, stopped with DURDUR as the progress reaches the step of the given table.</summary>
    Private Shared Sub StopFullDownloadAt(table As String)
        ClickInGuncelle(Function(g) g.btnTumunuIndir, True,
                        Sub(g, line)
                            If line.StartsWith(table) Then g.btnDURDUR.PerformClick()
                        End Sub)
    End Sub

    ''' <summary>Tümünü İndir again after a stop, answering Yes to resuming where it stopped.</summary>
    Private Shared Sub ResumeFullDownload()
        Answers.Enqueue(DialogResult.Yes)
        ClickInGuncelle(Function(g) g.btnTumunuIndir)
    End Sub

    Private Shared Function LocalCount(sql As String) As Integer
        Using c As New SqlServerCe.SqlCeCommand With {.Connection = dbConnCE, .CommandText = sql}
            Return CInt(c.ExecuteScalar())
        End Using
    End Function

    ''' <summary>The menu's Güncelle stays behind the licence check: without a licence the register form comes up
    ''' instead, and closing it opens no download.</summary>
    <Fact>
    Public Sub MenuGuncelleAsksForTheLicenceFirst()
        Ui.Run(Sub()
                   StartProgram()
                   Dim seen As New List(Of String), posted = False
                   FormHandler = Function(f)
                                     If seen.LastOrDefault() <> f.GetType().Name Then seen.Add(f.GetType().Name)
                                     If TypeOf f Is frmRegister Then
                                         f.Close()
                                     ElseIf TypeOf f Is frmGuncelle Then
                                         f.Close()
                                     ElseIf TypeOf f Is frmMainMenu AndAlso Not posted Then
                                         posted = True
                                         Dim m = CType(f, frmMainMenu)
                                         m.BeginInvoke(Sub()
                                                           ServerTests.PressMenuButton(m.btnGuncelle)
                                                           Answers.Enqueue(DialogResult.Yes) ' Programdan çıkmak istiyor musunuz?
                                                           m.Close()
                                                       End Sub)
                                     End If
                                     Return True
                                 End Function
                   With New frmMainMenu
                       .FormShow()
                       .Dispose()
                   End With
                   Assert.Equal({"frmMainMenu", "frmRegister", "frmMainMenu"}, seen)
               End Sub)
    End Sub

    ''' <summary>Tümünü İndir: the change tracking is set up on the server, the card, stock, barcode, price, depot and
    ''' master tables, the latest exchange rate and the print template come down.</summary>
    <Fact>
    Public Sub FullDownloadFillsTheLocalCardStockPriceDepotAndTemplateTables()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       ' the server's template table, as the first download creates it, holding a template
                       srv.Exec("CREATE TABLE tbPrb_MobileReport (nPrb_MobileReportID INT IDENTITY(1,1) PRIMARY KEY, bDeleted INT DEFAULT 0," &
                                " dteEditDate DATETIME DEFAULT 0, sName NVARCHAR(100) DEFAULT '', sDesc NVARCHAR(200) DEFAULT '', sData IMAGE);" &
                                "INSERT INTO tbPrb_MobileReport (sName, sData, dteEditDate) VALUES ('FATURA1', @p0, '2025-01-01')",
                                Text.Encoding.Unicode.GetBytes("<rapor/>"))
                       ' the template picked in Ayarlar (as frmPrintDesigners stores it)
                       Assert.True(Create_tbPrintDesigns(False))
                       Using c As New SqlServerCe.SqlCeCommand With {.Connection = dbConnCE, .CommandText =
                           "INSERT INTO tbPrintDesigns (prn_lastup_date,prn_dizayn_adi,prn_ana_evrak_turu) VALUES ('1900-01-01','FATURA1',1)"}
                           Assert.Equal(1, c.ExecuteNonQuery())
                       End Using
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                       Assert.Equal("", String.Join(" | ", Messages))
                       Assert.Equal("", srv.Errors)
                       Assert.Contains("Güncelleme işlemi tamamlandı", State)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbCARKART WHERE CARKOD = 'C1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKBARKOD WHERE STKBARKOD = '8690001' AND STKBARSTKKOD = 'S1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKFIYAT WHERE STKFIYSTKKOD = 'S1' AND STKFIYTUTAR = 12.5"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbDEPO WHERE DEPKOD = '01'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbKDVKISIM WHERE KDVKISNO = 1 AND KDVKISORAN = 18"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbDOVTUR WHERE DOVTURKOD = 'USD'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbDOVHAR"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbDOVHAR WHERE DOVHARKOD = 'USD' AND DOVHARTUT = 31.5"))
                       Assert.Equal("<rapor/>", File.ReadAllText(sProgramPath & "FATURA1.xml"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbPrintDesigns WHERE prn_dizayn_adi = 'FATURA1' AND prn_lastup_date > '2024-12-31'"))
                       Assert.Equal("", modDatabase.GetSetting("DownServerTumKart", "x"))
                       Assert.Equal(1, srv.Exec("SELECT COUNT(*) FROM tbProBAR_Variants WHERE sVariant = 'ZENDARIA_DB_CHANGE_V8'"))
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>Tümünü İndir with an order type that has no description on the server: it comes down with an empty
    ''' one and the run finishes.</summary>
    <Fact>
    Public Sub FullDownloadTakesAnOrderTypeWithoutDescription()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       srv.Exec("INSERT INTO ZENDARIA_MASTER..SIPGENFISTIP (SIPGENFTNO, SIPGENFTKOD, SIPGENFTACIKLAMA, SIPGENFTTIP) VALUES (1, 'AS', NULL, 1)")
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                       Assert.Contains("Güncelleme işlemi tamamlandı", State)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSIPGENFISTIP WHERE SIPGENFTNO = 1 AND SIPGENFTKOD = 'AS' AND SIPGENFTACIKLAMA = ''"))
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>DURDUR during the CARKART step stops the run after that step; the next run offers to resume there and
    ''' goes on from CARKART without rebuilding the stock tables.</summary>
    <Fact>
    Public Sub StoppedDownloadResumesAtTheStepWhereItStopped()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       StopFullDownloadAt("CARKART")
                       Assert.StartsWith("İşlem durduruldu", State)
                       Assert.Equal("17", modDatabase.GetSetting("DownServerTumKart", ""))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbCARKART WHERE CARKOD = 'C1'"))
                       Assert.Equal(0, LocalCount("SELECT COUNT(*) FROM tbDEPO"))

                       srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI) VALUES ('S2', 'Sonra eklenen')")
                       ResumeFullDownload()
                       Assert.Equal("Bir önceki güncelleme işlemi yarıda kesilmiş. Adım No: 17." & vbCrLf & "Kaldığı yerden devam etmek ister misiniz?",
                                    String.Join(" | ", Messages))
                       Assert.DoesNotContain("STKKART ...", State)
                       Assert.Contains("Güncelleme işlemi tamamlandı", State)
                       Assert.Equal("", modDatabase.GetSetting("DownServerTumKart", "x"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbDEPO WHERE DEPKOD = '01'"))
                       Assert.Equal(0, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S2'"))
                       Assert.Equal("", srv.Errors)
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>DURDUR during the STKKART step: the resumed run goes on in the stock card table after its last card
    ''' and brings the card added since.</summary>
    <Fact>
    Public Sub DownloadStoppedInTheStockCardStepResumesThere()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       StopFullDownloadAt("STKKART")
                       Assert.Equal("16", modDatabase.GetSetting("DownServerTumKart", ""))

                       srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI) VALUES ('S2', 'Sonra eklenen')")
                       Messages.Clear()
                       ResumeFullDownload()
                       Assert.Equal("Bir önceki güncelleme işlemi yarıda kesilmiş. Adım No: 16." & vbCrLf & "Kaldığı yerden devam etmek ister misiniz?",
                                    String.Join(" | ", Messages))
                       Assert.Contains("Güncelleme işlemi tamamlandı", State)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S2'"))
                       Assert.Equal("", srv.Errors)
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>DURDUR during the STKFIYAT step: the resumed run fetches the last stock code's prices again and keeps
    ''' one local row for each.</summary>
    <Fact>
    Public Sub DownloadStoppedInThePriceStepResumesWithoutDoublePrices()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       StopFullDownloadAt("STKFIYAT")
                       Assert.Equal("24", modDatabase.GetSetting("DownServerTumKart", ""))

                       Messages.Clear()
                       ResumeFullDownload()
                       Assert.Contains("Güncelleme işlemi tamamlandı", State)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKFIYAT WHERE STKFIYSTKKOD = 'S1' AND STKFIYTUTAR = 12.5"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKFIYAT"))
                       Assert.Equal("", srv.Errors)
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>A full run stopped before the stock card step and then resumed rebuilds the stock cards: a card added
    ''' on the server since the last full run comes down even when its code sorts below the local ones.</summary>
    <Fact>
    Public Sub FullDownloadResumedBeforeTheStockStepBringsEveryStockCard()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1'"))

                       srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI, STKCALFLAG) VALUES ('A1', 'Sonra eklenen', 1)")
                       StopFullDownloadAt("ISLEMTIP")
                       Assert.Equal("3", modDatabase.GetSetting("DownServerTumKart", ""))
                       ResumeFullDownload()
                       Assert.Contains("Güncelleme işlemi tamamlandı", State)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'A1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1'"))
                       Assert.Equal("", srv.Errors)
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>Job 7: after the trigger set-up of a download, a stock card changed on the server (and one added)
    ''' comes down with Değişenleri İndir.</summary>
    <Fact>
    Public Sub ChangedOnlyDownloadBringsTheStockCardChangedOnTheServer()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                       srv.Exec("UPDATE STKKART SET STKCINSI = 'Stok Bir Yeni' WHERE STKKOD = 'S1';" &
                                "INSERT INTO STKKART (STKKOD, STKCINSI, STKBIRIM, STKCALFLAG) VALUES ('S2', 'Stok İki', 'AD', 1)")
                       Assert.Equal(2, srv.Exec("SELECT COUNT(*) FROM tbCHANGE_STKKART"))
                       ClickInGuncelle(Function(g) g.btnDegisenleriIndir, False)
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                       Assert.Contains("Güncelleme işlemi tamamlandı", State)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1' AND STKCINSI = 'Stok Bir Yeni'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S2'"))
                       Assert.Equal(2, LocalCount("SELECT COUNT(*) FROM tbSTKKART"))
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>Job 7: after the trigger set-up of a download, one statement that changes several stock cards or
    ''' account cards on the server logs each changed card, not only one.</summary>
    <Fact>
    Public Sub ChangeOfSeveralCardsInOneStatementLogsEveryCard()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI, STKBIRIM, STKCALFLAG) VALUES ('S2', 'Stok İki', 'AD', 1);" &
                                "INSERT INTO CARKART (CARKOD, CARUNVAN, CARCALFLAG) VALUES ('C2', 'Cari İki', 1)")
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                       srv.Exec("UPDATE STKKART SET STKCINSI = 'Stok';UPDATE CARKART SET CARUNVAN = 'Cari'")
                       Assert.Equal(2, srv.Exec("SELECT COUNT(*) FROM tbCHANGE_STKKART"))
                       Assert.Equal(2, srv.Exec("SELECT COUNT(*) FROM tbCHANGE_CARKART"))
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>Sip. Sevk İndir, Cari Har. İndir and Depo stoğu indir: the open order with its line and total, the
    ''' account's movements with their running balance, the depot stock (after a first download, which makes the local
    ''' order tables: on a database never updated, Sip. Sevk İndir meets "no such table: tbSIPFIS").</summary>
    <Fact>
    Public Sub OrderMovementAndDepotStockDownloads()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       srv.Exec("INSERT INTO SIPFIS (SIPFISREFNO, SIPFISKAYNAK, SIPFISKAYONC, SIPFISAKFLAG, SIPFISTESLIMFLAG, SIPFISEVRAKNO1, SIPFISCARKOD) VALUES (100, 17, 1, 1, 0, 'SP-1', 'C1');" &
                                "INSERT INTO SIPFIS (SIPFISREFNO, SIPFISKAYNAK, SIPFISKAYONC, SIPFISAKFLAG, SIPFISTESLIMFLAG, SIPFISEVRAKNO1, SIPFISCARKOD) VALUES (101, 17, 1, 1, 1, 'SP-2', 'C1');" &
                                "INSERT INTO SIPHAR (SIPHARREFNO, SIPHARSIRANO, SIPHARSTKKOD, SIPHARMIKTAR, SIPHARTESFLAG) VALUES (100, 1, 'S1', 3, 0);" &
                                "INSERT INTO SIPFISTOPLAM (SPTREFNO, SPTKONU, SPTORAN) VALUES (100, 31, 5);" &
                                "INSERT INTO CARHAR (CARHARCARKOD, CARHARREFNO, CARHARTAR, CARHARGCFLAG, CARHARTUTAR, CARHAREVRAKNO) VALUES ('C1', 1, '2025-01-02', 1, 100, 'F1');" &
                                "INSERT INTO CARHAR (CARHARCARKOD, CARHARREFNO, CARHARTAR, CARHARGCFLAG, CARHARTUTAR, CARHAREVRAKNO) VALUES ('C1', 2, '2025-01-03', 2, 30, 'T1');" &
                                "INSERT INTO DEPSTKKART (DEPSTKDEPOKOD, DEPSTKSTKKOD, DEPSTKBAKIYE) VALUES ('01', 'S1', 42)")
                       ClickInGuncelle(Function(g) g.btnTumunuIndir) ' the local tables exist after a download
                       Answers.Enqueue(DialogResult.Yes)
                       ClickInGuncelle(Function(g) g.btnSipSevkIndir, False)
                       Assert.Equal("Toplam 1 sipariş var. Indirmek ister misiniz?", String.Join(" | ", Messages))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSIPFIS WHERE bTransfer = -1 AND SIPFISEVRAKNO1 = 'SP-1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSIPHAR WHERE bTransfer = -1 AND SIPHARSTKKOD = 'S1' AND SIPHARMIKTAR = 3"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSIPFISTOPLAM WHERE bTransfer = -1 AND SPTKONU = 31"))

                       Messages.Clear()
                       ClickInGuncelle(Function(g) g.btnCariHarIndir, False)
                       Assert.Contains("Cari hareketler indirildi.", State)
                       Assert.Equal(70, LocalCount("SELECT Bakiye FROM tbCariHareket WHERE CariKod = 'C1' AND EvrakNo = 'T1'"))

                       ClickInGuncelle(Function(g) g.btnDepoStoguIndir, False)
                       Assert.Equal(42, LocalCount("SELECT DEPSTKBAKIYE FROM tbDEPSTKKART WHERE DEPSTKDEPOKOD = '01' AND DEPSTKSTKKOD = 'S1'"))
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>Job 7: an account's movements where the newest ones split a reference number's lines: the older line of
    ''' that reference goes into the carry-forward, so the running balance ends at the account's balance.</summary>
    <Fact>
    Public Sub MovementsSplitInsideAReferenceKeepTheBalance()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       srv.Exec("INSERT INTO CARHAR (CARHARCARKOD, CARHARREFNO, CARHARSIRANO, CARHARTAR, CARHARGCFLAG, CARHARTUTAR, CARHAREVRAKNO) VALUES ('C1', 1, 1, '2025-01-01', 1, 100, 'F1');" &
                                "INSERT INTO CARHAR (CARHARCARKOD, CARHARREFNO, CARHARSIRANO, CARHARTAR, CARHARGCFLAG, CARHARTUTAR, CARHAREVRAKNO) VALUES ('C1', 2, 1, '2025-01-02', 1, 50, 'F2');" &
                                "INSERT INTO CARHAR (CARHARCARKOD, CARHARREFNO, CARHARSIRANO, CARHARTAR, CARHARGCFLAG, CARHARTUTAR, CARHAREVRAKNO) VALUES ('C1', 2, 2, '2025-01-03', 2, 30, 'T2')")
                       Assert.True(CreateCariHareket(True))
                       Assert.True(DownloadCariHareket("C1", 1))
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                       Assert.Equal(120, LocalCount("SELECT Bakiye FROM tbCariHareket WHERE CariKod = 'C1' AND EvrakNo = 'T2'"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>Database optimize compacts db.sdf in place: the downloaded rows stay.</summary>
    <Fact>
    Public Sub CompactKeepsTheDownloadedTables()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                   End Using
                   ClickInGuncelle(Function(g) g.btnDBCompact, False)
                   Assert.Empty(Messages)
                   Assert.Contains("Database başarı ile optimize edildi", State)
                   Assert.False(File.Exists(sProgramPath & "db_yedek.sdf"))
                   Assert.Equal(ConnectionState.Open, dbConnCE.State)
                   Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1'"))
                   Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbCARKART WHERE CARKOD = 'C1'"))
                   Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKFIYAT WHERE STKFIYSTKKOD = 'S1'"))
                   Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbDEPO WHERE DEPKOD = '01'"))
               End Sub, 300)
    End Sub
End Class
