''' <summary>Jobs 15, 17, 18, 20: cash slips, lots, sending documents and shipping orders, through the program's forms.</summary>
Public Class SendAndCashTests

    ''' <summary>The local rows a download from the server leaves for cash slips: types, a register, an account.</summary>
    Private Shared Sub SeedCash()
        For Each o In {New clsKASAFIS(False), New clsKASAHAR(False), New clsKASFISTIP(False), New clsKASGENFISTIP(False),
                       New clsISLEMTIP(False), New clsKASAKART(False), New clsCARFIS(False), New clsCARHAR(False),
                       New clsCARFISTIP(False), New clsCARGENFISTIP(False)}
        Next
        ' Type 1 (TAH) carries KASFTCARFTNO = 1, which ties it to the account slip type 1 seeded
        ' below. Type 2 (VIR) has no such link.
        With New clsKASFISTIP(True) : .KASFTMODUL = 38 : .KASFTNO = 1 : .KASFTKOD = "TAH" : .KASFTACIKLAMA = "Nakit Tahsilat" : .KASFTCARFTNO = 1 : .Insert_Local() : End With
        With New clsKASGENFISTIP(True) : .KASGENFTNO = 1 : .KASGENFTKOD = "TAH" : .KASGENFTACIKLAMA = "Tahsilat" : .Insert_Local() : End With
        With New clsKASFISTIP(True) : .KASFTMODUL = 38 : .KASFTNO = 2 : .KASFTKOD = "VIR" : .KASFTACIKLAMA = "Virman" : .Insert_Local() : End With
        ' KASGENFTKARSI = 1 marks the VIR general type. The counter-register test opens a slip
        ' with FTNO = 2 and expects the "karşı kasa" message.
        With New clsKASGENFISTIP(True) : .KASGENFTNO = 2 : .KASGENFTKOD = "VIR" : .KASGENFTACIKLAMA = "Virman" : .KASGENFTKARSI = 1 : .Insert_Local() : End With
        ' This is the only ISLEMTIP row seeded, which the slip form's cboISLEMTIP is set from at
        ' index 0.
        With New clsISLEMTIP(True) : .ISLEMKONU = 1 : .ISLEMNO = 5 : .ISLEMKOD = "NKT" : .ISLEMACIKLAMA = "Nakit" : .Insert_Local() : End With
        With New clsKASAKART(True) : .KASKOD = "K01" : .KASADI = "Merkez Kasa" : .Insert_Local() : End With
        With New clsCARFISTIP(True) : .CARFTMODUL = 2 : .CARFTNO = 1 : .CARFTKOD = "KAS" : .CARFTACIKLAMA = "Kasa" : .Insert_Local() : End With
        With New clsCARGENFISTIP(True) : .CARGENFTNO = 1 : .CARGENFTKOD = "KAS" : .CARGENFTACIKLAMA = "Kasa" : .Insert_Local() : End With
        ' C01 is the account that LineSteps picks in frmCariKartSelect, and that the register and
        ' account movement queries filter on.
        With New clsCARKART(True) : .CARKOD = "C01" : .CARUNVAN = "Deneme Ltd" : .CARCALFLAG = 1 : .Insert_Local() : End With
        ' SaveSetting alone does not change the loaded settings. LoadSettings is called after it
        ' so the K01 register takes effect before any form opens.
        SaveSetting("KasaKod", "K01") : LoadSettings()
    End Sub

    ''' <summary>Presses a button as the user does: its tab page brought to the front first.</summary>
    Private Shared Sub Click(f As Form, name As String)
        Dim b = Ctl(Of Button)(f, name)
        ' Only a button directly on a TabPage is handled. PerformClick does nothing on a button
        ' that cannot be selected, which includes one on a tab page that is not shown.
        If TypeOf b.Parent Is TabPage Then CType(b.Parent.Parent, TabControl).SelectedTab = CType(b.Parent, TabPage)
        b.PerformClick()
    End Sub

    ''' <summary>On a cash slip line: the account through the account picker, the amount, Tamam.</summary>
    Private Shared Sub LineSteps(amount As String)
        ' The line form's steps pick the account first, so the account picker opened by
        ' cmdCariSelect is handled by the next step, then the amount is typed and Tamam closes the
        ' line.
        Go("frmKasaFisItem", Sub(f)
                                 Click(f, "cmdCariSelect")
                                 Ctl(Of TextBox)(f, "txtTutar").Text = amount
                                 Click(f, "cmdTamam")
                             End Sub)
        Go("frmCariKartSelect", Sub(f) PickAccount(CType(f, frmCariKartSelect), "C01"))
    End Sub

    ''' <summary>On the cash slip list: Yeni → the type → lines of the given amounts (Ekle) → Kaydet.</summary>
    Private Shared Sub NewCashSlipSteps(listStep As Action(Of Form), ParamArray amounts As String())
        ' The steps follow the order in which the forms appear. They run on the list, then the
        ' type picker (first entry), then the slip, then one line form per amount.
        Go("frmKasaFisleri", listStep)
        Go("frmFisTipSelect", Sub(f)
                                  Pick(Ctl(Of ListView)(f, "lwList"), 0)
                                  Click(f, "cmdDevam")
                              End Sub)
        Go("frmKasaFis", Sub(f)
                             Ctl(Of ComboBox)(f, "cboISLEMTIP").SelectedIndex = 0
                             ' cmdEkle is clicked once per amount, and LineSteps below is called
                             ' once per amount. The two counts must match, or a line form is left
                             ' without steps or steps wait for a form that never opens. For
                             ' example, "100", "25" gives two Ekle clicks and two line forms.
                             For Each x In amounts
                                 Click(f, "cmdEkle")
                             Next
                             Click(f, "cmdKaydet")
                         End Sub)
        ' Each LineSteps call serves one line form, taken in the order the amounts were given.
        For Each a In amounts
            LineSteps(a)
        Next
    End Sub

    ''' <summary>Job 17: Kasa Fişleri → Yeni → type → two lines → Kaydet; the slip is listed and booked to the register,
    ''' the account slips and the account movements.</summary>
    <Fact>
    Public Sub CashSlipWithTwoLinesIsSavedAndListed()
        Ui.Run(Sub()
                   StartProgram()
                   SeedCash()
                   ' The -1 start value tells "never read" apart from a real count of 0.
                   Dim listed As Integer = -1
                   NewCashSlipSteps(Sub(f)
                                        Click(f, "cmdYeni")
                                        ' The count is read right after cmdYeni returns, so it
                                        ' already includes the slip saved in the dialogs that Yeni
                                        ' opened.
                                        listed = Ctl(Of ListView)(f, "lwList").Items.Count
                                        f.Close()
                                    End Sub, "100", "25")
                   ' The list is shown last. The steps described above act on the forms it opens.
                   Play(New frmKasaFisleri, Sub(l) l.FormShow())
                   Assert.Empty(Messages)
                   Assert.Equal(1, listed)
                   ' The header's debit total is the sum of the lines: 100 + 25 = 125.
                   Assert.Equal(125.0, CDbl(Sql("SELECT KASFISBORCTOP FROM tbKASAFIS WHERE KASFISKASKOD = 'K01'")))
                   ' There is one register movement per line, so two. Each line is also booked to
                   ' account C01 as its own account movement, as the next assertion shows.
                   Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM tbKASAHAR WHERE KASHARCARKOD = 'C01'")))
                   Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM tbCARHAR WHERE CARHARCARKOD = 'C01'")))
                   ' The register card's own debit total takes the same 125 as the slip header.
                   Assert.Equal(125.0, CDbl(Sql("SELECT KASBORCTOP FROM tbKASAKART WHERE KASKOD = 'K01'")))
               End Sub)
    End Sub

    ''' <summary>Job 17, required field: a slip type that needs a counter register, left empty, gives the program's
    ''' message and saves nothing; the slip stays open until Vazgeç.</summary>
    <Fact>
    Public Sub CashSlipWithoutItsCounterRegisterIsNotSaved()
        Ui.Run(Sub()
                   StartProgram()
                   SeedCash()
                   ' Ekle then Kaydet without a counter register fails with a message and leaves
                   ' the slip open. Vazgeç then closes it.
                   Go("frmKasaFis", Sub(f)
                                        Ctl(Of ComboBox)(f, "cboISLEMTIP").SelectedIndex = 0
                                        Click(f, "cmdEkle")
                                        Click(f, "cmdKaydet")
                                        Click(f, "cmdVazgec")
                                    End Sub)
                   ' This handles the line form opened by the single cmdEkle click above.
                   LineSteps("40")
                   ' FTNO = 2 is the VIR type seeded with KASGENFTKARSI = 1, so saving needs a
                   ' counter register that is never chosen.
                   Using k As New frmKasaFis With {.ModulNo = ModuleNumber.KasaFisi, .FTNO = 2}
                       Play(AddressOf k.FormNew)
                       ' Cancel is the result after Vazgeç, so the failed Kaydet did not close the
                       ' form as a save would.
                       Assert.Equal(MsgBoxResult.Cancel, k.Result)
                   End Using
                   Assert.Equal("Lütfen karşı kasa seçiniz!", Messages(0))
                   Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM tbKASAFIS")))
                   ' Neither the slip header nor an account movement exists locally, so the failed
                   ' save wrote nothing to either table.
                   Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM tbCARHAR")))
               End Sub)
    End Sub

    ''' <summary>Job 15 for cash slips: the list's Sis. Gönder uploads a saved slip (header, line, account slip) to the
    ''' server stand-in and marks it sent; Temizle then removes it from the device.</summary>
    <Fact>
    Public Sub CashListSendsItsSlipsAndCleansThem()
        Ui.Run(Sub()
                   StartProgram()
                   SeedCash()
                   ' This server version value is set before the upload runs.
                   glb_Versiyon_Server = "1.0"
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       ' The server gets the register and the account that the uploaded slip books
                       ' to, both with zero totals.
                       srv.Exec("INSERT INTO KASAKART (KASKOD, KASADI, KASBORCTOP, KASALACAKTOP, KASBAKIYE) VALUES ('K01', 'Merkez Kasa', 0, 0, 0);" &
                                "INSERT INTO CARKART (CARKOD, CARUNVAN, CARBORCTOP, CARALACAKTOP, CARBAKIYE) VALUES ('C01', 'Deneme Ltd', 0, 0, 0)")
                       ' Both values are captured inside the list step, before the list is closed.
                       ' The assertions run after Play returns.
                       Dim sentMark As String = "", afterClean As Integer = -1
                       NewCashSlipSteps(Sub(f)
                                            Click(f, "cmdYeni")
                                            ' Sis. Gönder uploads the saved slip. Column 1 of its
                                            ' row then shows "1" as the sent mark.
                                            Click(f, "cmdSisGonder")
                                            sentMark = Ctl(Of ListView)(f, "lwList").Items(0).SubItems(1).Text
                                            ' Temizle asks for confirmation. That question is the
                                            ' only message expected, so the upload itself shows
                                            ' none.
                                            Click(f, "cmdTemizle")
                                            afterClean = Ctl(Of ListView)(f, "lwList").Items.Count
                                            f.Close()
                                        End Sub, "70")
                       Play(New frmKasaFisleri, Sub(l) l.FormShow())
                       Assert.Equal({"Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?"}, Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal("1", sentMark)
                       Assert.Equal(0, afterClean)
                       ' The slip arrives with its 70 total, one register line and one account
                       ' movement on the server, while the local slip table is empty after
                       ' Temizle.
                       Assert.Equal(70.0, CDbl(srv.Exec("SELECT KASFISBORCTOP FROM KASAFIS WHERE KASFISKASKOD = 'K01'")))
                       Assert.Equal(1, CInt(srv.Exec("SELECT COUNT(*) FROM KASAHAR WHERE KASHARCARKOD = 'C01'")))
                       Assert.Equal(1, CInt(srv.Exec("SELECT COUNT(*) FROM CARHAR WHERE CARHARCARKOD = 'C01'")))
                       Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM tbKASAFIS")))
                   End Using
               End Sub, 120)
    End Sub

    ''' <summary>Job 18: while a stock slip is scanned, the line's lot picker (frmPartiSelect) → Yeni → frmPartiItem →
    ''' Kaydet; the new lot is listed and picked, kept for the next send (bTransfer 2) and saved on the line. Sis. Gönder
    ''' then uploads it; its code being taken on the server already, it goes up as the next code, on the line too.</summary>
    <Fact>
    Public Sub LotIsDefinedAndPickedWhileScanning()
        Ui.Run(Sub()
                   DocumentTests.StartWithData() : glb_Versiyon_Server = "1.0"
                   ' Settings are saved first and take effect only through LoadSettings.
                   SaveSetting("glb_bFisYazdirilmasin", "1") : LoadSettings()
                   Dim listed As Integer = -1
                   ' The list is created here but shown only after the server exists and the
                   ' program points at it (Play further below), because its Sis. Gönder step
                   ' uploads.
                   Dim list As New frmStokFisleri
                   Go("frmStokFisleri", Sub(f) Press(f, "Yeni").PerformClick())
                   Go("frmFisTipSelect", Sub(f)
                                             Pick(CType(f, frmFisTipSelect).lwList, 0)
                                             CType(f, frmFisTipSelect).cmdDevam.PerformClick()
                                         End Sub)
                   ' The scanned barcode opens the line for stock S001, the stock the lot and
                   ' movement queries below filter on.
                   Go("frmFis", Sub(f) Scan(CType(f, frmFis), "8690001"))
                   Go("frmFisItem", Sub(f) CType(f, frmFisItem).btnPartiSelect.PerformClick())
                   Go("frmPartiSelect", Sub(f) CType(f, frmPartiSelect).btnYeni.PerformClick())
                   Go("frmPartiItem", Sub(f)
                                          Dim p = CType(f, frmPartiItem)
                                          p.txtPARTIKOD.Text = "P-001" : p.txtPARTIACIKLAMA.Text = "İlk parti"
                                          p.btnKaydet.PerformClick()
                                      End Sub)
                   Go("frmPartiSelect", Sub(f)
                                            ' The count comes from the grid's DataTable before
                                            ' Sec. A count of 1 means the newly saved lot is the
                                            ' one listed.
                                            listed = CType(CType(f, frmPartiSelect).dgList.DataSource, DataTable).Rows.Count
                                            CType(f, frmPartiSelect).btnSec.PerformClick()
                                        End Sub)
                   Quantity("2")
                   Go("frmFis", Sub(f) CType(f, frmFis).btnKaydet.PerformClick())
                   Dim saved As Object() = Nothing
                   Go("frmStokFisleri", Sub(f)
                                            ' These are read before Sis. Gönder: the lot waiting
                                            ' to be sent (bTransfer 2) and its code on the stock
                                            ' movement.
                                            saved = {Sql("SELECT bTransfer FROM tbPARTI WHERE PARTIKOD = 'P-001' AND PARTIKAYKOD = 'S001'"),
                                                     Sql("SELECT STKHARPARTINO FROM tbSTKHAR WHERE STKHARSTKKOD = 'S001'")}
                                            Press(f, "SisGonder").PerformClick()
                                            f.Close()
                                        End Sub)
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       ' P-001 is already taken on the server by stock S004, so the upload must
                       ' choose another code.
                       srv.Exec("INSERT INTO PARTI (PARTIKOD, PARTIACIKLAMA, PARTIKAYPROG, PARTIKAYKOD) VALUES ('P-001', 'Başka', 1, 'S004')")
                       Play(AddressOf list.FormShow)
                       ' The save confirmation is the only message, so neither the lot form nor
                       ' the upload showed one.
                       Assert.Equal({"Kaydetmek istediğinizden emin misiniz?"}, Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(1, listed)
                       ' CObj types the expected array as Object(), the same as saved, so each
                       ' element is compared as an object.
                       Assert.Equal({CObj(2), "P-001"}, saved)
                       ' The taken code P-001 is uploaded as P-002 for stock S001. The server's
                       ' stock movement carries P-002 as well.
                       Assert.Equal("S001", CStr(srv.Exec("SELECT PARTIKAYKOD FROM PARTI WHERE PARTIKOD = 'P-002'")))
                       Assert.Equal("P-002", CStr(srv.Exec("SELECT STKHARPARTINO FROM STKHAR WHERE STKHARSTKKOD = 'S001'")))
                       ' The local lot is renamed to P-002, and its bTransfer becomes 0 after the
                       ' send.
                       Assert.Equal(0, CInt(Sql("SELECT bTransfer FROM tbPARTI WHERE PARTIKOD = 'P-002'")))
                   End Using
               End Sub, 90)
    End Sub

    ''' <summary>Job 15 on each document list: a new document is sent at once after its save (send-at-once set), the
    ''' sent mark is removed (the list's mark button), Sis. Gönder uploads the new lot, barcode, account, stock card and visit
    ''' and sends the document again and marks it, Temizle cleans it.</summary>
    <Theory>
    <InlineData("frmStokFisleri", "Ambar Çıkış", False, "STK")>
    <InlineData("frmFaturalar", "Satış Faturası", True, "FAT")>
    <InlineData("frmIrsaliyeler", "Satış İrsaliyesi", True, "IRS")>
    <InlineData("frmSiparisler", "Alınan Sipariş", True, "SIP")>
    Public Sub ListSendsItsDocumentsMarksCleansAndUnmarksThem(listName As String, typeText As String, withAccount As Boolean, pfx As String)
        Ui.Run(Sub()
                   DocumentTests.StartWithData() : glb_Versiyon_Server = "1.0"
                   ' With glb_bSonFisiHemenGonder set, a document is uploaded right after its
                   ' save, before the list step runs.
                   SaveSetting("glb_bFisYazdirilmasin", "1") : SaveSetting("glb_bSonFisiHemenGonder", "1")
                   For Each k In {"FaturaGIK", "IrsaliyeGIK", "SiparisGIK"} ' the right to remove the mark, as Ayarlar gives it
                       SaveSetting("kisit_" & k, "1")
                   Next
                   LoadSettings()
                   ' What the device made since the last send: a lot, a barcode, an account and a stock card (as their forms
                   ' save them, to be uploaded), and a visit.
                   With New clsPARTI(True) : .PARTIKOD = "P-9" : .PARTIKAYKOD = "S900" : .PARTIKAYPROG = 1 : .bTransfer = 2 : .Insert_Local() : End With
                   With New clsSTKBARKOD(True) : .STKBARKOD = "8690009" : .STKBARSTKKOD = "S002" : .STKBARKATSAYI = 1 : .STKBARBRMNO = 1 : .bTransfer = 2 : .Insert_Local() : End With
                   With New clsCARKART(True) : .CARKOD = "C900" : .CARUNVAN = "Yeni Cari" : .CARCALFLAG = 1 : .bTransfer = 2 : .Insert_Local() : End With
                   With New clsSTKKART(True) : .STKKOD = "S900" : .STKCINSI = "Yeni Stok" : .STKBIRIM = "AD" : .bTransfer = 2 : .Insert_Local() : End With
                   ' The visit is built with False, unlike the other records here, and is given no
                   ' bTransfer.
                   With New clsZIYARET_HAREKETLERI(False) : .sCariKod = "C001" : .dtTarih = Today : .Insert_Local() : End With
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       ' The list type is looked up by name in the assembly that holds frmFis, so
                       ' one theory covers all four lists.
                       Dim list = CType(Activator.CreateInstance(GetType(frmFis).Assembly.GetType("PrilaLio." & listName)), Form)
                       ' The count covers local headers with bTransfer 1, the sent mark, in the
                       ' list's own table tb<pfx>FIS.
                       Dim sent = Function() CInt(Sql("SELECT COUNT(*) FROM tb" & pfx & "FIS WHERE bTransfer = 1"))
                       Dim marks As New List(Of Integer), rows As Integer = -1
                       Go(listName, Sub(f) Press(f, "Yeni").PerformClick())
                       DocumentTests.NewDocumentSteps(typeText, withAccount)
                       ' The mark is counted after each step. The save sent it (1),
                       ' GonderildiIsaretiKaldir cleared it (0), and Sis. Gönder set it again (1).
                       Go(listName, Sub(f)
                                        marks.Add(sent())
                                        OnFirstRow(f, "GonderildiIsaretiKaldir")
                                        marks.Add(sent())
                                        Press(f, "SisGonder").PerformClick()
                                        marks.Add(sent())
                                        Press(f, "Temizle").PerformClick()
                                        rows = Lines(f).Items.Count
                                        f.Close()
                                    End Sub)
                       ' FormShow is called by reflection because list is typed only as Form.
                       Play(Sub() list.GetType().GetMethod("FormShow").Invoke(list, Nothing))
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(3, Messages.Count) ' save?, remove the mark?, clean?
                       Assert.Equal({1, 0, 1}, marks)
                       Assert.Equal(0, rows)
                       Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM tb" & pfx & "FIS")))
                       ' The document was uploaded twice, once at save and once after the mark was
                       ' removed. The server therefore holds two headers and six lines between
                       ' them.
                       Assert.Equal(2, CInt(srv.Exec("SELECT COUNT(*) FROM " & pfx & "FIS")))
                       Assert.Equal(6, CInt(srv.Exec("SELECT COUNT(*) FROM " & pfx & "HAR")))
                       ' Each record left waiting on the device reaches the server exactly once.
                       ' The visit table keeps its tb prefix on the server.
                       For Each q In {"PARTI WHERE PARTIKOD = 'P-9'", "STKBARKOD WHERE STKBARKOD = '8690009'", "CARKART WHERE CARKOD = 'C900'",
                                      "STKKART WHERE STKKOD = 'S900'", "tbZIYARET_HAREKETLERI WHERE sCariKod = 'C001'"}
                           Assert.Equal(1, CInt(srv.Exec("SELECT COUNT(*) FROM " & q)))
                       Next
                   End Using
               End Sub, 120)
    End Sub

    ''' <summary>Job 15: a cash-paid invoice (cash slip of 100 on the debit side) is sent; the register's month takes
    ''' its total, 100.</summary>
    <Fact>
    Public Sub CashPaidInvoiceBooksItsTotalToTheRegisterMonth()
        Ui.Run(Sub()
                   DocumentTests.StartWithData() : glb_Versiyon_Server = "1.0"
                   ' FATFISKASREFNO = 1 points the invoice at the cash slip with KASFISREFNO 1
                   ' inserted next. FATFISTIPI = 2 matches the general type row added on the
                   ' server.
                   With New clsFATFIS(True) : .FATFISREFNO = 1 : .FATFISTAR = Today : .FATFISTIPI = 2 : .FATFISKAYNAK = 3 : .FATFISCARKOD = "C001"
                       .FATFISGENTOPLAM = 100 : .FATFISKAPFLAG = 1 : .FATFISKASREFNO = 1 : .Insert_Local() : End With
                   With New clsKASAFIS(True) : .KASFISREFNO = 1 : .KASFISTAR = Today : .KASFISTIPI = 1 : .KASFISKAYNAK = 3 : .KASFISGCFLAG = 1
                       .KASFISKASKOD = "K01" : .KASFISBORCTOP = 100 : .Insert_Local() : End With
                   With New clsKASAHAR(True) : .KASHARREFNO = 1 : .KASHARTAR = Today : .KASHARKASKOD = "K01" : .KASHARGCFLAG = 1 : .KASHARTUTAR = 100 : .Insert_Local() : End With
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       ' The general invoice type 2 lives in the ZENDARIA_MASTER database and is
                       ' given FATGENFTKAS = 1.
                       srv.Exec("INSERT INTO KASAKART (KASKOD, KASADI) VALUES ('K01', 'Merkez Kasa');" &
                                "INSERT INTO ZENDARIA_MASTER..FATGENFISTIP (FATGENFTNO, FATGENFTTIP, FATGENFTIADE, FATGENFTSTK, FATGENFTCAR, FATGENFTKAS) VALUES (2, 2, 0, 0, 0, 1)")
                       ' The connection and the server version check run before Send_tbFATFIS. The
                       ' version value was set on the line above the invoice.
                       Assert.True(StartDBConn())
                       versiyon_kontrol_server()
                       Assert.True(Send_tbFATFIS())
                       Assert.Empty(Messages)
                       Assert.Equal("", srv.Errors)
                       ' The register K01's month row takes the invoice's cash total, 100, on its
                       ' debit.
                       Assert.Equal(100.0, CDbl(srv.Exec("SELECT KASBORC FROM KASMIZDEGER WHERE KASKOD = 'K01' AND KASRAKTIP = 1 AND KASISLTIP = 1")))
                   End Using
               End Sub, 120)
    End Sub

    ''' <summary>Job 15: an order and a dispatch note whose type's counter already has the full width of digits are sent
    ''' with the prefix and the counter as their number, not the placeholder.</summary>
    <Fact>
    Public Sub DocumentsWithAFullWidthCounterAreSentWithTheirNumber()
        Ui.Run(Sub()
                   DocumentTests.StartWithData()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       ' Order type 1 uses counter row 4 (module 17, prefix SP). Dispatch type 2
                       ' uses counter row 5 (module 6, prefix IR). Both have a width of 6 and a
                       ' six-digit counter of 123456.
                       srv.Exec("INSERT INTO SIPFISTIP (SIPFTNO, SIPFTEVRAKNO) VALUES (1, 4);" &
                                "INSERT INTO IRSFISTIP (IRSFTNO, IRSFTEVRAKNO) VALUES (2, 5);" &
                                "INSERT INTO EVRAKNO (EVRNOMODUL, EVRSIRANO, EVRONTAKI, EVRHANEBOY, EVRNO) VALUES (17, 4, 'SP', 6, 123456);" &
                                "INSERT INTO EVRAKNO (EVRNOMODUL, EVRSIRANO, EVRONTAKI, EVRHANEBOY, EVRNO) VALUES (6, 5, 'IR', 6, 123456)")
                       ' SIPFISKAYNAK = 17 and IRSFISKAYNAK = 6 match the EVRNOMODUL values of the
                       ' two counter rows.
                       With New clsSIPFIS(True) : .SIPFISREFNO = 1 : .SIPFISTAR = Today : .SIPFISTIPI = 1 : .SIPFISKAYNAK = 17 : .SIPFISCARKOD = "C001" : .Insert_Local() : End With
                       With New clsSIPHAR(True) : .SIPHARREFNO = 1 : .SIPHARSIRANO = 1 : .SIPHARTAR = Today : .SIPHARSTKKOD = "S001" : .SIPHARMIKTAR = 2 : .Insert_Local() : End With
                       With New clsIRSFIS(True) : .IRSFISREFNO = 1 : .IRSFISTAR = Today : .IRSFISTIPI = 2 : .IRSFISKAYNAK = 6 : .IRSFISCARKOD = "C001" : .Insert_Local() : End With
                       With New clsIRSHAR(True) : .IRSHARREFNO = 1 : .IRSHARSIRANO = 1 : .IRSHARTAR = Today : .IRSHARSTKKOD = "S001" : .IRSHARMIKTAR = 2 : .Insert_Local() : End With
                       ' The order is sent before the version value is set and the connection is
                       ' started. The dispatch note is sent after both.
                       Assert.True(Send_tbSIPFIS())
                       glb_Versiyon_Server = "1.0"
                       Assert.True(StartDBConn())
                       versiyon_kontrol_server()
                       Assert.True(Send_tbIRSFIS())
                       ' Messages and server errors are joined into one string, so a failure shows
                       ' their text in the assertion output.
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                       ' The number is prefix plus counter, "SP" + "123456" = "SP123456", and the
                       ' counter moves on to 123457. The dispatch note follows the same rule with
                       ' "IR".
                       Assert.Equal("SP123456", CStr(srv.Exec("SELECT SIPFISEVRAKNO1 FROM SIPFIS")))
                       Assert.Equal(123457, CInt(srv.Exec("SELECT EVRNO FROM EVRAKNO WHERE EVRSIRANO = 4")))
                       Assert.Equal("IR123456", CStr(srv.Exec("SELECT IRSFISEVRAKNO1 FROM IRSFIS")))
                       Assert.Equal(123457, CInt(srv.Exec("SELECT EVRNO FROM EVRAKNO WHERE EVRSIRANO = 5")))
                   End Using
               End Sub, 120)
    End Sub

    ''' <summary>Job 15: a new stock card whose code the server already has is sent under the next free code; the order
    ''' and dispatch lines and the barcode made with it follow the new code.</summary>
    <Fact>
    Public Sub NewStockCardWithACodeTakenOnTheServerIsSentRenamedWithItsLines()
        Ui.Run(Sub()
                   DocumentTests.StartWithData()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       ' The server already has S900, so the device's new card with that code
                       ' cannot go up as it is.
                       srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI, STKBIRIM) VALUES ('S900', 'Sunucu Stok', 'AD')")
                       With New clsSTKKART(True) : .STKKOD = "S900" : .STKCINSI = "Yeni Stok" : .STKBIRIM = "AD" : .bTransfer = 2 : .Insert_Local() : End With
                       With New clsSTKBARKOD(True) : .STKBARKOD = "8690009" : .STKBARSTKKOD = "S900" : .STKBARKATSAYI = 1 : .STKBARBRMNO = 1 : .bTransfer = 2 : .Insert_Local() : End With
                       With New clsSIPHAR(True) : .SIPHARREFNO = 1 : .SIPHARSIRANO = 1 : .SIPHARTAR = Today : .SIPHARCARKOD = "C001" : .SIPHARSTKKOD = "S900" : .SIPHARMIKTAR = 2 : .Insert_Local() : End With
                       With New clsIRSHAR(True) : .IRSHARREFNO = 1 : .IRSHARSIRANO = 1 : .IRSHARTAR = Today : .IRSHARCARKOD = "C001" : .IRSHARSTKKOD = "S900" : .IRSHARMIKTAR = 2 : .Insert_Local() : End With
                       ' SendStokToServer moves the card to the next code: S900 taken gives S901.
                       ' The barcode on the server points to S901.
                       Assert.True(SendStokToServer())
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                       Assert.Equal("Yeni Stok", CStr(srv.Exec("SELECT STKCINSI FROM STKKART WHERE STKKOD = 'S901'")))
                       Assert.Equal("S901", CStr(srv.Exec("SELECT STKBARSTKKOD FROM STKBARKOD WHERE STKBARKOD = '8690009'")))
                       ' The local order and dispatch lines that used S900 now carry S901, with
                       ' their account unchanged.
                       Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM tbSIPHAR WHERE SIPHARSTKKOD = 'S901' AND SIPHARCARKOD = 'C001'")))
                       Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM tbIRSHAR WHERE IRSHARSTKKOD = 'S901' AND IRSHARCARKOD = 'C001'")))
                   End Using
               End Sub, 120)
    End Sub

    ''' <summary>Job 15: an order whose account title, description and address hold an apostrophe is sent with these
    ''' texts as typed.</summary>
    <Fact>
    Public Sub OrderWithAnApostropheInItsTextsIsSent()
        Ui.Run(Sub()
                   DocumentTests.StartWithData()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       With New clsSIPFIS(True) : .SIPFISREFNO = 1 : .SIPFISTAR = Today : .SIPFISTIPI = 1 : .SIPFISKAYNAK = 17 : .SIPFISCARKOD = "C001"
                           ' An apostrophe ends a T-SQL string literal. These three texts check
                           ' that values holding one arrive exactly as typed.
                           .SIPFISCARUNVAN = "O'Brien Gıda" : .SIPFISACIKLAMA1 = "Kapıya bırakın, Ali'ye" : .SIPFISADRES1 = "Çınar'ın yanı" : .Insert_Local() : End With
                       With New clsSIPHAR(True) : .SIPHARREFNO = 1 : .SIPHARSIRANO = 1 : .SIPHARTAR = Today : .SIPHARSTKKOD = "S001" : .SIPHARMIKTAR = 2 : .Insert_Local() : End With
                       Assert.True(Send_tbSIPFIS())
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                       Assert.Equal("O'Brien Gıda", CStr(srv.Exec("SELECT SIPFISCARUNVAN FROM SIPFIS")))
                       Assert.Equal("Kapıya bırakın, Ali'ye", CStr(srv.Exec("SELECT SIPFISACIKLAMA1 FROM SIPFIS")))
                       Assert.Equal("Çınar'ın yanı", CStr(srv.Exec("SELECT SIPFISADRES1 FROM SIPFIS")))
                       ' The order's line arrives along with the header.
                       Assert.Equal(1, CInt(srv.Exec("SELECT COUNT(*) FROM SIPHAR WHERE SIPHARSTKKOD = 'S001'")))
                   End Using
               End Sub, 120)
    End Sub

    ''' <summary>Job 20: an order closing slip takes the account's open orders (or the one picked in frmSiparisSelect)
    ''' downloaded from the server stand-in, places their lines, is filled by scanning, saved and sent; the server's
    ''' order line is then delivered.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub OrderClosingSlipPlacesTheServersOpenOrdersAndDeliversThem(picked As Boolean)
        Ui.Run(Sub()
                   DocumentTests.StartWithData() : glb_Versiyon_Server = "1.0"
                   ' The local order type 2 "Sipariş Kapama" and its general type are inserted
                   ' directly. Type 2 is what the type picker is asked for below.
                   Sql("INSERT INTO tbSIPFISTIP (SIPFTMODUL,SIPFTNO,SIPFTKOD,SIPFTACIKLAMA,SIPFTFATFTNO) VALUES (17,2,'SK','Sipariş Kapama',2)")
                   Sql("INSERT INTO tbSIPGENFISTIP (SIPGENFTNO,SIPGENFTKOD,SIPGENFTACIKLAMA,SIPGENFTTIP,SIPGENFTACKAPA) VALUES (2,'SK','Sipariş Kapama',2,2)")
                   ' When picked is False, the setting is "1" and the account's open orders are
                   ' taken without a picker. When picked is True, it is "0" and frmSiparisSelect
                   ' is shown.
                   SaveSetting("glb_bFisYazdirilmasin", "1") : SaveSetting("glb_bCariBaglantiliTumSiparisDetaylariniGetir", If(picked, "0", "1"))
                   SaveSetting("glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan", "1") : LoadSettings()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       ' The server holds open order 100 for C001, with SIPFISAKFLAG 1, and two
                       ' lines added below.
                       srv.Exec("INSERT INTO SIPFIS (SIPFISREFNO,SIPFISTAR,SIPFISTIPI,SIPFISKAYNAK,SIPFISKAYONC,SIPFISAKFLAG,SIPFISTESLIMFLAG,SIPFISGCFLAG,SIPFISCARKOD,SIPFISCARUNVAN,SIPFISANADEPO) VALUES (100,'2025-01-10 00:00:00',1,17,1,1,0,2,'C001','Akın Gıda','01')")
                       ' The values are the line number, stock, name, quantity, price and tracking
                       ' number: S001 with 5 at 12.5 (T000001), S002 with 3 at 20 (T000002).
                       For Each l In {"1,'S001','Elma',5,12.5,'T000001'", "2,'S002','Armut',3,20,'T000002'"}
                           srv.Exec("INSERT INTO SIPHAR (SIPHARREFNO,SIPHARTAR,SIPHARGCFLAG,SIPHARCARKOD,SIPHARAKFLAG,SIPHARTESFLAG,SIPHARSTKBRM,SIPHARSIRANO,SIPHARSTKKOD,SIPHARSTKCINS,SIPHARMIKTAR,SIPHARFIYAT,SIPHARTAKIPNO,SIPHARKALMIKTAR) " &
                                    "VALUES (100,'2025-01-10 00:00:00',2,'C001',1,0,'AD'," & l & ",0)")
                       Next
                       ' The lines were inserted with 0 remaining. This makes each line's
                       ' remaining quantity equal its ordered quantity.
                       srv.Exec("UPDATE SIPHAR SET SIPHARKALMIKTAR = SIPHARMIKTAR")
                       Dim list As New frmSiparisler, placed As Integer = -1
                       Go("frmSiparisler", Sub(f) Press(f, "Yeni").PerformClick())
                       Go("frmFisTipSelect", Sub(f)
                                                 Dim t = CType(f, frmFisTipSelect)
                                                 ' The type is found by its text in column 1 rather
                                                 ' than its position in the list. It is both selected
                                                 ' and focused before Devam.
                                                 Dim it = t.lwList.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = "Sipariş Kapama")
                                                 it.Selected = True : it.Focused = True
                                                 t.cmdDevam.PerformClick()
                                             End Sub)
                       Go("frmCariKartSelect", Sub(f) PickAccount(CType(f, frmCariKartSelect), "C001"))
                       Go("frmFis", Sub(f) CType(f, frmFis).btnSiparisSec.PerformClick())
                       If picked Then Go("frmSiparisSelect", Sub(f) CType(f, frmSiparisSelect).btnSec.PerformClick())
                       Go("frmFis", Sub(f)
                                        ' The count is read before scanning, so 2 means both
                                        ' server order lines were placed on the slip.
                                        placed = CType(CType(f, frmFis).dgDetay.DataSource, DataTable).Rows.Count
                                        Scan(CType(f, frmFis), "8690001")
                                    End Sub)
                       ' A quantity of 5 on S001 covers the whole of T000001 and leaves T000002
                       ' untouched.
                       Quantity("5")
                       Go("frmFis", Sub(f) CType(f, frmFis).btnKaydet.PerformClick())
                       Go("frmSiparisler", Sub(f)
                                               Press(f, "SisGonder").PerformClick()
                                               f.Close()
                                           End Sub)
                       Play(AddressOf list.FormShow)
                       Assert.Equal({"Kaydetmek istediğinizden emin misiniz?"}, Messages)
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(2, placed)
                       ' The local line for S001 has 0 remaining: 5 ordered minus 5 delivered.
                       Assert.Equal(0.0, CDbl(Sql("SELECT SIPHARKALMIKTAR FROM tbSIPHAR WHERE bTransfer = -1 AND SIPHARSTKKOD = 'S001'")))
                       ' The closing slip is sent (bTransfer 1) and carries SIPFISAKFLAG 2.
                       Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM tbSIPFIS WHERE bTransfer = 1 AND SIPFISAKFLAG = 2")))
                       ' On the server, T000001 is delivered in full: 5 delivered, flag 1. T000002
                       ' keeps its 3 remaining.
                       Assert.Equal(5.0, CDbl(srv.Exec("SELECT SIPHARTESMIKTAR FROM SIPHAR WHERE SIPHARTAKIPNO = 'T000001'")))
                       Assert.Equal(1, CInt(srv.Exec("SELECT SIPHARTESFLAG FROM SIPHAR WHERE SIPHARTAKIPNO = 'T000001'")))
                       Assert.Equal(3.0, CDbl(srv.Exec("SELECT SIPHARKALMIKTAR FROM SIPHAR WHERE SIPHARTAKIPNO = 'T000002'")))
                       ' Exactly one server header for C001 has SIPFISAKFLAG 2. That is the
                       ' uploaded closing slip, since order 100 was inserted with flag 1.
                       Assert.Equal(1, CInt(srv.Exec("SELECT COUNT(*) FROM SIPFIS WHERE SIPFISAKFLAG = 2 AND SIPFISCARKOD = 'C001'")))
                   End Using
               End Sub, 120)
    End Sub
End Class
