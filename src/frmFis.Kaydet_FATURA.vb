' Saves the invoice being edited on this form into the local SQL Server CE database and returns
' its reference number, or 0 when a check fails or an error occurs. It first checks the cash,
' depot, account and address selections and removes an earlier saved copy. It then passes once
' over the form's Satir rows to total the line discounts and group the VAT bases by rate. Next it
' fills the shared cFATFIS header, saves the linked stock and account slips, inserts the header
' and one movement row per live line, rewrites the invoice's rows in tbFATFISTOPLAM, and finally
' replaces the linked cash slip. Form-level objects such as cFATFIS, cKASAKART, cCARKART and the
' Satir array carry state from one step to the next, so the steps depend on their order.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms
Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' _FTNO is the invoice type number passed to LoadFATFISTIPI. The result is set to the
    ''' reference number only at the very end, so every early exit and the error path return 0;
    ''' callers can take 0 to mean the invoice was not saved.
    ''' </summary>
    Private Function Kaydet_FATURA(ByVal _FTNO As Long) As Long
        ' Any runtime error from here on jumps to HATA, which shows the error and leaves the
        ' function with its result still 0.
        On Error GoTo HATA
        ' iUzunluk is reused: first it holds a description length, and later the next cash slip
        ' reference number. i indexes the VAT-rate lists, and after the search loop it keeps the
        ' slot that was found.
        Dim iUzunluk As Integer, i As Integer
        Dim bKDVOranVar As Boolean
        ' One command object is used for several statements; it is disposed and created again
        ' between uses.
        Dim cmdGENELKOMUT As New SqlCeCommand
        Dim clsFaturaHareket As New clsFATHAR(True)
        ' Indexes 1 to 5 hold the five cascading percentage discounts of the current row; index 0
        ' is never used and index 6 is only cleared.
        Dim dIndirimlerKDVToplam(6) As Double
        Dim nCount As Long
        Dim dToplam As Double
        ' These are running totals over all live rows. dKalemIndirimleriKDVToplam sums the
        ' computed percentage discount of each level and dKalemIndirimleriIsk sums the typed
        ' amount discount of each level; both feed the header and the totals rows.
        Dim dKalemIndirimleriKDVToplam(6) As Double
        Dim dKalemIndirimleriIsk(6) As Double
        Dim iFaturaKalemSirasi As Long
        Dim iHareketSiraNo As Long
        ' These are three parallel lists indexed from 1: a VAT rate, the summed VAT amount for it
        ' and the summed taxable base for it. Slot 0 from the ReDim below is a placeholder, so
        ' UBound equals the number of distinct rates found.
        Dim dKDVYuzleriListesi() As Double
        Dim dKDVTutarlari() As Double
        Dim dKDVMatrahlari() As Double
        Dim dGenelToplam As Double = 0
        Dim nADRITEMNO As Integer = 0
        bKDVOranVar = False
        Dim iKalemIndirimSirasi As Integer
        iKalemIndirimSirasi = 1

        ' Clears levels 1 to 6 of both running totals before the row loop adds to them.
        Do While iKalemIndirimSirasi <= 6
            dKalemIndirimleriKDVToplam(iKalemIndirimSirasi) = 0
            dKalemIndirimleriIsk(iKalemIndirimSirasi) = 0
            iKalemIndirimSirasi += 1
        Loop

        ReDim dKDVYuzleriListesi(0)
        ReDim dKDVTutarlari(0)
        ReDim dKDVMatrahlari(0)

        Kaydet_FATURA = 0

        ' Stops before any work when the local connection is not open, since every read and write
        ' below goes through dbConnCE.
        If Not dbConnCE.State = ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", 64)
            Exit Function
        End If

        'Zendaria
        CreateCariHareket(False)


        ' Has to run before the checks below, which read the invoice type settings in
        ' cFATGENFISTIP and cFATFISTIP.
        LoadFATFISTIPI(ModuleNumber.Faturalar, _FTNO)

        'Kasa Kontrol
        If chkKasaKapali.Checked And Trim(cKASAKART.KASKOD = "") Then
            MsgBox("Lütfen kasa seçiniz!", 64)
            Exit Function
        End If

        ' When the setting asks for the sale type, frmChoise decides. Vadeli clears the selected
        ' cash code and name. Pesin switches the closed-cash box on and then requires a cash code.
        ' Iptal cancels the save with 0.
        If glb_bKasaDurumuSorulsun = 1 Then
            Dim frm As New frmChoise
            frm.FormShow()
            Select Case frm.SatisTipi
                Case eSatisTipi.Vadeli
                    txtKASKOD.Text = "" 'kasa modulu ile gelir
                    txtKASADI.Text = "" 'kasa modulu ile gelir kk
                    cKASAKART.KASKOD = ""
                    cKASAKART.KASADI = ""
                Case eSatisTipi.Pesin
                    chkKasaKapali.Checked = True
                    If chkKasaKapali.Checked And Trim(cKASAKART.KASKOD) = "" Then
                        MsgBox("Lütfen kasa seçiniz!", 64)
                        Exit Function
                    End If
                Case eSatisTipi.Iptal
                    Exit Function
            End Select
        End If

        'Depo Kontrol
        If cFATGENFISTIP.FATGENFTSTK = 1 Then
            If cboDepo.Text = "" Then
                MsgBox("Lütfen depo seçiniz!", 64)
                Exit Function
            ElseIf cboDepo.Text = cboKarsiDepo.Text Then
                MsgBox("İki depo koduda aynı olamaz!", 64)
                Exit Function
            End If


            LoadSTKFISTIPI(ModuleNumber.Faturalar, cFATFISTIP.FATFTSTKFTNO)
            If cSTKGENFISTIP.STKGENFTDEPO = 1 Then
                If cboKarsiDepo.Text = "" Then
                    MsgBox("Lütfen Karşı depo seçiniz!", 64)
                    Exit Function
                End If
            End If
        End If

        'Cari Kontrol
        If cFATGENFISTIP.FATGENFTCAR = 1 Then
            If cCARKART.CARKOD = "" Then
                MsgBox("Lütfen bir cari kart seçiniz!", 64)
                Exit Function
            End If
        End If


        ' With the warning setting on, a missing or non-numeric address item number asks whether
        ' to continue, and No cancels the save. In this case the address item later falls back to
        ' 1.
        If Not IsNumeric(txtADRITEMNO.Text) And glb_bSevkAdresiSecilmedenKayitEdilirseUyar = 1 Then
            If MsgBoxResult.No = MsgBox("Cari adres seçilmemiş,devam edilsinm mi?", 36) Then
                Exit Function
            End If
        End If

        ' When an existing invoice is saved again, the earlier invoice is removed before everything
        ' is written again; Delete_FATFIS posts its stock and account movements back.
        If cFATFIS.FATFISREFNO > 0 Then
            Delete_FATFIS(cFATFIS.FATFISREFNO)
        End If

        ' The first pass counts only rows whose bDeleted is 0. It accumulates the discount totals
        ' and builds the VAT groups; nothing is written to the database in this pass.
        For iFaturaKalemSirasi = 1 To UBound(Satir)
            If Satir(iFaturaKalemSirasi).bDeleted = 0 Then

                ' The percentage discounts cascade, so each level applies to what is left after
                ' the earlier levels. Example: a TUTAR of 200 with 10% and then 5% gives 20, then
                ' 9 on the remaining 180, which leaves 171.
                dToplam = Satir(iFaturaKalemSirasi).TUTAR

                'kalem indirimlerinin kdv toplamındaki hesaplamalar.
                For iKalemIndirimSirasi = 1 To 6
                    ' Cleared for every row, so a level skipped below because the remainder is no
                    ' longer positive counts as 0 instead of keeping the previous row's value.
                    dIndirimlerKDVToplam(iKalemIndirimSirasi) = 0
                Next

                ' A zero or negative remainder skips the level, so a row with a zero or negative
                ' amount gets no percentage discount at all.
                If dToplam > 0 Then 'kalem indirimleri
                    dIndirimlerKDVToplam(1) = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ1 / 100)
                End If

                dToplam = dToplam - dIndirimlerKDVToplam(1)

                If dToplam > 0 Then
                    dIndirimlerKDVToplam(2) = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ2 / 100)
                End If
                dToplam = dToplam - dIndirimlerKDVToplam(2)

                If dToplam > 0 Then
                    dIndirimlerKDVToplam(3) = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ3 / 100)
                End If
                dToplam = dToplam - dIndirimlerKDVToplam(3)

                If dToplam > 0 Then
                    dIndirimlerKDVToplam(4) = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ4 / 100)
                End If
                dToplam = dToplam - dIndirimlerKDVToplam(4)

                If dToplam > 0 Then
                    dIndirimlerKDVToplam(5) = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ5 / 100)
                End If
                dToplam = dToplam - dIndirimlerKDVToplam(5)
                'kalem indirimlerinin kdv toplamındaki hesaplamalar.

                'kalem indirimleri kdv toplamındaki toplam
                dKalemIndirimleriKDVToplam(1) += dIndirimlerKDVToplam(1)
                dKalemIndirimleriKDVToplam(2) += dIndirimlerKDVToplam(2)
                dKalemIndirimleriKDVToplam(3) += dIndirimlerKDVToplam(3)
                dKalemIndirimleriKDVToplam(4) += dIndirimlerKDVToplam(4)
                dKalemIndirimleriKDVToplam(5) += dIndirimlerKDVToplam(5)
                'kalem indirimleri kdv toplamındaki toplam

                dKalemIndirimleriIsk(1) += Satir(iFaturaKalemSirasi).INDIRIMTUTAR1
                dKalemIndirimleriIsk(2) += Satir(iFaturaKalemSirasi).INDIRIMTUTAR2
                dKalemIndirimleriIsk(3) += Satir(iFaturaKalemSirasi).INDIRIMTUTAR3
                dKalemIndirimleriIsk(4) += Satir(iFaturaKalemSirasi).INDIRIMTUTAR4
                dKalemIndirimleriIsk(5) += Satir(iFaturaKalemSirasi).INDIRIMTUTAR5

                ' kdv orani varmı eğer varsa bir sonrakine geç
                'yoksa ekle.
                bKDVOranVar = False
                For i = 1 To UBound(dKDVYuzleriListesi)
                    If dKDVYuzleriListesi(i) = Satir(iFaturaKalemSirasi).KDVYUZ Then
                        bKDVOranVar = True
                        Exit For
                    End If
                Next i

                If Not bKDVOranVar Then
                    ReDim Preserve dKDVYuzleriListesi(UBound(dKDVYuzleriListesi) + 1)
                    ReDim Preserve dKDVTutarlari(UBound(dKDVTutarlari) + 1)
                    ReDim Preserve dKDVMatrahlari(UBound(dKDVMatrahlari) + 1)
                    i = UBound(dKDVYuzleriListesi)
                End If
                ' On a hit this writes the same rate again; on a miss it fills the new slot. The
                ' amount and the base are summed per rate.
                dKDVYuzleriListesi(i) = Satir(iFaturaKalemSirasi).KDVYUZ
                dKDVTutarlari(i) += Satir(iFaturaKalemSirasi).KDVTUTAR
                dKDVMatrahlari(i) += Satir(iFaturaKalemSirasi).KDVMATRAH
                ' kdv orani varmı eğer varsa bir sonrakine geç
                'yoksa ekle.

            End If
        Next iFaturaKalemSirasi

        'AnaFis Fisbilgilerinin Doldurulması
        With cFATFIS
            ' DateSerial keeps only the date part of the pickers; the time of saving is stored
            ' separately in FATFISSAAT.
            .FATFISTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            .FATFISVADETAR = DateSerial(dtVadeTarihi.Value.Year, dtVadeTarihi.Value.Month, dtVadeTarihi.Value.Day)
            .FATFISSAAT = Format(Now, SAAT_FORMAT)
            .FATFISKDVORANI = txtKDVORAN.Text
            .FATFISHAZKOD = lblPersonel.Text
            .FATFISSATKOD = cSATPLSKART.SATPLSKOD
            If chkKDVDahil.Checked = True Then
                .FATFISKDVDAHILFLAG = 1 'KDV Dahil
            Else
                .FATFISKDVDAHILFLAG = 0 'KDV Hariç
            End If
            .FATFISOZKOD1 = cFISOZELKOD1.OZKODKODU
            .FATFISOZKOD2 = cFISOZELKOD2.OZKODKODU
            .FATFISOZKOD3 = cFISOZELKOD3.OZKODKODU
            .FATFISTIPI = cFATFISTIP.FATFTNO
            .FATFISGCFLAG = cFATGENFISTIP.FATGENFTTIP
            .FATFISKAYONC = cFATGENFISTIP.FATGENFTKAYONC
            .FATFISOZELFIS = 0
            .FATFISIADEFLAG = cFATGENFISTIP.FATGENFTIADE
            .FATFISKAYNAK = ModulNo
            .FATFISCARKOD = cCARKART.CARKOD
            .FATFISCARUNVAN = cCARKART.CARUNVAN

            .FATFISKAPFLAG = 0 'KAPALI KOBİLİ EDİLDİ Fiş henüz kapatılmamış tahsilat işlemi yapılmmış
            .FATFISDEPOFLAG = 0 'DEPOSU DÜŞÜLDÜ
            .FATFISANADEPO = cboDepo.Text 'Otomatik Stok Düştü ise Depo Kodunu At
            .FATFISKDVDAHILFLAG = cFATFISTIP.FATFTKDVDAHIL
            .FATFISEVRAKNO1 = txtEVRAKNO1.Text
            .FATFISEVRAKNO2 = txtEVRAKNO2.Text
            .FATFISEVRAKNO3 = txtEVRAKNO3.Text
            ' Set to 1 for now; it is replaced by the address item number returned by the lookup
            ' below.
            .FATFISADRESNO = 1
            .FATFISMALTOP = mG_AraToplam
            ' FATFISKALINDYTOP is the sum of the five computed percentage discounts over all rows,
            ' and FATFISKALINDTTOP is the sum of the five amount discounts.
            .FATFISKALINDYTOP = dKalemIndirimleriKDVToplam(1) + dKalemIndirimleriKDVToplam(2) + dKalemIndirimleriKDVToplam(3) + dKalemIndirimleriKDVToplam(4) + dKalemIndirimleriKDVToplam(5)
            .FATFISKALINDTTOP = dKalemIndirimleriIsk(1) + dKalemIndirimleriIsk(2) + dKalemIndirimleriIsk(3) + dKalemIndirimleriIsk(4) + dKalemIndirimleriIsk(5)
            .FATFISGENINDTOP = mG_ToplamGenelIndirim
            .FATFISGENMASTOP = mG_ToplamGenelMasraf
            ' The gross total is the subtotal minus all discounts plus all expenses, taken from
            ' the form-level totals. With VAT included, the base is the gross total minus the VAT;
            ' otherwise it is the gross total itself. The invoice total is the base plus the VAT.
            ' Example: subtotal 1000, discounts 100 and expenses 20 give a gross of 920. With VAT
            ' of 140 included the base is 780 and the total 920; with VAT excluded the base is 920
            ' and the total 1060.
            .FATFISBRUTTOPLAM = mG_AraToplam - mG_ToplamIndirim + mG_ToplamMasraf
            If chkKDVDahil.Checked = True Then
                .FATFISKDVMATRAHI = .FATFISBRUTTOPLAM - mG_KDVTutar
            Else
                .FATFISKDVMATRAHI = .FATFISBRUTTOPLAM
            End If
            .FATFISKDVTUTARI = mG_KDVTutar
            .FATFISARATOPLAM = .FATFISKDVMATRAHI + .FATFISKDVTUTARI
            .FATFISGENTOPLAM = .FATFISARATOPLAM
            ' The gross total without the general expenses; in the example above, with general
            ' expenses of 20, this is 900.
            .FATFISTOPOTUT = .FATFISBRUTTOPLAM - .FATFISGENMASTOP
            .FATFISVERDAIRE = cCARKART.CARVERDAIRE
            .FATFISVERHESNO = cCARKART.CARVERHESNO

            ' A non-numeric address item number falls back to item 1 of the account.
            If IsNumeric(txtADRITEMNO.Text) Then
                nADRITEMNO = Trim(txtADRITEMNO.Text)
            Else
                nADRITEMNO = 1
            End If
            ' A new address object is loaded for the account code and item number. Its address
            ' fields are copied into the header, and FATFISADRESNO takes the item number it
            ' returns.
            cADRESLER = New clsADRESLER(True)

            With cADRESLER
                .ADRKOD1 = cCARKART.CARKOD
                .ADRITEMNO = nADRITEMNO

                ' For online account cards, StopDBConn is called before the online lookup;
                ' otherwise the address is read from the local database.
                If bOnlineCariKart = 1 Then
                    StopDBConn()
                    .Select_Online()
                Else
                    .Select_Local()
                End If


                cFATFIS.FATFISADRESNO = .ADRITEMNO
                cFATFIS.FATFISADRES1 = .ADRADRES1
                cFATFIS.FATFISADRES2 = .ADRADRES2
                cFATFIS.FATFISADRES3 = .ADRADRES3
                cFATFIS.FATFISULKE = .ADRULKE
                cFATFIS.FATFISIL = .ADRIL
                cFATFIS.FATFISILCE = .ADRILCE
            End With


        End With


        ''Stok Varsa Kaydet
        If cFATGENFISTIP.FATGENFTSTK = 1 Then
            ' The header copies cSTKFIS.STKFISREFNO below, after this save. A result of 0 stops
            ' the save here and returns 0.
            If Kaydet_STOK(cFATFISTIP.FATFTSTKFTNO, True) = 0 Then
                MsgBox("Fatura Kaydı yapılırken Stok Fişi işlenemedi!", 64)
                Exit Function
            End If
        End If

        ''Cari varsa Kaydet
        If cFATGENFISTIP.FATGENFTCAR = 1 Then
            ' The same holds for the account slip, whose reference is read from cCARFIS below, and
            ' the closed-cash state is passed along with it. False stops the save here and returns
            ' 0.
            If Not Kaydet_CARI(cFATFISTIP.FATFTCARFTNO, chkKasaKapali.Checked) Then
                MsgBox("Fatura Kaydı yapılırken Cari Fiş İşlenemedi!", 64)
                Exit Function
            End If
        End If


        ' Only a new invoice gets a number, one above the largest FATFISREFNO in tbFATFIS; for
        ' example, a maximum of 41 gives 42. An invoice saved again keeps its number.
        If cFATFIS.FATFISREFNO = 0 Then
            nCount = 0
            With cmdGENELKOMUT
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(FATFISREFNO) as MAXFISNO FROM tbFATFIS"
                nCount = IfDBNull(.ExecuteScalar, 0)
            End With
            cmdGENELKOMUT.Dispose()
            nCount = nCount + 1
        End If

        With cFATFIS
            .FATFISTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            If .FATFISREFNO = 0 Then
                .FATFISREFNO = nCount
            End If
            ' Links the header to the stock and account slips saved above. The accounting, cash
            ' and bank links start at 0; the cash link is set by an UPDATE at the end if a cash
            ' slip is written.
            .FATFISSTKREFNO = cSTKFIS.STKFISREFNO
            .FATFISCARREFNO = cCARFIS.CARFISREFNO
            .FATFISMUHREFNO = 0
            .FATFISKASREFNO = 0
            .FATFISBANREFNO = 0

            ' Each of the three description lines takes either the package count glb_nKoliNo, when
            ' its setting is KOLI_SAYISI, or the typed text with every single quote removed.
            If glb_sFisGenelAciklama1 = "KOLI_SAYISI" Then
                .FATFISACIKLAMA1 = glb_nKoliNo
            Else
                .FATFISACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", "", 1, -1, CompareMethod.Binary)
            End If

            If glb_sFisGenelAciklama2 = "KOLI_SAYISI" Then
                .FATFISACIKLAMA2 = glb_nKoliNo
            Else
                .FATFISACIKLAMA2 = Replace(txtACIKLAMA2.Text, "'", "", 1, -1, CompareMethod.Binary)
            End If

            If glb_sFisGenelAciklama3 = "KOLI_SAYISI" Then
                .FATFISACIKLAMA3 = glb_nKoliNo
            Else
                .FATFISACIKLAMA3 = Replace(txtACIKLAMA3.Text, "'", "", 1, -1, CompareMethod.Binary)
            End If

            .FATFISSEVNO = glb_nSEVNO

            ' The UPDATE statements at the end of this method find this header row by FATFISREFNO,
            ' so it has to be inserted first.
            .Insert_Local()
        End With

        iHareketSiraNo = 0
        ' The second pass writes one movement row per live row. iHareketSiraNo numbers only the
        ' live rows, so rows 1, 3 and 4, with row 2 deleted, are stored as 1, 2 and 3.
        For iFaturaKalemSirasi = 1 To UBound(Satir)
            ' A new object is created for each row, so field values from the previous row do not
            ' carry over.
            clsFaturaHareket = New clsFATHAR(True)
            With clsFaturaHareket
                If Satir(iFaturaKalemSirasi).bDeleted = 0 Then
                    iHareketSiraNo += 1
                    ' Header-level fields are copied onto every row, and the row's depot is the
                    ' invoice's main depot.
                    .FATHARTAR = cFATFIS.FATFISTAR
                    .FATHARREFNO = cFATFIS.FATFISREFNO
                    .FATHARTIPI = cFATFIS.FATFISTIPI
                    .FATHARGCFLAG = cFATFIS.FATFISGCFLAG
                    .FATHARKAYONC = cFATFIS.FATFISKAYONC
                    .FATHARDEPOKOD = cFATFIS.FATFISANADEPO
                    .FATHARKODTIP = 1
                    .FATHARKAYNAK = cFATFIS.FATFISKAYNAK

                    .FATHARCARKOD = cFATFIS.FATFISCARKOD
                    .FATHARSTKKOD = Satir(iFaturaKalemSirasi).STKKOD
                    .FATHARSTKCINS = Satir(iFaturaKalemSirasi).STKCINSI
                    .FATHARSTKBRM = Satir(iFaturaKalemSirasi).STKBIRIM
                    .FATHARBARKOD = Satir(iFaturaKalemSirasi).STKBARKOD
                    .FATHARMIKTAR = Satir(iFaturaKalemSirasi).MIKTAR
                    .FATHARMIKTAR2 = Satir(iFaturaKalemSirasi).MIKTAR2
                    .FATHARMIKTAR3 = Satir(iFaturaKalemSirasi).MIKTAR3
                    .FATHARMIKTAR4 = Satir(iFaturaKalemSirasi).MIKTAR4
                    .FATHARMIKTAR5 = Satir(iFaturaKalemSirasi).MIKTAR5
                    .FATHARPARTINO = Satir(iFaturaKalemSirasi).PARTIKOD
                    .FATHARFIYAT = Satir(iFaturaKalemSirasi).FIYAT
                    .FATHARTUTAR = Satir(iFaturaKalemSirasi).TUTAR
                    .FATHARACIKLAMA = Satir(iFaturaKalemSirasi).ACIKLAMA1
                    .FATHARDOVFIYAT = Satir(iFaturaKalemSirasi).DOVIZLIFIYAT
                    ' The foreign currency amount is the unit price times the first quantity only.
                    .FATHARDOVTUTAR = Satir(iFaturaKalemSirasi).DOVIZLIFIYAT * Satir(iFaturaKalemSirasi).MIKTAR
                    .FATHARDOVTUR = Satir(iFaturaKalemSirasi).DOVIZTURU
                    .FATHARDOVKOD = Satir(iFaturaKalemSirasi).DOVIZKODU

                    ' Errors while splitting the descriptions, such as a description that is
                    ' Nothing, are skipped, and the affected fields are left unset. The handler is
                    ' switched back to HATA afterwards.
                    On Error Resume Next
                    iUzunluk = Satir(iFaturaKalemSirasi).ACIKLAMA2.Length
                    ' ACIKLAMA2 keeps at most 80 characters, and the overflow is placed in front
                    ' of ACIKLAMA3. Example: a 95-character text stores its first 80 characters
                    ' and moves the last 15 in front of ACIKLAMA3.
                    If iUzunluk > 80 Then
                        iUzunluk = Satir(iFaturaKalemSirasi).ACIKLAMA2.Length - 80
                        .FATHARACIKLAMA2 = Satir(iFaturaKalemSirasi).ACIKLAMA2.Substring(0, 80)
                        .FATHARACIKLAMA3 = Satir(iFaturaKalemSirasi).ACIKLAMA2.Substring(80, iUzunluk) & Satir(iFaturaKalemSirasi).ACIKLAMA3
                    Else
                        .FATHARACIKLAMA2 = Satir(iFaturaKalemSirasi).ACIKLAMA2
                        .FATHARACIKLAMA3 = Satir(iFaturaKalemSirasi).ACIKLAMA3
                    End If
                    ' The special code is cut to its first 10 characters.
                    If Len(Satir(iFaturaKalemSirasi).OZELKOD) > 10 Then
                        .FATHAROZKOD = Satir(iFaturaKalemSirasi).OZELKOD.Substring(0, 10)
                    Else
                        .FATHAROZKOD = Satir(iFaturaKalemSirasi).OZELKOD
                    End If

                    'UYARI :PARANTEZ SORUNU YARATIR BU NEDENLE KOY SATIR BAŞINDA ON ERROR RESUME NEXT YAP!
                    On Error GoTo HATA


                    .FATHARKDVYUZ = Satir(iFaturaKalemSirasi).KDVYUZ
                    .FATHARISKYUZ1 = Satir(iFaturaKalemSirasi).INDIRIMYUZ1
                    .FATHARISKYUZ1 = Satir(iFaturaKalemSirasi).INDIRIMYUZ1
                    .FATHARISKYUZ2 = Satir(iFaturaKalemSirasi).INDIRIMYUZ2
                    .FATHARISKYUZ3 = Satir(iFaturaKalemSirasi).INDIRIMYUZ3
                    .FATHARISKYUZ4 = Satir(iFaturaKalemSirasi).INDIRIMYUZ4
                    .FATHARISKYUZ5 = Satir(iFaturaKalemSirasi).INDIRIMYUZ5

                    ' The same cascade as in the first pass is stored on the row; 200 with 10% and
                    ' 5% stores 20 and 9.
                    dToplam = Satir(iFaturaKalemSirasi).TUTAR
                    If dToplam > 0 Then
                        .FATHARISKYTUT1 = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ1 / 100)
                    End If
                    dToplam = dToplam - .FATHARISKYTUT1

                    If dToplam > 0 Then
                        .FATHARISKYTUT2 = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ2 / 100)
                    End If
                    dToplam = dToplam - .FATHARISKYTUT2

                    If dToplam > 0 Then
                        .FATHARISKYTUT3 = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ3 / 100)
                    End If
                    dToplam = dToplam - .FATHARISKYTUT3

                    If dToplam > 0 Then
                        .FATHARISKYTUT4 = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ4 / 100)
                    End If
                    dToplam = dToplam - .FATHARISKYTUT4

                    If dToplam > 0 Then
                        .FATHARISKYTUT5 = dToplam * (Satir(iFaturaKalemSirasi).INDIRIMYUZ5 / 100)
                    End If
                    dToplam = dToplam - .FATHARISKYTUT5

                    .FATHARISKGTUT1 = Satir(iFaturaKalemSirasi).INDIRIMTUTAR1
                    .FATHARISKGTUT2 = Satir(iFaturaKalemSirasi).INDIRIMTUTAR2
                    .FATHARISKGTUT3 = Satir(iFaturaKalemSirasi).INDIRIMTUTAR3
                    .FATHARISKGTUT4 = Satir(iFaturaKalemSirasi).INDIRIMTUTAR4
                    .FATHARISKGTUT5 = Satir(iFaturaKalemSirasi).INDIRIMTUTAR5

                    .FATHARTOPLAMIND = Satir(iFaturaKalemSirasi).TOPLAMIND
                    .FATHARKDVMATRAH = Satir(iFaturaKalemSirasi).KDVMATRAH
                    ' The row's VAT is recomputed from its base and rate. A base of 171 at 18
                    ' gives 30.78 and a row total of 201.78.
                    .FATHARKDVTUTAR = (Satir(iFaturaKalemSirasi).KDVMATRAH * Satir(iFaturaKalemSirasi).KDVYUZ) / 100
                    .FATHARTOPLAMTUT = Satir(iFaturaKalemSirasi).KDVMATRAH + .FATHARKDVTUTAR

                    .FATHARSERINO1 = Satir(iFaturaKalemSirasi).SERINO1
                    .FATHARSERINO2 = Satir(iFaturaKalemSirasi).SERINO2
                    .FATHARRB1 = Satir(iFaturaKalemSirasi).RB1
                    .FATHARRB2 = Satir(iFaturaKalemSirasi).RB2
                    .FATHARSIRANO = iHareketSiraNo
                    .FATHARTOPLAMMAS = Satir(iFaturaKalemSirasi).TOPLAMMASRAF
                    ' The net amount is the amount minus the total discount plus the total
                    ' expense. The net price divides it by the first quantity and stays 0 for a
                    ' zero quantity instead of dividing. Example: 200 - 29 + 0 = 171 over 3 units
                    ' gives 57.
                    .FATHARNETTUTAR = .FATHARTUTAR - .FATHARTOPLAMIND + .FATHARTOPLAMMAS

                    .FATHARNETFIYAT = 0

                    If .FATHARMIKTAR <> 0 Then
                        .FATHARNETFIYAT = .FATHARNETTUTAR / .FATHARMIKTAR
                    End If

                    .FATHAROTVMATRAH = .FATHARTUTAR - .FATHARTOPLAMIND
                    .FATHAROTVORAN = Satir(iFaturaKalemSirasi).OTVORAN
                    .FATHAROTVTUTAR = .FATHARTUTAR - .FATHARTOPLAMIND
                    .FATHARSATKOD = cFATFIS.FATFISSATKOD

                    'Bu Satırdaki Miktarı Depodan Düş
                    If glb_bOfflineStokBakiyeGuncelle = 1 Then
                        ' Each live row is posted with True. Delete_FATFIS posts it back with False
                        ' when the invoice is saved again or deleted.
                        Call StokBakiyeGuncelle(cFATFIS.FATFISANADEPO, _
                                                .FATHARSTKKOD, _
                                                GCFLAG, _
                                                .FATHARMIKTAR, True)

                    End If

                    ' The row is inserted only inside the live-row branch, so deleted rows write
                    ' nothing.
                    .Insert_Local()
                End If
            End With
        Next


        If 1 = 1 Then
            Dim clsFatToplam As New clsFATFISTOPLAM(True)
            cmdGENELKOMUT = New SqlCeCommand
            cmdGENELKOMUT.Connection = dbConnCE
            ' The invoice's totals rows are deleted first and all written again, so saving an
            ' invoice again does not leave its earlier totals rows next to the new ones.
            cmdGENELKOMUT.CommandText = "DELETE FROM tbFATFISTOPLAM WHERE FFTREFNO = " & cFATFIS.FATFISREFNO
            cmdGENELKOMUT.ExecuteNonQuery()
            cmdGENELKOMUT.Dispose()

            ' One object is inserted repeatedly below. Any field not assigned for a given row,
            ' such as FFTORAN or FFTKDVORAN, keeps the value from the row inserted before it.
            ' FFTFORMUL and FFTKOSUL are cleared after the general discounts.
            With clsFatToplam
                ' Fields shared by every totals row are set once here; only the fields assigned
                ' per row below change between inserts.
                .FFTTAR = cFATFIS.FATFISTAR
                .FFTREFNO = cFATFIS.FATFISREFNO
                .FFTTIPI = cFATFIS.FATFISTIPI
                .FFTGCFLAG = cFATFIS.FATFISGCFLAG
                .FFTKAYONC = cFATFIS.FATFISKAYONC
                .FFTKAYNAK = cFATFIS.FATFISKAYNAK
                .FFTKDVDAHILFLAG = cFATFIS.FATFISKDVDAHILFLAG
                .FFTCARKOD = cFATFIS.FATFISCARKOD
                .FFTEVRAKNO1 = cFATFIS.FATFISEVRAKNO1
                .FFTEVRAKNO2 = cFATFIS.FATFISEVRAKNO2
                .FFTEVRAKNO3 = cFATFIS.FATFISEVRAKNO3
            End With

            'kalem indirimi  yüzde cinsinden
            If dKalemIndirimleriKDVToplam(1) > 0 Then
                With clsFatToplam
                    .FFTKONU = 1
                    .FFTBASLIK = "Kal.İnd.1 (%)"
                    .FFTTUTAR = dKalemIndirimleriKDVToplam(1)
                    .FFTMATRAH = dKalemIndirimleriKDVToplam(1)
                    .Insert_Local()
                End With
            End If

            If dKalemIndirimleriKDVToplam(2) > 0 Then
                With clsFatToplam
                    .FFTKONU = 2
                    .FFTBASLIK = "Kal.İnd.2 (%)"
                    .FFTTUTAR = dKalemIndirimleriKDVToplam(2)
                    .FFTMATRAH = dKalemIndirimleriKDVToplam(2)
                    .Insert_Local()
                End With
            End If

            If dKalemIndirimleriKDVToplam(3) > 0 Then
                With clsFatToplam
                    .FFTKONU = 3
                    .FFTBASLIK = "Kal.İnd.3 (%)"
                    .FFTTUTAR = dKalemIndirimleriKDVToplam(3)
                    .FFTMATRAH = dKalemIndirimleriKDVToplam(3)
                    .Insert_Local()
                End With
            End If

            If dKalemIndirimleriKDVToplam(4) > 0 Then
                With clsFatToplam
                    .FFTKONU = 4
                    .FFTBASLIK = "Kal.İnd.4 (%)"
                    .FFTTUTAR = dKalemIndirimleriKDVToplam(4)
                    .FFTMATRAH = dKalemIndirimleriKDVToplam(4)
                    .Insert_Local()
                End With
            End If

            If dKalemIndirimleriKDVToplam(5) > 0 Then
                With clsFatToplam
                    .FFTKONU = 5
                    .FFTBASLIK = "Kal.İnd.5 (%)"
                    .FFTTUTAR = dKalemIndirimleriKDVToplam(5)
                    .FFTMATRAH = dKalemIndirimleriKDVToplam(5)
                    .Insert_Local()
                End With
            End If


            'kalem indirimi tutar cinsinden
            If dKalemIndirimleriIsk(1) > 0 Then
                With clsFatToplam
                    .FFTKONU = 6
                    .FFTBASLIK = "Kal.İnd.1 (tutar)"
                    .FFTTUTAR = dKalemIndirimleriIsk(1)
                    .FFTMATRAH = dKalemIndirimleriIsk(1)
                    .Insert_Local()
                End With
            End If

            If dKalemIndirimleriIsk(2) > 0 Then
                With clsFatToplam
                    .FFTKONU = 7
                    .FFTBASLIK = "Kal.İnd.2 (tutar)"
                    .FFTTUTAR = dKalemIndirimleriIsk(2)
                    .FFTMATRAH = dKalemIndirimleriIsk(2)
                    .Insert_Local()
                End With
            End If

            If dKalemIndirimleriIsk(3) > 0 Then
                With clsFatToplam
                    .FFTKONU = 8
                    .FFTBASLIK = "Kal.İnd.3 (tutar)"
                    .FFTTUTAR = dKalemIndirimleriIsk(3)
                    .FFTMATRAH = dKalemIndirimleriIsk(3)
                    .Insert_Local()
                End With
            End If

            If dKalemIndirimleriIsk(4) > 0 Then
                With clsFatToplam
                    .FFTKONU = 9
                    .FFTBASLIK = "Kal.İnd.4 (tutar)"
                    .FFTTUTAR = dKalemIndirimleriIsk(4)
                    .FFTMATRAH = dKalemIndirimleriIsk(4)
                    .Insert_Local()
                End With
            End If

            If dKalemIndirimleriIsk(5) > 0 Then
                With clsFatToplam
                    .FFTKONU = 10
                    .FFTBASLIK = "Kal.İnd.5 (tutar)"
                    .FFTTUTAR = dKalemIndirimleriIsk(5)
                    .FFTMATRAH = dKalemIndirimleriIsk(5)
                    .Insert_Local()
                End With
            End If

            'genel İndirimler
            If IsNumeric(txtIndirimTutar1.Text) Then
                ' The text is compared and assigned as a number through VB's implicit conversion;
                ' the IsNumeric check above keeps non-numeric text from reaching it.
                If txtIndirimTutar1.Text > 0 Then
                    With clsFatToplam
                        .FFTKONU = 31
                        ' When general discounts apply to subtotals, each discount's base is the
                        ' goods total minus the percentage item discounts minus the general
                        ' discounts before it, and the row carries formula FISF45 with its own
                        ' condition code. Otherwise the base is 0. Example: goods of 1000, item
                        ' discounts of 50 and a first discount of 95 give bases of 950 and 855.
                        If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                            .FFTFORMUL = "FISF45"
                            .FFTKOSUL = "FISFGI012"
                            .FFTMATRAH = cFATFIS.FATFISMALTOP - cFATFIS.FATFISKALINDYTOP
                        Else
                            .FFTMATRAH = 0
                        End If
                        .FFTBASLIK = "Genel İndirim 1"
                        .FFTTUTAR = txtIndirimTutar1.Text
                        .FFTORAN = 0
                        If IsNumeric(txtIndirimOran1.Text) Then
                            .FFTORAN = txtIndirimOran1.Text
                        End If
                        .Insert_Local()
                    End With
                End If
            End If

            If IsNumeric(txtIndirimTutar2.Text) Then
                If txtIndirimTutar2.Text > 0 Then
                    With clsFatToplam
                        .FFTKONU = 32
                        If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                            .FFTFORMUL = "FISF45"
                            .FFTKOSUL = "FISFGI022"
                            .FFTMATRAH = cFATFIS.FATFISMALTOP - cFATFIS.FATFISKALINDYTOP - If(IsNumeric(txtIndirimTutar1.Text), CDbl(txtIndirimTutar1.Text), 0)
                        Else
                            .FFTMATRAH = 0
                        End If
                        .FFTBASLIK = "Genel İndirim 2"
                        .FFTTUTAR = txtIndirimTutar2.Text
                        .FFTORAN = 0

                        If IsNumeric(txtIndirimOran2.Text) Then
                            .FFTORAN = txtIndirimOran2.Text
                        End If
                        .Insert_Local()
                    End With
                End If
            End If

            If IsNumeric(txtIndirimTutar3.Text) Then
                If txtIndirimTutar3.Text > 0 Then
                    With clsFatToplam
                        .FFTKONU = 33
                        If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                            .FFTFORMUL = "FISF45"
                            .FFTKOSUL = "FISFGI032"
                            .FFTMATRAH = cFATFIS.FATFISMALTOP - cFATFIS.FATFISKALINDYTOP - If(IsNumeric(txtIndirimTutar1.Text), CDbl(txtIndirimTutar1.Text), 0) - If(IsNumeric(txtIndirimTutar2.Text), CDbl(txtIndirimTutar2.Text), 0)
                        Else
                            .FFTMATRAH = 0
                        End If
                        .FFTBASLIK = "Genel İndirim 3"
                        .FFTTUTAR = txtIndirimTutar3.Text
                        .FFTORAN = 0
                        If IsNumeric(txtIndirimOran3.Text) Then
                            .FFTORAN = txtIndirimOran3.Text
                        End If
                        .Insert_Local()
                    End With
                End If
            End If


            'Masraflar
            ' The expense and VAT rows carry no general-discount formula or condition.
            clsFatToplam.FFTFORMUL = ""
            clsFatToplam.FFTKOSUL = ""

            If IsNumeric(txtMasrafTutar1.Text) Then
                If txtMasrafTutar1.Text > 0 Then
                    With clsFatToplam
                        .FFTKONU = 41
                        .FFTBASLIK = "Genel Masraf 1"
                        .FFTTUTAR = txtMasrafTutar1.Text
                        .FFTMATRAH = 0
                        .FFTORAN = 0

                        If IsNumeric(txtMasrafOran1.Text) Then
                            .FFTORAN = txtMasrafOran1.Text
                        End If
                        ' The expense row's VAT rate is fixed at 18.
                        .FFTKDVORAN = 18
                        .Insert_Local()
                    End With
                End If
            End If

            'KDVler

            For i = 1 To UBound(dKDVYuzleriListesi)
                With clsFatToplam
                    .FFTORAN = 0
                    '20060803 aralıklı kdv sıra artırma yapıldı
                    .FFTKONU = 100 + i
                    .FFTBASLIK = "KDV(%" & dKDVYuzleriListesi(i) & ")"
                    .FFTTUTAR = (dKDVMatrahlari(i) * (dKDVYuzleriListesi(i))) / 100
                    .FFTMATRAH = dKDVMatrahlari(i)
                    .FFTKDVORAN = dKDVYuzleriListesi(i)
                    .Insert_Local()
                End With
            Next
        End If

        'KASA
        cmdGENELKOMUT = New SqlCeCommand
        cmdGENELKOMUT.Connection = dbConnCE
        cmdGENELKOMUT.CommandText = "DELETE FROM tbKASAFIS WHERE KASFISKAYNAK = 3 AND KASFISREFNO = " & cFATFIS.FATFISKASREFNO
        cmdGENELKOMUT.ExecuteNonQuery()
        cmdGENELKOMUT.CommandText = "DELETE FROM tbKASAHAR WHERE KASHARKAYNAK = 3 AND  KASHARREFNO = " & cFATFIS.FATFISKASREFNO
        cmdGENELKOMUT.ExecuteNonQuery()


        ' A cash slip is written only when the closed-cash box is checked and the invoice type
        ' allows cash posting.
        If chkKasaKapali.Checked And cFATGENFISTIP.FATGENFTKAS = 1 Then
            Dim cKASAFIS As New clsKASAFIS(True)
            Dim cKASAHAR As New clsKASAHAR(True)

            cmdGENELKOMUT.CommandText = "select max(KASFISREFNO) AS MAXDEGER from tbKASAFIS "
            ' The next cash slip number is one above the largest KASFISREFNO in tbKASAFIS.
            iUzunluk = IfDBNull(cmdGENELKOMUT.ExecuteScalar, 0) + 1

            With cKASAFIS
                .KASFISKAYNAK = ModuleNumber.Faturalar
                .KASFISGCFLAG = cKASGENFISTIP.KASGENFTTIP
                .KASFISTIPI = cKASFISTIP.KASFTNO                         'Parametre Fatura Tipini Belirliyor
                .KASFISKAYONC = cKASGENFISTIP.KASGENFTKAYONC
                .KASFISREFNO = iUzunluk
                .KASFISTAR = cFATFIS.FATFISTAR
                .KASFISDOVTAR = cFATFIS.FATFISTAR
                .KASFISSEVNO = cFATFIS.FATFISSEVNO
                .KASFISISYKOD = cFATFIS.FATFISISYKOD
                .KASFISKASKOD = cKASAKART.KASKOD
                .KASFISKASADI = cKASAKART.KASADI
                .KASFISEVRAKNO1 = ""
                .KASFISEVRAKNO2 = cFATFIS.FATFISEVRAKNO1
                ' An entry-type slip puts the invoice total on the debit side, an exit-type slip
                ' puts it on the credit side, and any other value puts it on both.
                If .KASFISGCFLAG = typGirisCikisFlag.Giris Then
                    .KASFISBORCTOP = cFATFIS.FATFISGENTOPLAM
                    .KASFISALACAKTOP = 0
                ElseIf .KASFISGCFLAG = typGirisCikisFlag.Cikis Then
                    .KASFISBORCTOP = 0
                    .KASFISALACAKTOP = cFATFIS.FATFISGENTOPLAM
                Else
                    .KASFISBORCTOP = cFATFIS.FATFISGENTOPLAM
                    .KASFISALACAKTOP = cFATFIS.FATFISGENTOPLAM
                End If
                .Insert_Local()
            End With

            With cKASAHAR
                .KASHARREFNO = cKASAFIS.KASFISREFNO
                .KASHARTAR = cKASAFIS.KASFISTAR
                .KASHARTIPI = cKASAFIS.KASFISTIPI
                .KASHARKAYONC = cKASAFIS.KASFISKAYONC
                .KASHARKAYNAK = cKASAFIS.KASFISKAYNAK
                .KASHARGCFLAG = cKASAFIS.KASFISGCFLAG
                .KASHARKASKOD = cKASAFIS.KASFISKASKOD
                .KASHARKASADI = cKASAFIS.KASFISKASADI
                ' The movement amount is taken from the same side as the slip's total.
                If cKASAFIS.KASFISGCFLAG = typGirisCikisFlag.Giris Then
                    .KASHARTUTAR = cKASAFIS.KASFISBORCTOP
                    .KASHARNETTUTAR = cKASAFIS.KASFISBORCTOP
                ElseIf cKASAFIS.KASFISGCFLAG = typGirisCikisFlag.Cikis Then
                    .KASHARTUTAR = cKASAFIS.KASFISALACAKTOP
                    .KASHARNETTUTAR = cKASAFIS.KASFISALACAKTOP
                Else
                    .KASHARTUTAR = cKASAFIS.KASFISBORCTOP
                    .KASHARNETTUTAR = cKASAFIS.KASFISBORCTOP
                End If
                .KASHARCARKOD = cFATFIS.FATFISCARKOD
                .KASHARCARUNVAN = cFATFIS.FATFISCARUNVAN
                .KASHAREVRAKNO = cFATFIS.FATFISEVRAKNO1
                .KASHARACIKLAMA = cFATFIS.FATFISEVRAKNO1 & " " & "FATURA ILE " & cFATFIS.FATFISCARUNVAN
                .KASHARSIRANO = 1
                .KASHARISTIPNO = 2
                .KASHARISTIPKOD = "NAKİT"
                .Insert_Local()
            End With

            ' Links the saved header to the new cash slip and marks it with FATFISKAPFLAG 1.
            ' Without a cash slip, both columns are reset to 0.
            cmdGENELKOMUT.CommandText = "UPDATE tbFATFIS SET FATFISKASREFNO = " & cKASAFIS.KASFISREFNO & _
                                        ",FATFISKAPFLAG = 1 WHERE FATFISREFNO = " & cFATFIS.FATFISREFNO
            cmdGENELKOMUT.ExecuteNonQuery()
        Else
            cmdGENELKOMUT.CommandText = "UPDATE tbFATFIS SET FATFISKASREFNO = 0,FATFISKAPFLAG = 0 WHERE FATFISREFNO = " & cFATFIS.FATFISREFNO
            cmdGENELKOMUT.ExecuteNonQuery()
        End If


        ' Only a run that passed every step above reaches this assignment, so only a completed
        ' save returns a non-zero number.
        Kaydet_FATURA = cFATFIS.FATFISREFNO

        ' bu noktada kayıt başarı ile yapıldı.

        Exit Function
HATA:
        ' The message includes the method name; the function then returns 0.
        MsgBox("(Kaydet_FATURA) Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
