Imports System.Data.SqlServerCe
Imports System.Reflection

''' <summary>Jobs 23–30: account and stock cards, labels, day-end reports and visit tracking, driven through the
''' program's forms as the menus open them, on a local database filled as a download fills it.</summary>
Public Class CardJobTests
    ''' <summary>The printer: COM mode on a port whose bytes the CommDev stand-in writes to a file; returns that file.</summary>
    Private Shared Function ComPrinter() As String
        ' The directory sits under the program folder. Its path goes into PRILA_DEVICE_OUT, so the
        ' port output lands in a known place that Printed can read back.
        Dim dir = sProgramPath & "device-out"
        Environment.SetEnvironmentVariable("PRILA_DEVICE_OUT", dir)
        ' With preview off and a print count of 1, each print writes a single copy straight to the
        ' port file. The expected texts below can then compare against exactly one copy.
        glb_PrnUse = "COM" : sPrinterPort = "COM1" : glb_PrinterBaudRate = 9600 : glb_bPrintPreview = 0 : glb_nPrintCount = 1
        ' The file is named after the port set just above; changing sPrinterPort without changing
        ' this name would make Printed report "(nothing printed)".
        Return Path.Combine(dir, "COM1.txt")
    End Function

    ''' <summary>
    ''' The invariant culture makes "1250.5", "-300" and "7.25" parse the same on a machine whose
    ''' culture writes the decimal point as a comma.
    ''' </summary>
    Private Shared Function Num(s As String) As Double
        Return Double.Parse(s, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>What reached the printer, line by line with the trailing blanks (and the engine's closing NUL byte) cut.</summary>
    Private Shared Function Printed(file As String) As String
        ' A missing file is turned into a readable text instead of an exception, so a test that
        ' expected output fails with a plain string mismatch.
        If Not IO.File.Exists(file) Then Return "(nothing printed)"
        ' Code page 28591 maps each byte to one character, so the printer bytes come back
        ' unchanged. NUL characters are dropped wherever they occur, not only at the end.
        Dim got = IO.File.ReadAllText(file, Text.Encoding.GetEncoding(28591)).Replace(ChrW(0), "")
        ' The text is split on CRLF and each line loses its trailing spaces, then the whole text
        ' loses its trailing blank lines. Padding from fixed-width template fields therefore does
        ' not have to appear in the expected strings.
        Return String.Join(vbCrLf, got.Split({vbCrLf}, StringSplitOptions.None).Select(Function(l) l.TrimEnd())).TrimEnd()
    End Function

    ''' <summary>
    ''' The row is chosen by moving the grid's current cell to column 0 of row i. The buttons
    ''' pressed afterwards in the tests act on that row.
    ''' </summary>
    Private Shared Sub Row(g As DataGrid, i As Integer)
        g.CurrentCell = New DataGridCell(i, 0)
    End Sub

    ''' <summary>
    ''' The grid's DataSource must be a DataTable, or the cast throws. CStr throws
    ''' InvalidCastException on a DBNull cell, so only columns known to hold values are read this
    ''' way.
    ''' </summary>
    Private Shared Function Cell(g As DataGrid, i As Integer, col As String) As String
        Return CStr(CType(g.DataSource, DataTable).Rows(i)(col))
    End Function

    ''' <summary>A started program whose local tables hold what a download brings: accounts with addresses, price types,
    ''' stock cards with barcodes and prices, VAT sections, currencies and warehouse balances.</summary>
    Private Shared Sub StartWithData()
        ' The program is started before any table class is built or any row inserted.
        StartProgram()
        ' The names are split on single spaces, so the list must keep exactly one space between
        ' names and none at either end. An empty entry would match no type.
        For Each n In ("clsCARKART clsADRESLER clsBASLIKTAN clsSTKKART clsSTKBARKOD clsSTKFIYAT clsSTKFIYTIP clsKDVKISIM clsDOVTUR " &
                       "clsSTKBIRIM clsRENKBEDEN clsSTKBOYUT clsBARKODBOY clsDEPSTKKART clsFATFIS clsFATGENFISTIP clsOZELKOD clsFATFISTIP clsPARTI").Split(" "c)
            ' Each class is found by its exact name among the program assembly's types and
            ' constructed with one False argument. First throws InvalidOperationException when no
            ' type has that name, so a renamed class breaks setup here rather than later.
            Activator.CreateInstance(GetType(frmCariKartSelect).Assembly.GetTypes().First(Function(t) t.Name = n), New Object() {False})
        Next
        ' Three accounts with a positive, a negative and a zero balance. Only Akın Gıda and Çınar
        ' Market contain "ın", and the account-search tests rely on that.
        For Each s In {"C001|Akın Gıda|1250.5", "C002|Bora Ltd|-300", "C003|Çınar Market|0"}
            Dim p = s.Split("|"c)
            ' Every account gets the same flag value 1 and a credit limit of 5000; only code,
            ' title and balance differ.
            Sql("INSERT INTO tbCARKART (CARKOD,CARUNVAN,CARBAKIYE,CARCALFLAG,CARKREDILIMIT) VALUES (@p0,@p1,@p2,1,5000)", p(0), p(1), Num(p(2)))
        Next
        ' Items 1 and 2 of module 2, subject 41, give the two address titles. The account-card
        ' test fills both addresses, the second through the SEVK fields.
        Sql("INSERT INTO tbBASLIKTAN (BASMODUL,BASKONU,BASITEMNO,BASKOD) VALUES (2,41,1,'FATURA')")
        Sql("INSERT INTO tbBASLIKTAN (BASMODUL,BASKONU,BASITEMNO,BASKOD) VALUES (2,41,2,'SEVK')")
        ' Only C001 has an address row, and it is the first address of type 1.
        Sql("INSERT INTO tbADRESLER (ADRMODUL,ADRKONU,ADRTIP,ADRKOD1,ADRITEMNO,ADRYETKILI,ADRADRES1,ADRADRES2,ADRADRES3,ADRIL,ADRILCE,ADRTEL1,ADRTEL2) " &
            "VALUES (2,1,1,'C001',1,'Ayşe Kaya','Atatürk Cad. 5','Kat 2','','İzmir','Konak','0232 111','0232 222')")
        ' Price types 2 and 3 are the ones the stock prices below use, which is why lookups show
        ' "Perakende" and "Toptan". Type 1 has no prices and never appears.
        For Each s In {"1|Alış", "2|Perakende", "3|Toptan"}
            Sql("INSERT INTO tbSTKFIYTIP (STKFTFIYNO,STKFTFIYADI) VALUES (@p0,@p1)", CInt(s.Split("|"c)(0)), s.Split("|"c)(1))
        Next
        ' Section 1 is 8 percent and section 2 is 18 percent. Every local price below uses section
        ' 1, so local lookups show "%8".
        Sql("INSERT INTO tbKDVKISIM (KDVKISNO,KDVKISACIKLAMA,KDVKISORAN) VALUES (1,'KDV 8',8)")
        Sql("INSERT INTO tbKDVKISIM (KDVKISNO,KDVKISACIKLAMA,KDVKISORAN) VALUES (2,'KDV 18',18)")
        Sql("INSERT INTO tbDOVTUR (DOVTURKOD,DOVTURADI) VALUES ('TL','Türk Lirası')")
        Sql("INSERT INTO tbSTKBIRIM (STKBIRIMKOD,STKBIRIMAD) VALUES ('AD','Adet')")
        Sql("INSERT INTO tbSTKBIRIM (STKBIRIMKOD,STKBIRIMAD) VALUES ('KG','Kilogram')")
        ' S003 has an 8-digit barcode and the other two have 13-digit ones. The label test uses
        ' this difference to choose between the EAN8 and EAN13 templates.
        For Each s In {"S001|Elma|8690001000011|12.5|40", "S002|Armut|8690002000010|20|15", "S003|Kiraz|86900030|7.25|3"}
            Dim p = s.Split("|"c)
            ' The last field becomes the stock balance, for example 40 for Elma. Every card is in
            ' unit KG with general VAT section 1.
            Sql("INSERT INTO tbSTKKART (STKKOD,STKCINSI,STKBIRIM,STKBAKIYE,STKGENKDVNO,STKCALFLAG) VALUES (@p0,@p1,'KG',@p2,1,1)", p(0), p(1), Num(p(4)))
            Sql("INSERT INTO tbSTKBARKOD (STKBARKOD,STKBARSTKKOD,STKBARKATSAYI,STKBARBRMNO) VALUES (@p0,@p1,1,1)", p(2), p(0))
            ' Each item gets price type 2 at the listed amount and type 3 at 90 percent of it:
            ' Elma 12.5 and 11.25, Armut 20 and 18, Kiraz 7.25 and 6.525.
            Sql("INSERT INTO tbSTKFIYAT (STKFIYSTKKOD,STKFIYNO,STKFIYTUTAR,STKFIYKDVNO,STKFIYDOVKOD,STKFIYDOVTUR) VALUES (@p0,2,@p1,1,'TL','TL')", p(0), Num(p(3)))
            Sql("INSERT INTO tbSTKFIYAT (STKFIYSTKKOD,STKFIYNO,STKFIYTUTAR,STKFIYKDVNO,STKFIYDOVKOD,STKFIYDOVTUR) VALUES (@p0,3,@p1,1,'TL','TL')", p(0), Num(p(3)) * 0.9)
        Next
        ' Globals other tests may have changed go back to what a fresh start has.
        bOnlineCariKart = 0 : bOnlineStokKart = 0 : glb_bRotaTakibiYapilsin = 0 : glb_Versiyon_Server = "1.0" : glb_sDefaultCariKod = "" : glb_sSTKOZKOD1 = ""
    End Sub

    ''' <summary>
    ''' Each list item gives its text (the amount), its first sub-item (the price-type name) and its
    ''' second sub-item (the VAT rate after a "%"). Items are joined with "; " in list order, so the
    ''' expected strings fix the order of the rows.
    ''' </summary>
    Private Shared Function Prices(lw As ListView) As String
        Return String.Join("; ", lw.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text & " %" & i.SubItems(2).Text))
    End Function

    ''' <summary>
    ''' Counts the rows of the bound DataTable, not the rows drawn on screen.
    ''' </summary>
    Private Shared Function Rows(g As DataGrid) As Integer
        Return CType(g.DataSource, DataTable).Rows.Count
    End Function

    ''' <summary>The server's rows for the online modes: accounts with an address and movements, delivery notes with lines,
    ''' stock cards with barcodes and prices.</summary>
    Private Shared Sub SeedServer(srv As ServerStandIn)
        ' Both server accounts share one CAROZKOD5 value. The online route test lists exactly
        ' these two accounts.
        srv.Exec("INSERT INTO CARKART (CARKOD,CARUNVAN,CARBAKIYE,CARCALFLAG,CAROZKOD5) VALUES ('S-C1','Sunucu Ana Bayi',780.25,1,'PSCPCCP')")
        srv.Exec("INSERT INTO CARKART (CARKOD,CARUNVAN,CARBAKIYE,CARCALFLAG,CAROZKOD5) VALUES ('S-C2','Sunucu Şube',0,1,'PSCPCCP')")
        ' The server's first address title is MERKEZ, unlike the local FATURA, so the online
        ' detail view showing "MERKEZ" proves the title came from the server.
        srv.Exec("INSERT INTO BASLIKTAN (BASMODUL,BASKONU,BASITEMNO,BASKOD) VALUES (2,41,1,'MERKEZ')")
        srv.Exec("INSERT INTO ADRESLER (ADRMODUL,ADRKONU,ADRTIP,ADRKOD1,ADRITEMNO,ADRYETKILI,ADRADRES1,ADRADRES2,ADRADRES3,ADRIL,ADRILCE,ADRTEL1,ADRTEL2) " &
                 "VALUES (2,1,1,'S-C1',1,'Veli Can','Sanayi Sit. 9','','','Bursa','Nilüfer','0224 1','')")
        ' A debit of 1000 and a credit of 219.75 (movement flags 1 and 2) give 1000 − 219.75 =
        ' 780.25, the balance stored on S-C1. The online statement shows exactly these two rows.
        srv.Exec("INSERT INTO CARHAR (CARHARCARKOD,CARHARTAR,CARHARISTIPKOD,CARHAREVRAKNO,CARHARGCFLAG,CARHARTUTAR,CARHARREFNO,CARHARSIRANO,CARHARKAYONC,CARHARVADETAR,CARHARACIKLAMA) VALUES ('S-C1','2024-02-01',1,'F-10',1,1000,1,1,0,'2024-03-01','')")
        srv.Exec("INSERT INTO CARHAR (CARHARCARKOD,CARHARTAR,CARHARISTIPKOD,CARHAREVRAKNO,CARHARGCFLAG,CARHARTUTAR,CARHARREFNO,CARHARSIRANO,CARHARKAYONC,CARHARVADETAR,CARHARACIKLAMA) VALUES ('S-C1','2024-02-10',2,'T-3',2,219.75,2,1,0,'2024-02-10','')")
        ' The notes' type 2 carries the description that the delivery-note list shows beside each
        ' note.
        srv.Exec("INSERT INTO IRSFISTIP (IRSFTNO,IRSFTACIKLAMA) VALUES (2,'Satış İrsaliyesi')")
        ' Loop i = 1 and 2 builds notes 101 and 102 for S-C1, numbered I-1 and I-2 on consecutive
        ' days. Each has two lines; the first line's quantity is i × 2.5, so note I-2 has 5 of
        ' Sunucu Elma.
        For i = 1 To 2
            srv.Exec("INSERT INTO IRSFIS (IRSFISREFNO,IRSFISCARKOD,IRSFISTAR,IRSFISEVRAKNO1,IRSFISTIPI,IRSFISGENTOPLAM,IRSFISACIKLAMA1) VALUES (" & (100 + i) & ",'S-C1','2024-02-0" & i & "','I-" & i & "',2," & (i * 111.111) & ",'not " & i & "')")
            srv.Exec("INSERT INTO IRSHAR (IRSHARREFNO,IRSHARSIRANO,IRSHARSTKKOD,IRSHARSTKCINS,IRSHARMIKTAR,IRSHARMIKTAR2,IRSHARACIKLAMA) VALUES (" & (100 + i) & ",1,'SS1','Sunucu Elma'," & (i * 2.5) & ",0,'')")
            srv.Exec("INSERT INTO IRSHAR (IRSHARREFNO,IRSHARSIRANO,IRSHARSTKKOD,IRSHARSTKCINS,IRSHARMIKTAR,IRSHARMIKTAR2,IRSHARACIKLAMA) VALUES (" & (100 + i) & ",2,'SS2','Sunucu Armut',1,0,'')")
        Next
        ' The server defines only price type 2, so server items show one price row each.
        srv.Exec("INSERT INTO STKFIYTIP (STKFTFIYNO,STKFTFIYADI) VALUES (2,'Perakende')")
        ' VAT and currency go into the master database rather than the company one. VAT section 1
        ' is 18 percent there, so "%18" in the online results shows the values were read from the
        ' server.
        srv.Exec("INSERT INTO ZENDARIA_MASTER..KDVKISIM (KDVKISNO,KDVKISACIKLAMA,KDVKISORAN) VALUES (1,'KDV 18',18)")
        srv.Exec("INSERT INTO ZENDARIA_MASTER..DOVTUR (DOVTURKOD,DOVTURADI) VALUES ('TL','Türk Lirası')")
        ' Two server items with their own codes, barcodes and retail prices of 14.5 and 22. None
        ' of them exists locally.
        For Each st In {"SS1|Sunucu Elma|2000000000011|14.5", "SS2|Sunucu Armut|2000000000028|22"}
            Dim p = st.Split("|"c)
            ' Each server card has a balance of 7, unit AD and an empty second unit.
            srv.Exec("INSERT INTO STKKART (STKKOD,STKCINSI,STKBIRIM,STKBIRIM2,STKBAKIYE,STKGENKDVNO,STKCALFLAG) VALUES ('" & p(0) & "','" & p(1) & "','AD','',7,1,1)")
            srv.Exec("INSERT INTO STKBARKOD (STKBARKOD,STKBARSTKKOD,STKBARKATSAYI,STKBARBRMNO,STKBARBOYUT1,STKBARBOYUT2) VALUES ('" & p(2) & "','" & p(0) & "',1,1,0,0)")
            srv.Exec("INSERT INTO STKFIYAT (STKFIYSTKKOD,STKFIYNO,STKFIYTUTAR,STKFIYKDVNO,STKFIYDOVKOD,STKFIYDOVTUR) VALUES ('" & p(0) & "',2," & p(3) & ",1,'TL','TL')")
        Next
    End Sub

    ''' <summary>Job 23: Cari İşlemler → "..." finds accounts by part of the title and makes one the working account;
    ''' Cari Kartlar → Yeni (an empty code first) saves a card with both addresses, Düzelt changes it, Detay shows the
    ''' address.</summary>
    <Fact>
    Public Sub AccountCardsAreFoundChosenCreatedAndEdited()
        Ui.Run(Sub()
                   StartWithData()
                   ' These values are filled inside the form handlers and only compared after the
                   ' flow has run.
                   Dim found = 0, chosen = "", suggested = "", edit = "", address = ""
                   ' The search button on the account menu opens the account picker; the handler
                   ' registered next drives it.
                   Go("frmCariIslemler", Sub(f) CType(f, frmCariIslemler).cmdBul.PerformClick())
                   Go("frmCariKartSelect", Sub(f)
                                               Dim s = CType(f, frmCariKartSelect)
                                               ' The part-of-title search "ın" finds Akın Gıda and
                                               ' Çınar Market but not Bora Ltd. That gives 2 rows,
                                               ' and row 1 is Çınar Market (C003).
                                               s.txtCariKod.Text = "ın"
                                               s.cmdBul.PerformClick()
                                               found = Rows(s.dgList)
                                               Row(s.dgList, 1)
                                               ' Choosing makes the account the working one. The
                                               ' menu then shows its title and glb_sDefaultCariKod
                                               ' holds its code.
                                               s.cmdSec.PerformClick()
                                           End Sub)
                   Go("frmCariIslemler", Sub(f)
                                             chosen = CType(f, frmCariIslemler).lblCariUnvan.Text & "|" & glb_sDefaultCariKod
                                             Tap(CType(f, frmCariIslemler).btnCariKartlar)
                                         End Sub)
                   Go("frmCariKartSelect", Sub(f) CType(f, frmCariKartSelect).cmdYeni.PerformClick())
                   Go("frmCariKartItem", Sub(f)
                                             Dim i = CType(f, frmCariKartItem)
                                             ' Saving with the code still empty is refused with
                                             ' "Lütfen cari kod giriniz!". That is the only
                                             ' message this whole test allows.
                                             i.btnKaydet.PerformClick()
                                             ' With C001 to C003 present and the code box empty,
                                             ' the next-code button proposes C004.
                                             i.btnNEXTCARKOD.PerformClick()
                                             suggested = i.txtCARKOD.Text
                                             i.txtCARUNVAN.Text = "Deniz Tekstil"
                                             i.txtADRADRES1.Text = "Liman Sok. 3" : i.txtADRIL.Text = "Mersin"
                                             ' The first address gets street and city. The SEVK
                                             ' fields get the second address, which the edit step
                                             ' later reads back.
                                             i.txtADRADRES1SEVK.Text = "Depo Yolu 1"
                                             i.btnKaydet.PerformClick()
                                         End Sub)
                   Go("frmCariKartSelect", Sub(f)
                                               ' After the save, row 0 of the list holds the new
                                               ' card. The edit step checks this by reading back
                                               ' "Deniz Tekstil".
                                               Row(CType(f, frmCariKartSelect).dgList, 0)
                                               CType(f, frmCariKartSelect).cmdDuzelt.PerformClick()
                                           End Sub)
                   Go("frmCariKartItem", Sub(f)
                                             Dim i = CType(f, frmCariKartItem)
                                             edit = i.txtCARUNVAN.Text & "|" & i.txtADRIL.Text & "|" & i.txtADRADRES1SEVK.Text
                                             ' Only title and city change. The first street, read
                                             ' later in the detail view, must remain "Liman Sok.
                                             ' 3".
                                             i.txtCARUNVAN.Text = "Deniz Tekstil AŞ" : i.txtADRIL.Text = "Adana"
                                             i.btnKaydet.PerformClick()
                                         End Sub)
                   Go("frmCariKartSelect", Sub(f)
                                               Dim s = CType(f, frmCariKartSelect)
                                               Row(s.dgList, 0)
                                               s.btnDetay.PerformClick()
                                               ' The detail view shows the edited title, the
                                               ' unchanged first street and the new city, proving
                                               ' that Düzelt kept the rest of the address.
                                               address = Cell(s.dgList, 0, "CARUNVAN") & "|" & s.lblAdr1.Text & "|" & s.lblIl.Text
                                               s.cmdVazgec.PerformClick()
                                           End Sub)
                   Go("frmCariIslemler", Sub(f) Tap(CType(f, frmCariIslemler).btnAnaMenu))
                   ' The handlers above run as this call shows the menu and its forms open in
                   ' turn, so every assertion comes after it.
                   Play(New frmCariIslemler, Sub(f) f.FormShow())
                   Assert.Equal(2, found)
                   Assert.Equal("Çınar Market|C003", chosen)
                   Assert.Equal("C004", suggested)
                   Assert.Equal("Deniz Tekstil|Mersin|Depo Yolu 1", edit)
                   Assert.Equal("Deniz Tekstil AŞ|Liman Sok. 3|Adana", address)
                   ' The assertion expects the transfer flag of the card created and then edited
                   ' on the device to read 2.
                   Assert.Equal(2, CInt(Sql("SELECT bTransfer FROM tbCARKART WHERE CARKOD = 'C004'")))
                   Assert.Equal("Lütfen cari kod giriniz!", String.Join(" | ", Messages))
               End Sub)
    End Sub

    ''' <summary>Job 23 online: the list, the address and the chosen card come from the server; the code suggestion asks
    ''' the server; a card saved on the device reaches the server with the next send (Faturalar → Sis. Gönder).</summary>
    <Fact>
    Public Sub AccountCardsOnlineComeFromTheServerAndNewOnesAreUploaded()
        Using srv As New ServerStandIn
            Ui.Run(Sub()
                       StartWithData()
                       srv.PointProgramAtIt()
                       SeedServer(srv)
                       bOnlineCariKart = 1
                       Dim found = 0, address = "", suggested = ""
                       Go("frmCariKartSelect", Sub(f)
                                                   Dim s = CType(f, frmCariKartSelect)
                                                   ' A lower-case search matches both server titles,
                                                   ' which start with "Sunucu", so 2 rows come back.
                                                   s.txtCariKod.Text = "sunucu"
                                                   s.cmdBul.PerformClick()
                                                   found = Rows(s.dgList)
                                                   Row(s.dgList, 0)
                                                   s.btnDetay.PerformClick()
                                                   ' lblKod shows the address title MERKEZ from the
                                                   ' server, not an account code, and the street and
                                                   ' city come from the server's address row.
                                                   address = s.lblKod.Text & "|" & s.lblAdr1.Text & "|" & s.lblIl.Text
                                                   s.Button1.PerformClick()
                                                   s.cmdYeni.PerformClick()
                                               End Sub)
                       Go("frmCariKartItem", Sub(f)
                                                 Dim i = CType(f, frmCariKartItem)
                                                 ' With the prefix "S-C" and server codes S-C1 and
                                                 ' S-C2, the suggestion asked of the server is S-C3.
                                                 i.txtCARKOD.Text = "S-C"
                                                 i.btnNEXTCARKOD.PerformClick()
                                                 suggested = i.txtCARKOD.Text
                                                 i.txtCARUNVAN.Text = "Yeni Bayi"
                                                 i.txtADRADRES1.Text = "Çarşı 7"
                                                 ' The card is saved on the device. The server only
                                                 ' gets it with the send further down.
                                                 i.btnKaydet.PerformClick()
                                             End Sub)
                       Go("frmCariKartSelect", Sub(f)
                                                   Dim s = CType(f, frmCariKartSelect)
                                                   ' "ana" matches only Sunucu Ana Bayi, so row 0 is
                                                   ' S-C1.
                                                   s.txtCariKod.Text = "ana"
                                                   s.cmdBul.PerformClick()
                                                   Row(s.dgList, 0)
                                                   s.cmdSec.PerformClick()
                                               End Sub)
                       Dim sel As New frmCariKartSelect
                       Play(sel, Sub(f) f.FormSelect())
                       Assert.Equal(2, found)
                       Assert.Equal("MERKEZ|Sanayi Sit. 9|Bursa", address)
                       Assert.Equal("S-C3", suggested)
                       ' The chosen card carries the server balance 1000 − 219.75 = 780.25. It is
                       ' printed with the invariant culture so the expected text is the same on
                       ' any machine.
                       Assert.Equal("Sunucu Ana Bayi 780.25", sel.cCARKART.CARUNVAN & " " & sel.cCARKART.CARBAKIYE.ToString(Globalization.CultureInfo.InvariantCulture))
                       Go("frmFaturalar", Sub(f)
                                              ' Sis. Gönder on the invoice menu sends device data,
                                              ' and the new account card and its address go along
                                              ' with it.
                                              CType(f, frmFaturalar).cmdSisGonder.PerformClick()
                                              CType(f, frmFaturalar).cmdKapat.PerformClick()
                                          End Sub)
                       Play(New frmFaturalar, Sub(f) f.FormShow())
                       Assert.Equal("Yeni Bayi", srv.Exec("SELECT CARUNVAN FROM CARKART WHERE CARKOD = 'S-C3'"))
                       Assert.Equal("Çarşı 7", srv.Exec("SELECT ADRADRES1 FROM ADRESLER WHERE ADRKOD1 = 'S-C3'"))
                       ' An empty join means no message was shown at all during the online run.
                       Assert.Equal("", String.Join(" | ", Messages))
                   End Sub)
        End Using
    End Sub

    ''' <summary>Job 24: Cari Kartlar → Döküm (first with no account listed) shows the movements and the balance; Yazdır
    ''' prints the statement on the COM printer.</summary>
    <Fact>
    Public Sub AccountStatementIsShownAndPrinted()
        Ui.Run(Sub()
                   StartWithData()
                   ' The movements for C001 run 500 debit, 200 credit, 950.5 debit. The running
                   ' balance goes 500, 300, 1250.5, which matches the card balance of 1250.5 set
                   ' at start.
                   For Each m In {"2024-03-01|SF|F-001|500|0|500", "2024-03-05|TH|T-017|0|200|300", "2024-03-09|SF|F-002|950.5|0|1250.5"}
                       Dim p = m.Split("|"c)
                       ' The date is used both as movement date and as due date (the same
                       ' parameter @p0 twice).
                       Sql("INSERT INTO tbCariHareket (CariKod,Tarih,FisTipKod,EvrakNo,Borc,Alacak,Bakiye,dtVade,Aciklama) VALUES ('C001',@p0,@p1,@p2,@p3,@p4,@p5,@p0,'')",
                           Date.Parse(p(0)), p(1), p(2), Num(p(3)), Num(p(4)), Num(p(5)))
                   Next
                   ' The template has a header, a line per movement and a footer. Each field is
                   ' given as "name|field number|alignment|format". A field prints in the width of
                   ' its bracketed slot: "[F1  ]" is six characters, so "C001" is followed by two
                   ' blanks.
                   Template("CARIDOKUM", "CARI DOKUM [F1  ] [F2            ]", "[F3    ] [F4][F5   ][F6      ][F7      ][F8      ]", "BAKIYE [F9       ]",
                            "CARIKOD|1|Left|", "CARIUNVAN|2|Left|", "TARIH|3|Left|dd.MM.yy", "FISTIPKOD|4|Left|", "EVRAKNO|5|Left|",
                            "BORC|6|Right|0.00", "ALACAK|7|Right|0.00", "BAKIYE|8|Right|0.00", "KALANBAKIYE|9|Right|0.00")
                   ' The flag is cleared and the report name set to the template just stored.
                   ' Printing then uses CARIDOKUM directly, with nothing to pick.
                   glb_bRptCariDokumSorulsun = 0 : glb_RptCariDokum = "CARIDOKUM"
                   Dim out = ComPrinter()
                   ' The test sets the program's kisit_CariDokum setting to 1.
                   kisit_CariDokum = 1
                   Dim shown = ""
                   Go("frmCariKartSelect", Sub(f)
                                               Dim s = CType(f, frmCariKartSelect)
                                               ' Döküm before any search has no row to act on and
                                               ' gives "Lütfen bir cari seçiniz!". The search then
                                               ' lists C001 in row 0.
                                               s.cmdDokum.PerformClick()
                                               s.cmdBul.PerformClick()
                                               Row(s.dgList, 0)
                                               s.cmdDokum.PerformClick()
                                           End Sub)
                   Go("frmCariHareket", Sub(f)
                                            Dim h = CType(f, frmCariHareket)
                                            ' Three movements, the working title and the balance,
                                            ' formatted with PARA_FORMAT after "Bakiye:".
                                            shown = Rows(h.dgList) & "|" & h.lblUnvan.Text & "|" & h.lblCariBakiye.Text
                                            h.cmdYazdir.PerformClick()
                                        End Sub)
                   Go("frmCariHareket", Sub(f) CType(f, frmCariHareket).cmdKapat.PerformClick())
                   Go("frmCariKartSelect", Sub(f) CType(f, frmCariKartSelect).cmdVazgec.PerformClick())
                   Play(New frmCariKartSelect, Sub(f) f.FormSelect())
                   ' The on-screen balance uses the program's money format. The printed one below
                   ' uses the template's 0.00 format.
                   Assert.Equal("3|Akın Gıda|Bakiye:" & Format(1250.5, PARA_FORMAT), shown)
                   ' The printed title is in capitals with the dotless ı as I ("AKIN GIDA"). The
                   ' movement type F4 is two characters wide, so "SF" and "TH" fill it, and the
                   ' footer holds only the remaining balance.
                   Assert.Equal("CARI DOKUM C001   AKIN GIDA" & vbCrLf &
                                "01.03.24 SF  F-001      500.00      0.00    500.00" & vbCrLf &
                                "05.03.24 TH  T-017        0.00    200.00    300.00" & vbCrLf &
                                "09.03.24 SF  F-002      950.50      0.00   1250.50" & vbCrLf &
                                "BAKIYE     1250.50", Printed(out))
                   Assert.Equal("Lütfen bir cari seçiniz!", String.Join(" | ", Messages))
               End Sub)
    End Sub
    ''' <summary>Job 25: Cari Kartlar → İrsaliyeler (first with nothing listed) lists the account's delivery notes from the
    ''' server, newest first; Detay shows the lines of one.</summary>
    <Fact>
    Public Sub AccountDeliveryNotesComeFromTheServer()
        Using srv As New ServerStandIn
            Ui.Run(Sub()
                       StartWithData()
                       srv.PointProgramAtIt()
                       SeedServer(srv)
                       bOnlineCariKart = 1
                       Dim notes = "", lines = ""
                       Go("frmCariKartSelect", Sub(f)
                                                   Dim s = CType(f, frmCariKartSelect)
                                                   ' İrsaliyeler before any search has no account and
                                                   ' gives "Lütfen bir cari seçiniz!", the only message
                                                   ' allowed here.
                                                   s.cmdIrsaliyeler.PerformClick()
                                                   s.txtCariKod.Text = "S-C1"
                                                   s.cmdBul.PerformClick()
                                                   Row(s.dgList, 0)
                                                   s.cmdIrsaliyeler.PerformClick()
                                               End Sub)
                       Go("frmCariIrsaliyeler", Sub(f)
                                                    Dim l = CType(f, frmCariIrsaliyeler)
                                                    ' The two notes come newest first: I-2 in row 0 with
                                                    ' the type description, then I-1.
                                                    notes = Rows(l.dgList) & " " & Cell(l.dgList, 0, "IRSFISEVRAKNO1") & " " & Cell(l.dgList, 0, "IRSFTACIKLAMA") &
                                                            " " & Cell(l.dgList, 1, "IRSFISEVRAKNO1")
                                                    Row(l.dgList, 0)
                                                    ' The detail of row 0 is note I-2, whose lines are
                                                    ' built with i = 2.
                                                    l.btnDetay.PerformClick()
                                                End Sub)
                       Go("frmCariIrsaliyeDetay", Sub(f)
                                                      Dim d = CType(f, frmCariIrsaliyeDetay)
                                                      lines = Rows(d.dgList) & " " & Cell(d.dgList, 0, "IRSHARSTKCINS") & " " & Cell(d.dgList, 0, "IRSHARMIKTAR") &
                                                              " " & Cell(d.dgList, 1, "IRSHARSTKCINS")
                                                      d.btnKapat.PerformClick()
                                                  End Sub)
                       Go("frmCariKartSelect", Sub(f) CType(f, frmCariKartSelect).cmdVazgec.PerformClick())
                       Play(New frmCariKartSelect, Sub(f) f.FormSelect())
                       ' 2 notes, I-2 first with "Satış İrsaliyesi", I-1 second.
                       Assert.Equal("2 I-2 Satış İrsaliyesi I-1", notes)
                       ' Note I-2 has two lines. The first is Sunucu Elma with 2 × 2.5 = 5, the
                       ' second is Sunucu Armut.
                       Assert.Equal("2 Sunucu Elma 5 Sunucu Armut", lines)
                       Assert.Equal("Lütfen bir cari seçiniz!", String.Join(" | ", Messages))
                   End Sub)
        End Using
    End Sub

    ''' <summary>Job 26: Araçlar → Stok sorgu finds items by barcode and by code (an unknown barcode first) and shows name,
    ''' unit, balance and the price list; "(+)" picks one through the stock picker.</summary>
    <Fact>
    Public Sub StockLookupByBarcodeAndCode()
        Ui.Run(Sub()
                   StartWithData()
                   Dim seen As New List(Of String)
                   Go("frmAraclar", Sub(f) Tap(CType(f, frmAraclar).btnStokFiyatSorgu))
                   Go("frmStokSorgu", Sub(f)
                                          Dim q = CType(f, frmStokSorgu)
                                          q.optBarkod.Checked = True
                                          ' No card has this barcode, so the lookup gives "Barkod
                                          ' bulunamadı!" and nothing is added to seen for it.
                                          q.txtBarcode.Text = "1234567890123"
                                          q.btnBul.PerformClick()
                                          ' One 13-digit and one 8-digit barcode; both must find
                                          ' their card.
                                          For Each b In {"8690001000011", "86900030"}
                                              q.txtBarcode.Text = b
                                              q.btnBul.PerformClick()
                                              ' Each found item records code, name, unit, balance
                                              ' and its two prices. Elma shows 12.5 and 11.25,
                                              ' Kiraz 7.25 and 6.525, all at 8 percent VAT.
                                              seen.Add(q.lblStokKodu.Text & " " & q.lblStokIsmi.Text & " " & q.lblStokBirim.Text & " " & q.lblTekUrunToplam.Text & ": " & Prices(q.lwStokFiyat))
                                          Next
                                          q.optStokKod.Checked = True
                                          ' The lower-case "s002" still finds card S002 when
                                          ' searching by code.
                                          q.txtBarcode.Text = "s002"
                                          q.btnBul.PerformClick()
                                          seen.Add(q.lblStokKodu.Text & " " & q.lblStokIsmi.Text & ": " & Prices(q.lwStokFiyat))
                                          ' The "(+)" button opens the stock picker, and the item
                                          ' chosen there comes back into Stok sorgu.
                                          q.btnEkle.PerformClick()
                                      End Sub)
                   Go("frmStokKartSelect", Sub(f)
                                               Dim s = CType(f, frmStokKartSelect)
                                               s.optCins.Checked = True
                                               ' A name search for "mA" matches only Elma among
                                               ' Elma, Armut and Kiraz, so row 0 is S001.
                                               s.txtKod.Text = "mA"
                                               s.btnBul.PerformClick()
                                               Row(s.grList, 0)
                                               s.btnSec.PerformClick()
                                           End Sub)
                   Go("frmStokSorgu", Sub(f)
                                          Dim q = CType(f, frmStokSorgu)
                                          seen.Add(q.lblStokKodu.Text & " " & q.lblStokIsmi.Text & ": " & Prices(q.lwStokFiyat))
                                          q.btnVazgec.PerformClick()
                                      End Sub)
                   Go("frmAraclar", Sub(f) Tap(CType(f, frmAraclar).btnAnaMenu))
                   Play(New frmAraclar, Sub(f) f.FormShow())
                   ' The helper formats amounts as the program shows them, so the expected text
                   ' does not depend on PARA_FORMAT's exact form.
                   Dim p = Function(v As Double) Format(v, PARA_FORMAT)
                   ' Four entries in order: the two barcode finds, the code find, and the item
                   ' picked through the picker.
                   Assert.Equal({"S001 Elma KG " & Format(40, MIKTAR_FORMAT) & ": " & p(12.5) & " Perakende %8; " & p(11.25) & " Toptan %8",
                                 "S003 Kiraz KG " & Format(3, MIKTAR_FORMAT) & ": " & p(7.25) & " Perakende %8; " & p(6.525) & " Toptan %8",
                                 "S002 Armut: " & p(20) & " Perakende %8; " & p(18) & " Toptan %8",
                                 "S001 Elma: " & p(12.5) & " Perakende %8; " & p(11.25) & " Toptan %8"}, seen.ToArray())
                   Assert.Equal("Barkod bulunamadı!", String.Join(" | ", Messages))
               End Sub)
    End Sub
    ''' <summary>Job 26 online: Stok sorgu reads the barcode, the card and the prices (VAT and currency from the master
    ''' database) on the server.</summary>
    <Fact>
    Public Sub StockLookupOnlineAsksTheServer()
        Using srv As New ServerStandIn
            Ui.Run(Sub()
                       StartWithData()
                       srv.PointProgramAtIt()
                       SeedServer(srv)
                       bOnlineStokKart = 1
                       Dim seen As New List(Of String)
                       Go("frmStokSorgu", Sub(f)
                                              Dim q = CType(f, frmStokSorgu)
                                              q.optBarkod.Checked = True
                                              ' The first barcode exists only locally. The server
                                              ' does not know it, so the lookup gives "Barkod
                                              ' bulunamadı!", and its entry is skipped in the
                                              ' assertion below.
                                              For Each b In {"8690001000011", "2000000000028"}
                                                  q.txtBarcode.Text = b
                                                  q.btnBul.PerformClick()
                                                  seen.Add(q.lblStokKodu.Text & " " & q.lblStokIsmi.Text & ": " & Prices(q.lwStokFiyat))
                                              Next
                                              q.optStokKod.Checked = True
                                              ' The code search for SS1 is answered by the server
                                              ' as well.
                                              q.txtBarcode.Text = "SS1"
                                              q.btnBul.PerformClick()
                                              seen.Add(q.lblStokKodu.Text & " " & q.lblStokIsmi.Text & ": " & Prices(q.lwStokFiyat))
                                              q.btnVazgec.PerformClick()
                                          End Sub)
                       Play(New frmStokSorgu, Sub(f) f.FormShow())
                       ' Server prices show one row each at 18 percent, the master database's
                       ' section 1, instead of the local 8 percent.
                       Assert.Equal({"SS2 Sunucu Armut: " & Format(22, PARA_FORMAT) & " Perakende %18",
                                     "SS1 Sunucu Elma: " & Format(14.5, PARA_FORMAT) & " Perakende %18"}, seen.Skip(1).ToArray())
                       Assert.Equal("Barkod bulunamadı!", String.Join(" | ", Messages))
                   End Sub)
        End Using
    End Sub

    ''' <summary>Job 27: the stock picker finds cards by part of the code and of the name; a new card (an empty code first)
    ''' is saved with its barcode, Stok sorgu finds it by that barcode, and the next send uploads card and barcode.
    ''' The picker's "Yeni" is hidden in its designer, so the card form is opened as that button opens it.</summary>
    <Fact>
    Public Sub StockCardsArePickedAndANewOneWithItsBarcodeIsSavedAndUploaded()
        Using srv As New ServerStandIn
            Ui.Run(Sub()
                       StartWithData()
                       srv.PointProgramAtIt()
                       ' The server is not seeded here, so the only card the send adds to it is
                       ' the new S004.
                       Dim picked As New List(Of String), found = ""
                       Go("frmStokKartSelect", Sub(f)
                                                   Dim s = CType(f, frmStokKartSelect)
                                                   ' "00" occurs in all three local codes, so 3 rows
                                                   ' come back, and row 2 is Kiraz.
                                                   s.txtKod.Text = "00"
                                                   s.btnBul.PerformClick()
                                                   picked.Add(Rows(s.grList) & " " & Cell(s.grList, 2, "STKCINSI"))
                                                   s.optCins.Checked = True
                                                   ' A name search for "RAZ" matches only Kiraz, so one
                                                   ' row with code S003 is listed and then chosen.
                                                   s.txtKod.Text = "RAZ"
                                                   s.btnBul.PerformClick()
                                                   picked.Add(Rows(s.grList) & " " & Cell(s.grList, 0, "STKKOD"))
                                                   s.btnSec.PerformClick()
                                               End Sub)
                       Dim sel As New frmStokKartSelect
                       Play(sel, Sub(f) f.FormSelect())
                       ' The picker's result card holds the chosen S003 and its name.
                       picked.Add(sel.cSTKKART.STKKOD & " " & sel.cSTKKART.STKCINSI)
                       Go("frmStokKartItem", Sub(f)
                                                 Dim i = CType(f, frmStokKartItem)
                                                 ' Saving with no code is refused with "Lütfen Stok
                                                 ' kod giriniz!", the only message this test allows.
                                                 i.btnKaydet.PerformClick()
                                                 i.txtSTKKOD.Text = "S00"
                                                 ' With prefix "S00" and cards S001 to S003 present,
                                                 ' the next code is S004.
                                                 i.btnNEXTSTKKOD.PerformClick()
                                                 i.txtSTKCINSI.Text = "Üzüm" : i.cboSTKBIRIM.Text = "KG" : i.cboSTKGENKDVNO.SelectedIndex = 1
                                                 ' The barcode is saved with factor 1 and the first
                                                 ' unit choice, so Stok sorgu can find the new card
                                                 ' by it.
                                                 i.txtSTKBARKOD.Text = "8690010000017" : i.txtSTKBARKATSAYI.Text = "1" : i.cboSTKBARBRMNO.SelectedIndex = 0
                                                 i.btnKaydet.PerformClick()
                                             End Sub)
                       ' The handlers registered above run through this new-card form, opened as
                       ' the hidden "Yeni" button would open it.
                       Play(New frmStokKartItem, Sub(f) f.FormNew())
                       Go("frmStokSorgu", Sub(f)
                                              Dim q = CType(f, frmStokSorgu)
                                              q.optBarkod.Checked = True
                                              q.txtBarcode.Text = "8690010000017"
                                              q.btnBul.PerformClick()
                                              ' The new card is found by its barcode with the unit
                                              ' KG chosen in the card form.
                                              found = q.lblStokKodu.Text & " " & q.lblStokIsmi.Text & " " & q.lblStokBirim.Text
                                              q.btnVazgec.PerformClick()
                                          End Sub)
                       Play(New frmStokSorgu, Sub(f) f.FormShow())
                       Go("frmFaturalar", Sub(f)
                                              ' The send uploads both the card and its barcode
                                              ' row, which the two server queries below check.
                                              CType(f, frmFaturalar).cmdSisGonder.PerformClick()
                                              CType(f, frmFaturalar).cmdKapat.PerformClick()
                                          End Sub)
                       Play(New frmFaturalar, Sub(f) f.FormShow())
                       Assert.Equal({"3 Kiraz", "1 S003", "S003 Kiraz"}, picked.ToArray())
                       Assert.Equal("S004 Üzüm KG", found)
                       Assert.Equal("Üzüm", srv.Exec("SELECT STKCINSI FROM STKKART WHERE STKKOD = 'S004'"))
                       Assert.Equal("S004", srv.Exec("SELECT STKBARSTKKOD FROM STKBARKOD WHERE STKBARKOD = '8690010000017'"))
                       Assert.Equal("Lütfen Stok kod giriniz!", String.Join(" | ", Messages))
                   End Sub)
        End Using
    End Sub

    ''' <summary>Job 27 online: a code search in the stock picker on the server shows just the card with that very code
    ''' when there is one, as the local search does.</summary>
    <Fact>
    Public Sub StockPickerOnlineShowsTheExactCode()
        Using srv As New ServerStandIn
            Ui.Run(Sub()
                       StartWithData()
                       srv.PointProgramAtIt()
                       SeedServer(srv)
                       ' SS10 starts with "SS1", so a prefix search would list two cards. Only the
                       ' exact code may be shown.
                       srv.Exec("INSERT INTO STKKART (STKKOD,STKCINSI,STKBIRIM,STKBAKIYE,STKCALFLAG) VALUES ('SS10','Sunucu Ayva','AD',2,1)")
                       bOnlineStokKart = 1
                       Dim got = ""
                       Go("frmStokKartSelect", Sub(f)
                                                   Dim s = CType(f, frmStokKartSelect)
                                                   s.txtKod.Text = "SS1"
                                                   s.btnBul.PerformClick()
                                                   ' One row, and it is SS1 itself.
                                                   got = Rows(s.grList) & " " & Cell(s.grList, 0, "STKKOD")
                                                   s.btnVazgec.PerformClick()
                                               End Sub)
                       Play(New frmStokKartSelect, Sub(f) f.FormSelect())
                       Assert.Equal("1 SS1", got)
                   End Sub)
        End Using
    End Sub

    ''' <summary>Job 28: Araçlar → Etiketler → Yeni finds items by barcode and by code and queues their labels (an unknown
    ''' barcode first), prints one at once; the queue prints a label, deletes one and is cleared. The templates are the
    ''' shipped EAN8.PRN / EAN13.PRN, picked by barcode length.</summary>
    <Fact>
    Public Sub LabelsAreFoundQueuedPrintedDeletedAndCleared()
        Ui.Run(Sub()
                   StartWithData()
                   ' The shipped templates are copied beside the program so the label form can
                   ' find them. The copy throws if a file of that name is already there.
                   For Each t In {"EAN13.PRN", "EAN8.PRN"} ' from beside the built program into the program folder
                       IO.File.Copy(Path.Combine(Path.GetDirectoryName(GetType(frmEtiketPrint).Assembly.Location), t), sProgramPath & t)
                   Next
                   ' With this on, the template is picked by barcode length: 13 digits takes
                   ' EAN13, 8 digits takes EAN8.
                   glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin = 1
                   Dim out = ComPrinter()
                   ' Labels are first queued rather than printed. Later in the flow the
                   ' print-at-once setting is turned on for one item.
                   glb_bEtiketiIPdenDogrudanYazdir = 0 : glb_bBarkoduDogrudanKaydet = 1 : glb_bYeniBarkodTanimlanabilsin = 0
                   Dim atOnce = "", queue = "", left = ""
                   Go("frmAraclar", Sub(f) Tap(CType(f, frmAraclar).btnEtiketler))
                   Go("frmEtiketler", Sub(f) CType(f, frmEtiketler).btnYeni.PerformClick())
                   Go("frmEtiketPrint", Sub(f)
                                            Dim e = CType(f, frmEtiketPrint)
                                            ' Two copies per label for the queued items; the Armut
                                            ' label later prints with P2.
                                            e.NumericUpDown1.Value = 2
                                            ' The unknown barcode gives "Lütfen stok seçiniz!".
                                            ' Then Elma is found by barcode and Armut by code
                                            ' "S002", and both are queued.
                                            For Each b In {"1234567890123", "8690001000011", "S002"}
                                                e.txtBarkod.Text = b
                                                e.btnBul.PerformClick()
                                            Next
                                            ' From here a found item prints at once instead of
                                            ' being queued. Kiraz therefore never enters the
                                            ' queue.
                                            glb_bEtiketiIPdenDogrudanYazdir = 1
                                            e.NumericUpDown1.Value = 1
                                            e.txtBarkod.Text = "86900030"
                                            e.btnBul.PerformClick()
                                            ' The immediate print is read and the file removed, so
                                            ' the later queue print is the file's only content.
                                            atOnce = Printed(out)
                                            IO.File.Delete(out)
                                            e.btnKapat.PerformClick()
                                        End Sub)
                   Go("frmEtiketler", Sub(f)
                                          Dim l = CType(f, frmEtiketler)
                                          ' Each queue row shows the barcode in sub-item 2 and
                                          ' "code-name" in sub-item 3.
                                          queue = String.Join("; ", l.lwList.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text & " " & i.SubItems(3).Text))
                                          ' Row 1 is Armut, which is printed and then deleted,
                                          ' leaving Elma in row 0.
                                          Pick(l.lwList, 1)
                                          l.btnYazdir.PerformClick()
                                          l.btnSil.PerformClick()
                                          left = l.lwList.Items(0).SubItems(3).Text
                                          ' Clearing asks first. That confirmation text is the
                                          ' second message expected, and afterwards the list is
                                          ' empty.
                                          l.btnTemizle.PerformClick()
                                          left &= " " & l.lwList.Items.Count
                                          l.btnKapat.PerformClick()
                                      End Sub)
                   Go("frmAraclar", Sub(f) Tap(CType(f, frmAraclar).btnAnaMenu))
                   Play(New frmAraclar, Sub(f) f.FormShow())
                   ' The 8-digit template prints the name, barcode data of 7 of the 8 digits, and
                   ' the price. Count 1 ends in P1.
                   Assert.Equal("N" & vbCrLf & "A10,10,0,3,1,1,N,""Kiraz""" & vbCrLf & "B10,50,0,E80,2,4,60,B,""8690003""" & vbCrLf &
                                "A10,140,0,4,1,1,N,""7.25""" & vbCrLf & "P1", atOnce)
                   Assert.Equal("8690001000011 S001-Elma; 8690002000010 S002-Armut", queue)
                   ' The 13-digit template prints 12 of the 13 digits as barcode data, and the
                   ' label count of 2 ends in P2.
                   Assert.Equal("N" & vbCrLf & "A10,10,0,3,1,1,N,""Armut""" & vbCrLf & "B10,50,0,E30,2,4,60,B,""869000200001""" & vbCrLf &
                                "A10,140,0,4,1,1,N,""20""" & vbCrLf & "P2", Printed(out))
                   Assert.Equal("S001-Elma 0", left)
                   Assert.Equal("Lütfen stok seçiniz! | Etiketleri temizlemek istediğinizden eminmisini? ", String.Join(" | ", Messages))
               End Sub)
    End Sub
    ''' <summary>Job 28 online: the label form finds the item by barcode and by code on the server and queues the labels
    ''' with the server's price.</summary>
    <Fact>
    Public Sub LabelsFindItemsOnTheServer()
        Using srv As New ServerStandIn
            Ui.Run(Sub()
                       StartWithData()
                       srv.PointProgramAtIt()
                       SeedServer(srv)
                       bOnlineStokKart = 1
                       ' Found items are queued without printing, and no new barcode may be
                       ' defined.
                       glb_bEtiketiIPdenDogrudanYazdir = 0 : glb_bBarkoduDogrudanKaydet = 1 : glb_bYeniBarkodTanimlanabilsin = 0
                       Go("frmEtiketPrint", Sub(f)
                                                Dim e = CType(f, frmEtiketPrint)
                                                ' A server barcode, a server code, and a local-only
                                                ' barcode the server lacks. The last gives "Lütfen
                                                ' stok seçiniz!" and adds no row.
                                                For Each b In {"2000000000011", "SS2", "8690001000011"}
                                                    e.txtBarkod.Text = b
                                                    e.btnBul.PerformClick()
                                                Next
                                                e.btnKapat.PerformClick()
                                            End Sub)
                       Play(New frmEtiketPrint, Sub(f) f.FormNew())
                       ' The queue table is read directly through the program's open connection,
                       ' ordered by its ID, so rows come back in the order they were added.
                       Using c As New SqlCeCommand With {.Connection = dbConnCE, .CommandText = "SELECT sBarkod, sKod, sIsim, mFiyat FROM tbEtiketPrint ORDER BY nEtiketPrintID"}
                           Dim r = c.ExecuteReader(), got As New List(Of String)
                           While r.Read()
                               got.Add(r(0).ToString() & " " & r(1).ToString() & " " & r(2).ToString() & " " & r(3).ToString())
                           End While
                           r.Close()
                           ' The queued prices are the server's 14.5 and 22.
                           Assert.Equal({"2000000000011 SS1 Sunucu Elma 14.5", "2000000000028 SS2 Sunucu Armut 22"}, got.ToArray())
                       End Using
                       Assert.Equal("Lütfen stok seçiniz!", String.Join(" | ", Messages))
                   End Sub)
        End Using
    End Sub

    ''' <summary>Job 29: Araçlar → Raporlar: today's sales (sales minus returns) and the warehouse's stock, each printed; the
    ''' stock report is printed once before its template is there.</summary>
    <Fact>
    Public Sub DayEndReportsAreShownAndPrinted()
        Ui.Run(Sub()
                   StartWithData()
                   ' Type 2 is the sale and type 5 the return, flagged as a return in its last
                   ' field.
                   Sql("INSERT INTO tbFATGENFISTIP (FATGENFTNO,FATGENFTKOD,FATGENFTACIKLAMA,FATGENFTTIP,FATGENFTIADE) VALUES (2,'SF','Satış Faturası',2,0)")
                   Sql("INSERT INTO tbFATGENFISTIP (FATGENFTNO,FATGENFTKOD,FATGENFTACIKLAMA,FATGENFTTIP,FATGENFTIADE) VALUES (5,'SIF','Satış İade',1,1)")
                   ' Four invoices: three today, at 1500 and 250.75 in sales and 200 in returns,
                   ' and one of 999 dated the day before. That last one must not be counted.
                   For Each s In {"2|C001|Akın Gıda|1500|F-1|0", "2|C002|Bora Ltd|250.75|F-2|0", "5|C001|Akın Gıda|200|I-1|0", "2|C003|Çınar|999|F-0|-1"}
                       Dim p = s.Split("|"c)
                       Sql("INSERT INTO tbFATFIS (FATFISTIPI,FATFISCARKOD,FATFISCARUNVAN,FATFISGENTOPLAM,FATFISEVRAKNO1,FATFISTAR,FATFISSAAT) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,'10:00')",
                           CInt(p(0)), p(1), p(2), Num(p(3)), p(4), Today.AddDays(CInt(p(5))).AddHours(10))
                   Next
                   For Each s In {"S001|01|40|2", "S002|01|15|0", "S003|02|3|1"}
                       Dim p = s.Split("|"c)
                       ' Depot 01 holds S001 (40) and S002 (15); S003 sits in depot 02.
                       Sql("INSERT INTO tbDEPSTKKART (DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKBAKIYE,DEPSTKBAKIYE2) VALUES (@p0,@p1,@p2,@p3)", p(0), p(1), Num(p(2)), Num(p(3)))
                   Next
                   ' The stock report covers depot 01 only, so S003 is left out.
                   glb_DepoKod = "01"
                   ' Field 3 prints the invoice type's description in capitals, not its number, as
                   ' the expected print shows.
                   Template("GUNSONU", "GUN SONU SATIS", "[F1 ] [F2 ] [F3                 ][F4       ]", "NET [F5       ]",
                            "FATFISEVRAKNO1|1|Left|", "FATFISCARKOD|2|Left|", "FATFISTIPI|3|Left|", "FATFISGENTOPLAM|4|Right|0.00", "GENTOPLAM|5|Right|0.00")
                   glb_sRptGunSonuSatisDokum = "GUNSONU" : glb_sRptDepoStokDokum = "DEPOSTOK"
                   ' Both reports print with the named templates without asking first.
                   glb_bRptGunSonuSatisDokumSorulsun = 0 : glb_bRptDepoStokDokumSorulsun = 0
                   Dim out = ComPrinter()
                   Dim sales = "", stock = "", salesPrint = ""
                   Go("frmAraclar", Sub(f) Tap(CType(f, frmAraclar).brnRaporlar))
                   Go("frmRaporlar", Sub(f) CType(f, frmRaporlar).btnGunSonuSatisRaporu.PerformClick())
                   Go("frmRapor", Sub(f)
                                      Dim r = CType(f, frmRapor)
                                      ' The three invoices of the day, with net total 1500 +
                                      ' 250.75 − 200 = 1550.75.
                                      sales = Rows(r.dgList) & " " & r.lblToplam.Text
                                      r.btnYazdir.PerformClick()
                                      salesPrint = Printed(out)
                                      IO.File.Delete(out)
                                      r.btnKapat.PerformClick()
                                  End Sub)
                   Go("frmRaporlar", Sub(f) CType(f, frmRaporlar).btnGunSonuStokDurumRaporu.PerformClick())
                   Go("frmRapor", Sub(f)
                                      Dim r = CType(f, frmRapor)
                                      ' Two rows for depot 01, S002 in row 1, and a total of 40 +
                                      ' 15 = 55.
                                      stock = Rows(r.dgList) & " " & Cell(r.dgList, 1, "DEPSTKSTKKOD") & " " & r.lblToplam.Text
                                      ' The DEPOSTOK template does not exist yet, so this print
                                      ' gives "Yazdırma şablonu bulunamadı!" and writes nothing.
                                      r.btnYazdir.PerformClick()
                                      Template("DEPOSTOK", "DEPO STOK", "[F1] [F2] [F3    ][F4    ]", "",
                                               "DEPSTKSTKKOD|1|Left|", "DEPSTKDEPOKOD|2|Left|", "DEPSTKBAKIYE|3|Right|0.00", "DEPSTKBAKIYE2|4|Right|0.00")
                                      ' With the template now stored, the second print fills the
                                      ' port file, which then holds only the stock report.
                                      r.btnYazdir.PerformClick()
                                      r.btnKapat.PerformClick()
                                  End Sub)
                   Go("frmRaporlar", Sub(f) CType(f, frmRaporlar).btnKapat.PerformClick())
                   Go("frmAraclar", Sub(f) Tap(CType(f, frmAraclar).btnAnaMenu))
                   Play(New frmAraclar, Sub(f) f.FormShow())
                   Assert.Equal("3 " & Format(1550.75, PARA_FORMAT), sales)
                   Assert.Equal("GUN SONU SATIS" & vbCrLf &
                                "F-1   C001  SATIS FATURASI           1500.00" & vbCrLf &
                                "F-2   C002  SATIS FATURASI            250.75" & vbCrLf &
                                "I-1   C001  SATIS IADE FATURASI       200.00" & vbCrLf &
                                "NET     1550.75", salesPrint)
                   Assert.Equal("2 S002 " & Format(55, PARA_FORMAT), stock)
                   ' The second balance column shows 2 for S001 and 0 for S002. The depot 02 row
                   ' does not appear.
                   Assert.Equal("DEPO STOK" & vbCrLf & "S001 01      40.00    2.00" & vbCrLf & "S002 01      15.00    0.00", Printed(out))
                   ' The missing-template message is the only one, so the sales print found its
                   ' template.
                   Assert.Equal("Yazdırma şablonu bulunamadı!", String.Join(" | ", Messages))
               End Sub)
    End Sub

    ''' <summary>Job 30: with route tracking on, Cari İşlemler opens the day's route by itself (Döküm before a pick first);
    ''' a visit is started there, the working account and "visit on" show, and "..." ends the visit, keeping the start time and note.</summary>
    <Fact>
    Public Sub VisitsOfTheDayAreStartedAndEnded()
        Ui.Run(Sub()
                   StartWithData()
                   ' C001 and C003 get the same code value as the server accounts, while C002
                   ' differs. The route lists exactly the first two.
                   Sql("UPDATE tbCARKART SET CAROZKOD5 = 'PSCPCCP' WHERE CARKOD IN ('C001','C003')")
                   Sql("UPDATE tbCARKART SET CAROZKOD5 = '-------' WHERE CARKOD = 'C002'")
                   ' With route tracking on, Cari İşlemler opens the route form by itself, so the
                   ' first handler is for frmZiyaretTakip.
                   glb_bRotaTakibiYapilsin = 1
                   Dim route = "", during = "", after = ""
                   ' The whole hour and minute of now, less one minute, gives a start a minute
                   ' back with zero seconds. At minute 0 this rolls back into the previous hour.
                   Dim began = Today.AddHours(Now.Hour).AddMinutes(Now.Minute - 1) ' a minute ago, in whole seconds as the table keeps them
                   Go("frmZiyaretTakip", Sub(f)
                                             Dim z = CType(f, frmZiyaretTakip)
                                             ' Sub-item 2 of each route row holds the account
                                             ' title.
                                             route = String.Join(", ", z.lwList.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
                                             ' Döküm with no visit row picked gives "Lütfen bir
                                             ' cari seçiniz!".
                                             z.btnDokum.PerformClick()
                                             ' Row 1 is Çınar Market (C003). The visit starts with
                                             ' the note typed into the combo box.
                                             Pick(z.lwList, 1)
                                             z.cboAciklama.Text = "Sipariş alındı"
                                             z.cmdZiyaretBaslat.PerformClick()
                                         End Sub)
                   Go("frmCariIslemler", Sub(f)
                                             Dim c = CType(f, frmCariIslemler)
                                             during = c.lblCariKod.Text & " " & c.lblZiyaretBilgi.Visible
                                             ' The start is moved back to the known value began,
                                             ' so the assertion can compare it exactly and the end
                                             ' time always comes after it.
                                             Sql("UPDATE tbZIYARET_HAREKETLERI SET dtZiyaretBaslamaZamani = @p0", began) ' started a minute before Bitir
                                             c.btnRota.PerformClick()
                                         End Sub)
                   Go("frmZiyaretTakip", Sub(f)
                                             Dim z = CType(f, frmZiyaretTakip)
                                             Pick(z.lwList, 1)
                                             ' Ending the visit asks "Ziyaret kapatılsın mı?", the
                                             ' second expected message.
                                             z.cmdZiyaretBitir.PerformClick()
                                         End Sub)
                   Go("frmCariIslemler", Sub(f)
                                             after = CType(f, frmCariIslemler).lblZiyaretBilgi.Visible.ToString()
                                             Tap(CType(f, frmCariIslemler).btnAnaMenu)
                                         End Sub)
                   Play(New frmCariIslemler, Sub(f) f.FormShow())
                   Assert.Equal("Akın Gıda, Çınar Market", route)
                   Assert.Equal("C003 True", during)
                   Assert.Equal("False", after)
                   ' Exactly one row for C003 today must be finished, keep the set start time and
                   ' the note, have an end no earlier than its start, and carry transfer flag 0.
                   Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM tbZIYARET_HAREKETLERI WHERE sCariKod = 'C003' AND dtTarih = @p0 AND bZiyaretTamamlandi = 1 " &
                                            "AND dtZiyaretBitisZamani >= dtZiyaretBaslamaZamani AND bTransfer = 0 AND dtZiyaretBaslamaZamani = @p1 AND sAciklama = @p2", Today, began, "Sipariş alındı")))
                   Assert.Equal("Lütfen bir cari seçiniz! | Ziyaret kapatılsın mı?", String.Join(" | ", Messages))
               End Sub)
    End Sub

    ''' <summary>Job 30 online: the route comes from the server's accounts, and the visit goes to the server with the next
    ''' send.</summary>
    <Fact>
    Public Sub VisitsOnlineFollowTheServerRouteAndAreUploaded()
        Using srv As New ServerStandIn
            Ui.Run(Sub()
                       StartWithData()
                       srv.PointProgramAtIt()
                       SeedServer(srv)
                       bOnlineCariKart = 1 : glb_bRotaTakibiYapilsin = 1
                       Dim route = ""
                       Go("frmZiyaretTakip", Sub(f)
                                                 Dim z = CType(f, frmZiyaretTakip)
                                                 ' Sub-item 1 of each row holds the account code, and
                                                 ' the list is built from the server's two accounts.
                                                 route = String.Join(", ", z.lwList.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
                                                 ' Row 1 is S-C2, and its card becomes the form's
                                                 ' cCARKART.
                                                 Pick(z.lwList, 1)
                                                 z.cmdZiyaretBaslat.PerformClick()
                                             End Sub)
                       Dim t As New frmZiyaretTakip
                       Play(t, Sub(f) f.FormShow())
                       Go("frmFaturalar", Sub(f)
                                              CType(f, frmFaturalar).cmdSisGonder.PerformClick()
                                              CType(f, frmFaturalar).cmdKapat.PerformClick()
                                          End Sub)
                       ' After the send the visit row exists on the server, and the local visit
                       ' table has no rows left.
                       Play(New frmFaturalar, Sub(f) f.FormShow())
                       Assert.Equal("S-C1, S-C2", route)
                       Assert.Equal("Sunucu Şube", t.cCARKART.CARUNVAN)
                       Assert.Equal("S-C2", srv.Exec("SELECT sCariKod FROM tbZIYARET_HAREKETLERI"))
                       Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM tbZIYARET_HAREKETLERI")))
                       Assert.Equal("", String.Join(" | ", Messages))
                   End Sub)
        End Using
    End Sub

    ''' <summary>Job 24 online: the statement reads the server's movements (the last 100, with the carried-over total of
    ''' older ones) and prints them, with the template named in Ayarlar that Güncelle brought down from the server's
    ''' tbPrb_MobileReport.</summary>
    <Fact>
    Public Sub AccountStatementOnlineComesFromTheServer()
        Using srv As New ServerStandIn
            Ui.Run(Sub()
                       StartWithData()
                       srv.PointProgramAtIt()
                       SeedServer(srv)
                       ' The server's report table gets one CARIDOKUM design whose XML is built
                       ' from a header and line layout with an empty footer.
                       srv.Exec("CREATE TABLE tbPrb_MobileReport (nPrb_MobileReportID INT IDENTITY(1,1) PRIMARY KEY, bDeleted INT DEFAULT 0," &
                                " dteEditDate DATETIME DEFAULT 0, sName NVARCHAR(100) DEFAULT '', sDesc NVARCHAR(200) DEFAULT '', sData IMAGE);" &
                                "INSERT INTO tbPrb_MobileReport (sName, sData, dteEditDate) VALUES ('CARIDOKUM', @p0, '2025-01-01')",
                                Text.Encoding.UTF8.GetBytes(TemplateXml("[F1 ] [F2            ]", "[F3    ] [F5][F6      ][F7      ]", "",
                                "CARIKOD|1|Left|", "CARIUNVAN|2|Left|", "TARIH|3|Left|dd.MM.yy", "EVRAKNO|5|Left|", "BORC|6|Right|0.00", "ALACAK|7|Right|0.00")))
                       ' The local design table must be created before the design row is inserted.
                       Assert.True(Create_tbPrintDesigns(False))
                       ' The local design row carries a last-update date older than the server
                       ' row's, so Güncelle's full download replaces it with the server design.
                       Sql("INSERT INTO tbPrintDesigns (prn_lastup_date,prn_dizayn_adi,prn_ana_evrak_turu) VALUES ('1900-01-01','CARIDOKUM',@p0)", CInt(typYazdirmaSablonu.CariDokum))
                       GuncelleTests.ClickInGuncelle(Function(g) g.btnTumunuIndir)
                       ' FormHandler is set to Drive again after the Güncelle run, before the
                       ' statement's handlers are registered.
                       FormHandler = AddressOf Drive
                       bOnlineCariKart = 1 : kisit_CariDokum = 1
                       glb_bRptCariDokumSorulsun = 0 : glb_RptCariDokum = "CARIDOKUM"
                       Dim out = ComPrinter()
                       Dim shown = ""
                       Go("frmCariHareket", Sub(f)
                                                Dim h = CType(f, frmCariHareket)
                                                shown = Rows(h.dgList) & "|" & h.lblUnvan.Text & "|" & h.lblCariBakiye.Text & "|" & h.lblNakliYekun.Text
                                                h.cmdYazdir.PerformClick()
                                                h.cmdKapat.PerformClick()
                                            End Sub)
                       ' The statement opens straight for S-C1 rather than through the account
                       ' picker.
                       Play(New frmCariHareket, Sub(f) f.FormShow("S-C1"))
                       ' Two server movements, balance 780.25, and a carried-over total of 0,
                       ' since no older movements are left out.
                       Assert.Equal("2|Sunucu Ana Bayi|Bakiye:" & Format(780.25, PARA_FORMAT) & "|NAKLİ YEKÜN :" & Format(0, PARA_FORMAT), shown)
                       ' The downloaded design has no type, balance or footer fields. Each line
                       ' therefore prints date, document number, debit and credit only, with no
                       ' closing balance line.
                       Assert.Equal("S-C1  SUNUCU ANA BAYI" & vbCrLf & "01.02.24 F-10   1000.00      0.00" & vbCrLf & "10.02.24 T-3       0.00    219.75", Printed(out))
                       Assert.Equal("", String.Join(" | ", Messages))
                   End Sub)
        End Using
    End Sub

    ''' <summary>Job 28 with the special-code filter set (glb_sSTKOZKOD1): items of that code are found by code and by
    ''' barcode and queued; an item outside it is refused with the program's message.</summary>
    <Fact>
    Public Sub LabelsKeepTheSpecialCodeFilter()
        Ui.Run(Sub()
                   StartWithData()
                   ' Only S001 and S002 get code A; S003 keeps none.
                   Sql("UPDATE tbSTKKART SET STKOZKOD1 = 'A' WHERE STKKOD <> 'S003'")
                   glb_sSTKOZKOD1 = "A"
                   glb_bEtiketiIPdenDogrudanYazdir = 0 : glb_bBarkoduDogrudanKaydet = 1 : glb_bYeniBarkodTanimlanabilsin = 0
                   Go("frmEtiketPrint", Sub(f)
                                            Dim e = CType(f, frmEtiketPrint)
                                            ' S002 by code and Elma by barcode pass the filter.
                                            ' S003 is refused with "Lütfen stok seçiniz!".
                                            For Each b In {"S002", "8690001000011", "S003"}
                                                e.txtBarkod.Text = b
                                                e.btnBul.PerformClick()
                                            Next
                                            e.btnKapat.PerformClick()
                                        End Sub)
                   ' The filter is cleared in Finally, so a failing flow cannot leave it set for
                   ' the next test.
                   Try
                       Play(New frmEtiketPrint, Sub(f) f.FormNew())
                   Finally
                       glb_sSTKOZKOD1 = ""
                   End Try
                   ' The smallest and largest queued codes are S001 and S002, which shows that
                   ' S003 was not queued.
                   Assert.Equal("S001 S002", Sql("SELECT MIN(sKod) FROM tbEtiketPrint").ToString() & " " & Sql("SELECT MAX(sKod) FROM tbEtiketPrint").ToString())
                   Assert.Equal("Lütfen stok seçiniz!", String.Join(" | ", Messages))
               End Sub)
    End Sub
End Class
