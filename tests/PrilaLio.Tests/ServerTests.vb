''' <summary>The program against the SQL Server stand-in (stubs/SqlServer) through its own code: the connection
''' test, a download step, online lookups, uploads and the send procedures.</summary>
Public Class ServerTests
    Private Shared Function LocalScalar(sql As String) As Object
        Using c As New SqlServerCe.SqlCeCommand With {.Connection = dbConnCE, .CommandText = sql}
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Ayarlar's Bağlantıyı Test Et with the saved server settings (the main menu's button needs its .resx):
    ''' the error box for a wrong port, success for the stand-in's.</summary>
    <Fact>
    Public Sub ConnectionTestInAyarlarReachesTheServer()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       Dim tests = 0, posted = False
                       FormHandler = Function(f)
                                         Dim a = TryCast(f, frmAyarlar)
                                         If a Is Nothing OrElse posted Then Return True
                                         posted = True ' clicked after this tick, so the boxes it shows are answered
                                         a.BeginInvoke(Sub()
                                                           Assert.Equal("127.0.0.1", a.txtServer.Text)
                                                           Assert.Equal(CStr(srv.Port), a.txtPort.Text)
                                                           a.txtPort.Text = CStr(srv.Port + 1) ' a wrong port first
                                                           a.cmdConnTest.PerformClick()
                                                           a.txtPort.Text = CStr(srv.Port)
                                                           a.cmdConnTest.PerformClick()
                                                           tests = 2
                                                           a.Close()
                                                       End Sub)
                                         Return True
                                     End Function
                       With New frmAyarlar
                           .ShowDialog()
                           .Dispose()
                       End With
                       Assert.Equal(2, tests)
                       Assert.StartsWith("Bağlantı hatası! :(", Messages(0))
                       Assert.Equal("Bağlantı başarılı : )", Messages(1))
                   End Using
               End Sub, 120)
    End Sub

    ''' <summary>The main menu's Bağlantıyı Test Et with the stand-in set in Ayarlar: "Bağlantı başarılı".</summary>
    <Fact>
    Public Sub MainMenuConnectionTestSaysBaglantiBasarili()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       Dim shown As New List(Of String), posted = False
                       FormHandler = Function(f)
                                         Dim m = TryCast(f, frmMainMenu)
                                         If m Is Nothing OrElse posted Then Return True
                                         posted = True
                                         AddHandler m.lblWait.TextChanged, Sub() shown.Add(m.lblWait.Text.Trim())
                                         m.BeginInvoke(Sub()
                                                           PressMenuButton(m.btnBaglantiyiTestEt)
                                                           Answers.Enqueue(DialogResult.Yes) ' Programdan çıkmak istiyor musunuz?
                                                           m.Close()
                                                       End Sub)
                                         Return True
                                     End Function
                       With New frmMainMenu
                           .FormShow()
                           .Dispose()
                       End With
                       Assert.Equal({"Ana bilgisayara bağlanılıyor ...", "Bağlantı başarılı :-)"}, shown)
                       Assert.Equal("", srv.Errors)
                   End Using
               End Sub)
    End Sub

    ''' <summary>A click on a menu button (prbbutton raises pClick from OnClick).</summary>
    Friend Shared Sub PressMenuButton(b As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
    End Sub

    ''' <summary>One Güncelle step (CARKART, all cards) after the change-tracking set-up (step 1): the server's cards
    ''' come into tbCARKART.</summary>
    <Fact>
    Public Sub DownloadStepCopiesTheServerCardsIntoTheLocalTable()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       srv.Exec("INSERT INTO CARKART (CARKOD, CARUNVAN, CARCALFLAG, CARBAKIYE) VALUES ('C1', 'Cari Bir', 1, 150.25);" &
                                "INSERT INTO CARKART (CARKOD, CARUNVAN, CARCALFLAG) VALUES ('C2', 'Şeker Ltd', 1)")
                       Alter_ColumnsAndTriggers()
                       Assert.True(New clsCARKART(False).Download_All_FromServer(False))
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(2, LocalScalar("SELECT COUNT(*) FROM tbCARKART"))
                       Assert.Equal("Şeker Ltd", LocalScalar("SELECT CARUNVAN FROM tbCARKART WHERE CARKOD = 'C2'"))
                       Assert.Equal(150.25, CDbl(LocalScalar("SELECT CARBAKIYE FROM tbCARKART WHERE CARKOD = 'C1'")))
                   End Using
               End Sub)
    End Sub

    ''' <summary>The modified-only download of the invoice and dispatch-note totals, the dispatch-note headers and the
    ''' order types, into new local tables: each runs, keeps every total row of an invoice, and the rows keep the server's
    ''' edit stamp the next run starts from.</summary>
    <Fact>
    Public Sub ModifiedOnlyDocumentDownloadsKeepTheServerEditStamp()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       srv.Exec("INSERT INTO FATFISTOPLAM (FFTREFNO, FFTKONU, FFTORAN) VALUES (7, 31, 5);" &
                                "INSERT INTO FATFISTOPLAM (FFTREFNO, FFTKONU, FFTKDVORAN) VALUES (7, 101, 18);" &
                                "INSERT INTO IRSFISTOPLAM (IFTREFNO, IFTKONU, IFTORAN, dteEditDate) VALUES (8, 31, 4, '2025-01-02');" &
                                "INSERT INTO IRSFIS (IRSFISREFNO, IRSFISEVRAKNO1, dteEditDate) VALUES (8, 'IR-1', '2025-01-03');" &
                                "INSERT INTO SIPFISTIP (SIPFTMODUL, SIPFTNO, SIPFTACIKLAMA, dteEditDate) VALUES (1, 1, 'Satış', '2025-01-04')")
                       Assert.True(New clsFATFISTOPLAM(False).Download_All_FromServer(True))
                       Assert.True(New clsIRSFISTOPLAM(False).Download_All_FromServer(True))
                       Assert.True(New clsIRSFIS(False).Download_All_FromServer(True))
                       Assert.True(New clsSIPFISTIP(False).Download_All_FromServer(True))
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(5.0, LocalScalar("SELECT FFTORAN FROM tbFATFISTOPLAM WHERE FFTREFNO = 7 AND FFTKONU = 31"))
                       Assert.Equal(18.0, LocalScalar("SELECT FFTKDVORAN FROM tbFATFISTOPLAM WHERE FFTREFNO = 7 AND FFTKONU = 101"))
                       Assert.Equal(4.0, LocalScalar("SELECT IFTORAN FROM tbIRSFISTOPLAM WHERE IFTREFNO = 8 AND IFTKONU = 31"))
                       Assert.Equal(#1/2/2025#, LocalScalar("SELECT MAX(dteEditDate) FROM tbIRSFISTOPLAM"))
                       Assert.Equal(#1/3/2025#, LocalScalar("SELECT MAX(dteEditDate) FROM tbIRSFIS"))
                       Assert.Equal(#1/4/2025#, LocalScalar("SELECT MAX(dteEditDate) FROM tbSIPFISTIP"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>The modified-only download of the stock sizes (as Güncelle's Değişenleri İndir runs it, stamped in
    ''' tbCHANGE_STKKART), the sales staff, the cash vouchers and their lines and the order lines: the rows keep the
    ''' server's edit stamp the next run starts from.</summary>
    <Fact>
    Public Sub ModifiedOnlyCardAndMovementDownloadsKeepTheServerEditStamp()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       srv.Exec("CREATE TABLE tbCHANGE_STKKART (STKKOD VARCHAR(40), dteEditDate DATETIME);" &
                                "INSERT INTO tbCHANGE_STKKART (STKKOD, dteEditDate) VALUES ('S1', '2025-02-01');" &
                                "INSERT INTO STKBOYUT (STKBOYSTOKKOD, STKBOYDEPOKOD) VALUES ('S1', '01');" &
                                "INSERT INTO SATPLSKART (SATPLSKOD, dteEditDate) VALUES ('P1', '2025-02-02');" &
                                "INSERT INTO KASAFIS (KASFISREFNO, dteEditDate) VALUES (5, '2025-02-03');" &
                                "INSERT INTO KASAHAR (KASHARREFNO, dteEditDate) VALUES (5, '2025-02-04');" &
                                "INSERT INTO SIPHAR (SIPHARREFNO, SIPHARSIRANO, dteEditDate) VALUES (6, 1, '2025-02-05')")
                       Assert.True(New clsSTKBOYUT(False).Download_All_FromServer(True))
                       Assert.True(New clsSATPLSKART(False).Download_All_FromServer(True))
                       Assert.True(New clsKASAFIS(False).Download_All_FromServer(True))
                       Assert.True(New clsKASAHAR(False).Download_All_FromServer(True))
                       Assert.True(New clsSIPHAR(False).Download_All_FromServer(True))
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(#2/1/2025#, LocalScalar("SELECT MAX(dteEditDate) FROM tbSTKBOYUT"))
                       Assert.Equal(#2/2/2025#, LocalScalar("SELECT MAX(dteEditDate) FROM tbSATPLSKART"))
                       Assert.Equal(#2/3/2025#, LocalScalar("SELECT MAX(dteEditDate) FROM tbKASAFIS"))
                       Assert.Equal(#2/4/2025#, LocalScalar("SELECT MAX(dteEditDate) FROM tbKASAHAR"))
                       Assert.Equal(#2/5/2025#, LocalScalar("SELECT MAX(dteEditDate) FROM tbSIPHAR"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>With online stock and cards, the card, its price and the account card are read from the server.</summary>
    <Fact>
    Public Sub OnlineLookupReadsTheServerRows()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       modDatabase.SaveSetting("bOnlineStokKart", "1")
                       modDatabase.SaveSetting("bOnlineCariKart", "1")
                       Assert.True(LoadSettings())
                       srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI, STKBIRIM, STKBAKIYE) VALUES ('S1', 'Stok Bir', 'AD', 7);" &
                                "INSERT INTO STKFIYAT (STKFIYSTKKOD, STKFIYNO, STKFIYTUTAR, STKFIYDOVKOD) VALUES ('S1', 2, 12.5, 'TL');" &
                                "INSERT INTO CARKART (CARKOD, CARUNVAN, CARBAKIYE) VALUES ('C1', 'Cari Bir', -40)")
                       Dim stk As New clsSTKKART(True) With {.STKKOD = "S1"}
                       Assert.True(stk.Select_Online())
                       Assert.Equal("Stok Bir", stk.STKCINSI)
                       Assert.Equal(7, stk.STKBAKIYE)
                       Dim fiyat = GetStokFiyat("S1", -1, "", "2")
                       Assert.Equal(12.5, fiyat.STKFIYTUTAR)
                       Assert.Equal("TL", fiyat.STKFIYDOVKOD)
                       Dim car As New clsCARKART(True) With {.CARKOD = "C1"}
                       Assert.True(car.Select_Online())
                       Assert.Equal("Cari Bir", car.CARUNVAN)
                       Assert.Equal(-40, car.CARBAKIYE)
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                   End Using
               End Sub)
    End Sub

    ''' <summary>Online, of two prices of one item in one price list, the one with the higher STKFIYITEMNO is read: the
    ''' row the local copy gives (its download writes STKFIYITEMNO in order, and the local lookup takes the newest MID).</summary>
    <Fact>
    Public Sub OnlinePriceIsTheRowTheLocalCopyGives()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       modDatabase.SaveSetting("bOnlineStokKart", "1")
                       Assert.True(LoadSettings())
                       srv.Exec("INSERT INTO STKFIYAT (STKFIYSTKKOD, STKFIYNO, STKFIYITEMNO, STKFIYTUTAR) VALUES ('S1', 2, 1, 10);" &
                                "INSERT INTO STKFIYAT (STKFIYSTKKOD, STKFIYNO, STKFIYITEMNO, STKFIYTUTAR) VALUES ('S1', 2, 2, 12.5)")
                       Assert.Equal(12.5, GetStokFiyat("S1", -1, "", "2").STKFIYTUTAR)
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                   End Using
               End Sub)
    End Sub

    ''' <summary>An account card made on the handheld (as the card editor saves it: bTransfer 2) reaches CARKART with the
    ''' next send and is marked sent; a code the server already has is moved on to a free one.</summary>
    <Fact>
    Public Sub NewAccountCardReachesTheServerWithTheNextSend()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       srv.Exec("INSERT INTO CARKART (CARKOD, CARUNVAN) VALUES ('M001', 'Sunucudaki')")
                       For Each kod In {"Y001", "M001"}
                           With New clsCARKART(True)
                               .CARKOD = kod : .CARUNVAN = "El terminali " & kod : .CARYETKILI = "Ayşe"
                               .dteEditDate = Today : .CARCALFLAG = 1 : .bTransfer = 2
                               .Insert_Local()
                           End With
                       Next
                       Assert.True(StartDBConn())
                       glb_Versiyon_Server = "1.0"
                       versiyon_kontrol_server()
                       Assert.True(SendCariToServer())
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal("El terminali Y001", srv.Exec("SELECT CARUNVAN FROM CARKART WHERE CARKOD = 'Y001'"))
                       Assert.Equal("Ayşe", srv.Exec("SELECT CARYETKILI FROM CARKART WHERE CARKOD = 'Y001'"))
                       Assert.Equal("El terminali M001", srv.Exec("SELECT CARUNVAN FROM CARKART WHERE CARKOD = 'M002'"))
                       Assert.Equal("Sunucudaki", srv.Exec("SELECT CARUNVAN FROM CARKART WHERE CARKOD = 'M001'"))
                       Assert.Equal(0, LocalScalar("SELECT COUNT(*) FROM tbCARKART WHERE bTransfer <> 0"))
                       Assert.Equal(1, LocalScalar("SELECT COUNT(*) FROM tbCARKART WHERE CARKOD = 'M002'"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>An address that came from the server (module 0 there) and was edited on the handheld (bTransfer 3) is
    ''' updated on the server with the next send, not added a second time.</summary>
    <Fact>
    Public Sub EditedAddressIsUpdatedOnTheServerNotAddedAgain()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       srv.Exec("INSERT INTO ADRESLER (ADRMODUL, ADRKOD1, ADRITEMNO, ADRADRES1) VALUES (0, 'C1', 1, 'Eski Sok. 1')")
                       With New clsADRESLER(False)
                           .ADRKOD1 = "C1" : .ADRITEMNO = 1 : .ADRADRES1 = "Yeni Cad. 2" : .bTransfer = 3
                           .Insert_Local()
                       End With
                       Assert.True(SendCariToServer())
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(1, CInt(srv.Exec("SELECT COUNT(*) FROM ADRESLER WHERE ADRKOD1 = 'C1' AND ADRITEMNO = 1")))
                       Assert.Equal("Yeni Cad. 2", srv.Exec("SELECT ADRADRES1 FROM ADRESLER WHERE ADRKOD1 = 'C1' AND ADRITEMNO = 1"))
                       Assert.Equal(0, LocalScalar("SELECT COUNT(*) FROM tbADRESLER WHERE bTransfer <> 0"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>A depot stock card whose texts hold an apostrophe is saved locally, changed there and uploaded twice:
    ''' added to DEPSTKKART, then updated, with the texts as typed.</summary>
    <Fact>
    Public Sub DepotStockCardWithAnApostropheIsSavedAndUploaded()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       Dim card As New clsDEPSTKKART(False)
                       card.DEPSTKSTKKOD = "S1" : card.DEPSTKDEPOKOD = "01" : card.DEPSTKACIK1 = "O'Brien rafı" : card.DEPSTKBAKIYE = 5
                       card.Insert_Local()
                       card.DEPSTKRAFKODU = "R'1"
                       card.Update_Local()
                       Dim back As New clsDEPSTKKART(True)
                       back.DEPSTKSTKKOD = "S1" : back.DEPSTKDEPOKOD = "01"
                       Assert.True(back.Select_Local())
                       Assert.Equal("O'Brien rafı", back.DEPSTKACIK1)
                       Assert.Equal("R'1", back.DEPSTKRAFKODU)
                       Assert.True(back.UploadToServer())
                       back.DEPSTKACIK2 = "Ayşe'nin"
                       Assert.True(back.UploadToServer())
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                       Const where = " FROM DEPSTKKART WHERE DEPSTKSTKKOD = 'S1' AND DEPSTKDEPOKOD = '01'"
                       Assert.Equal(1, CInt(srv.Exec("SELECT COUNT(*)" & where)))
                       Assert.Equal("O'Brien rafı", srv.Exec("SELECT DEPSTKACIK1" & where))
                       Assert.Equal("R'1", srv.Exec("SELECT DEPSTKRAFKODU" & where))
                       Assert.Equal("Ayşe'nin", srv.Exec("SELECT DEPSTKACIK2" & where))
                       Assert.Equal(5.0, CDbl(srv.Exec("SELECT DEPSTKBAKIYE" & where)))
                   End Using
               End Sub)
    End Sub

    ''' <summary>Job 15: a stock-out slip made on the handheld is sent (Send_tbSTKFIS, after the server procedures are
    ''' set up as Sis. Gönder does): header and line are on the server under the next HARREFNO reference and the number
    ''' EVRAKNO gives, the procedures take the quantity off the stock card and the depot stock, the slip is marked sent.</summary>
    <Fact>
    Public Sub StockSlipSendNumbersItAndLowersTheStockBalances()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI, STKBAKIYE) VALUES ('S1', 'Stok Bir', 10);" &
                                "INSERT INTO DEPSTKKART (DEPSTKDEPOKOD, DEPSTKSTKKOD, DEPSTKBAKIYE) VALUES ('01', 'S1', 10);" &
                                "INSERT INTO STKFISTIP (STKFTNO, STKFTEVRAKNO, STKFTACIKLAMA) VALUES (5, 3, 'Ambar Çıkış');" &
                                "INSERT INTO EVRAKNO (EVRNOMODUL, EVRSIRANO, EVRONTAKI, EVRHANEBOY, EVRNO) VALUES (1, 3, 'AMB', 6, 41);" &
                                "INSERT INTO HARREFNO (HARREFMODUL, HARREFKONU, HARREFDEGER) VALUES (1, 1, 500);" &
                                "INSERT INTO ZENDARIA_MASTER..STKGENFISTIP (STKGENFTNO, STKGENFTTIP, STKGENFTIADE, STKGENFTDEPO, STKGENFTOZELFIS) VALUES (5, 2, 0, 0, 0)")
                       With New clsSTKFIS(False)
                           .STKFISREFNO = 1 : .STKFISTAR = Today : .STKFISTIPI = 5 : .STKFISGCFLAG = 2 : .STKFISKAYNAK = 1
                           .STKFISANADEPO = "01" : .STKFISTOPBTUT = 6 : .bTransfer = 0
                           .Insert_Local()
                       End With
                       With New clsSTKHAR(False)
                           .STKHARREFNO = 1 : .STKHARTAR = Today : .STKHARVADETAR = Today : .STKHARTIPI = 5 : .STKHARGCFLAG = 2
                           .STKHARKAYNAK = 1 : .STKHARSTKKOD = "S1" : .STKHARANADEPO = "01" : .STKHARMIKTAR = 3 : .STKHARFIYAT = 2
                           .STKHARTUTAR = 6 : .STKHARSIRANO = 1 : .bTransfer = 0
                           .Insert_Local()
                       End With
                       Assert.True(StartDBConn())
                       glb_Versiyon_Server = "1.0" ' a new server: its procedures are made (the global outlives a test)
                       versiyon_kontrol_server()
                       Assert.True(Send_tbSTKFIS())
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal("AMB000041", srv.Exec("SELECT STKFISEVRAKNO1 FROM STKFIS WHERE STKFISREFNO = 1"))
                       Assert.Equal(3.0, srv.Exec("SELECT STKHARMIKTAR FROM STKHAR WHERE STKHARREFNO = 1 AND STKHARSTKKOD = 'S1'"))
                       Assert.Equal(42, srv.Exec("SELECT EVRNO FROM EVRAKNO WHERE EVRSIRANO = 3"))
                       Assert.Equal(501, srv.Exec("SELECT HARREFDEGER FROM HARREFNO WHERE HARREFMODUL = 1 AND HARREFKONU = 1"))
                       Assert.Equal(7.0, srv.Exec("SELECT STKBAKIYE FROM STKKART WHERE STKKOD = 'S1'"))
                       Assert.Equal(7.0, srv.Exec("SELECT DEPSTKBAKIYE FROM DEPSTKKART WHERE DEPSTKDEPOKOD = '01' AND DEPSTKSTKKOD = 'S1'"))
                       Assert.Equal(1, LocalScalar("SELECT bTransfer FROM tbSTKFIS WHERE STKFISREFNO = 1"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>Job 15: the month figures the send procedures keep on the server. An item's first sale of the month in a
    ''' depot (invoice, dispatch note) makes its month rows, and an invoice's cash total reaches the register's month row.</summary>
    <Fact>
    Public Sub SendProceduresRecordTheMonthsFirstSaleAndCashTotal()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       Assert.True(StartDBConn())
                       glb_Versiyon_Server = "1.0"
                       versiyon_kontrol_server()
                       srv.Exec("EXECUTE dbo.spSaveStokMiz_Fatura '01', 'S1', 25, 4, 0, 2, 1, 1")
                       srv.Exec("EXECUTE dbo.spSaveStokMiz_Irsaliye '01', 'S2', 30, 3, 0, 0, 0, 0, 0, 2, 1")
                       srv.Exec("EXECUTE dbo.spSaveKasaMiz_Fatura 'K1', 25, 0, 2, 1, 1")
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(25.0, srv.Exec("SELECT STKALACAK FROM STKMIZDEGER WHERE STKKOD = 'S1' AND STKDEPO = '01' AND STKRAKTIP = 6"))
                       Assert.Equal(3.0, srv.Exec("SELECT STKALACAK FROM STKMIZDEGER WHERE STKKOD = 'S2' AND STKDEPO = '01' AND STKRAKTIP = 1"))
                       Assert.Equal(25.0, srv.Exec("SELECT KASBORC FROM KASMIZDEGER WHERE KASKOD = 'K1' AND KASRAKTIP = 1 AND KASISLTIP = 1"))
                   End Using
               End Sub)
    End Sub
End Class
