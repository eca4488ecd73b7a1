' Saves the form's current note to the local SQL Server CE database through dbConnCE and returns
' its IRSFISREFNO, or 0 when a check fails, the user cancels or an error reaches the handler.
' Control runs in a fixed order: validation, removal of an already saved copy, a pass over Satir
' that totals line discounts and groups VAT by rate, then filling cIRSFIS. After that come an
' optional stock note through Kaydet_STOK, the header insert, one cIRSHAR insert per live line,
' and finally the tbIRSFISTOPLAM rows. Header, lines and totals share IRSFISREFNO, IRSFISTAR and
' the type fields copied from cIRSFIS, so cIRSFIS must be complete before any line is written.
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' _FTNO selects the note type that is loaded before validation. The result is nonzero only
    ''' when the last step is reached.
    ''' </summary>
    Private Function Kaydet_IRSALIYE(ByVal _FTNO As Int64) As Int64
        ' Any runtime error jumps to the label at the end, which shows the error and leaves the
        ' function returning 0. Rows inserted before the error stay in the database.
        On Error GoTo Hata_Kaydet_IRSALIYE
        Dim nSayi As Integer
        Dim SK_SON As Integer
        Dim bKDVVar As Boolean

        Dim cIRSFISTOPLAM As clsIRSFISTOPLAM
        Dim cIRSHAR As clsIRSHAR

        Dim cmd As SqlCeCommand = New SqlCeCommand
        Dim cmdCE As SqlCeCommand = New SqlCeCommand
        cIRSHAR = New clsIRSHAR(True)
        ' Slots 1 to 5 hold one line's five cascaded percentage discounts and are reset for every
        ' line. Index 0 is not used.
        Dim dblIndirimTutar(6) As Double
        Dim iSayac As Int64
        Dim dblKDVMATRAH() As Double
        Dim dblSatirTutar As Double
        ' Running sums over all live lines: the Tutar array sums the percentage-based amounts
        ' computed here, and the GTutar array sums the fixed amounts INDIRIMTUTAR1 to 5 already
        ' stored on each line.
        Dim dblGenelToplamKalemIndirimTutar(6) As Double
        Dim dblGenelToplamKalemIndirimGTutar(6) As Double
        Dim dblKDVYUZDE() As Double
        Dim dblKDVTUTAR() As Double
        bKDVVar = False

        'Genel toplam kalem indirimini hesapla
        For iSayac = 1 To 6
            dblGenelToplamKalemIndirimTutar(iSayac) = 0
            dblGenelToplamKalemIndirimGTutar(iSayac) = 0
        Next

        ' Index 0 is a placeholder, so real VAT slots start at 1. While no rate is stored, the
        ' search loop from 1 to UBound runs zero times.
        ReDim dblKDVYUZDE(0)
        ReDim dblKDVTUTAR(0)
        ReDim dblKDVMATRAH(0)

        Dim FISREFNO As Int64
        FISREFNO = 0
        ' The function returns 0 unless the final assignment is reached, so every early Exit
        ' Function signals failure.
        Kaydet_IRSALIYE = 0

        ' State 1 is ConnectionState.Open. Without an open local connection nothing can be
        ' written.
        If dbConnCE.State <> 1 Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' Called before cIRSGENFISTIP and cIRSFISTIP are read below, so the type checks use the
        ' type given by _FTNO.
        LoadIRSFISTIPI(ModuleNumber.Irsaliyeler, _FTNO)

        ' Warehouse checks apply only when the note type has IRSGENFTSTK set to 1, the same flag
        ' that later triggers Kaydet_STOK.
        If cIRSGENFISTIP.IRSGENFTSTK = 1 Then
            If cboDepo.Text = "" Then
                MsgBox("Lütfen depo seçiniz!", MsgBoxStyle.Information)
                Exit Function
            End If
            ' The combo texts are compared as strings. Two empty boxes cannot reach here, because
            ' an empty main warehouse already exited above.
            If cboDepo.Text = cboKarsiDepo.Text Then
                MsgBox("İki depo koduda aynı olamaz!", MsgBoxStyle.Information)
                Exit Function
            End If

            ' The stock note type is taken from IRSFTSTKFTNO on the loaded note type. Only when
            ' that type has STKGENFTDEPO = 1 is a counter warehouse required.
            LoadSTKFISTIPI(ModuleNumber.StokFisleri, CLng(cIRSFISTIP.IRSFTSTKFTNO))

            If cSTKGENFISTIP.STKGENFTDEPO = 1 Then
                If cboKarsiDepo.Text = "" Then
                    MsgBox("Lütfen Karşı depo seçiniz!", MsgBoxStyle.Information)
                    Exit Function
                End If
            End If
        End If

        ' The prompt appears only when the setting is 1 and the address number box does not hold a
        ' number. Answering No returns 0 before anything is deleted or written.
        If Not IsNumeric(txtADRITEMNO.Text) And glb_bSevkAdresiSecilmedenKayitEdilirseUyar = 1 Then
            If MsgBox("Cari adres seçilmemiş,devam edilsinm mi?", _
            MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Function
        End If

        ' When editing a saved note, the old note is deleted (Delete_IRSFIS posts its lines' stock
        ' back) so it can be written again under the same IRSFISREFNO.
        If cIRSFIS.IRSFISREFNO > 0 Then
            Delete_IRSFIS(cIRSFIS.IRSFISREFNO)
        End If

        'Satır Toplamları
        For iSayac = 1 To UBound(Satir)
            With Satir(iSayac)
                ' Rows with bDeleted other than 0 are skipped here and in the line insert loop, so
                ' they add nothing to totals, VAT groups or line numbers.
                If Satir(iSayac).bDeleted = 0 Then
                    dblSatirTutar = Satir(iSayac).TUTAR

                    ' Toplam kalem iskontolarını bul
                    For SK_SON = 1 To 6
                        ' Reset per line, so a step skipped by the positive-amount guard counts as
                        ' 0 instead of keeping the previous line's value.
                        dblIndirimTutar(SK_SON) = 0
                    Next SK_SON

                    ' Each percentage applies to what remains after the earlier ones. Example:
                    ' TUTAR 100 with 10% then 5% gives 10, leaving 90, then 4.5, leaving 85.5. A
                    ' zero or negative amount gets no percentage discounts.
                    If dblSatirTutar > 0 Then dblIndirimTutar(1) = dblSatirTutar * (Satir(iSayac).INDIRIMYUZ1 / 100)
                    dblSatirTutar = dblSatirTutar - dblIndirimTutar(1)
                    If dblSatirTutar > 0 Then dblIndirimTutar(2) = dblSatirTutar * (Satir(iSayac).INDIRIMYUZ2 / 100)
                    dblSatirTutar = dblSatirTutar - dblIndirimTutar(2)
                    If dblSatirTutar > 0 Then dblIndirimTutar(3) = dblSatirTutar * (Satir(iSayac).INDIRIMYUZ3 / 100)
                    dblSatirTutar = dblSatirTutar - dblIndirimTutar(3)
                    If dblSatirTutar > 0 Then dblIndirimTutar(4) = dblSatirTutar * (Satir(iSayac).INDIRIMYUZ4 / 100)
                    dblSatirTutar = dblSatirTutar - dblIndirimTutar(4)
                    If dblSatirTutar > 0 Then dblIndirimTutar(5) = dblSatirTutar * (Satir(iSayac).INDIRIMYUZ5 / 100)
                    dblSatirTutar = dblSatirTutar - dblIndirimTutar(5)

                    dblGenelToplamKalemIndirimTutar(1) = dblGenelToplamKalemIndirimTutar(1) + dblIndirimTutar(1)
                    dblGenelToplamKalemIndirimTutar(2) = dblGenelToplamKalemIndirimTutar(2) + dblIndirimTutar(2)
                    dblGenelToplamKalemIndirimTutar(3) = dblGenelToplamKalemIndirimTutar(3) + dblIndirimTutar(3)
                    dblGenelToplamKalemIndirimTutar(4) = dblGenelToplamKalemIndirimTutar(4) + dblIndirimTutar(4)
                    dblGenelToplamKalemIndirimTutar(5) = dblGenelToplamKalemIndirimTutar(5) + dblIndirimTutar(5)

                    ' Fixed amounts are summed as stored on the line, with no cascade and no
                    ' positive-amount guard.
                    dblGenelToplamKalemIndirimGTutar(1) = dblGenelToplamKalemIndirimGTutar(1) + Satir(iSayac).INDIRIMTUTAR1
                    dblGenelToplamKalemIndirimGTutar(2) = dblGenelToplamKalemIndirimGTutar(2) + Satir(iSayac).INDIRIMTUTAR2
                    dblGenelToplamKalemIndirimGTutar(3) = dblGenelToplamKalemIndirimGTutar(3) + Satir(iSayac).INDIRIMTUTAR3
                    dblGenelToplamKalemIndirimGTutar(4) = dblGenelToplamKalemIndirimGTutar(4) + Satir(iSayac).INDIRIMTUTAR4
                    dblGenelToplamKalemIndirimGTutar(5) = dblGenelToplamKalemIndirimGTutar(5) + Satir(iSayac).INDIRIMTUTAR5

                    ' Cleared for each line, because the search below relies on it to tell a found
                    ' rate from a new one.
                    bKDVVar = False

                    ' dblKDVYUZDE holds one entry per distinct VAT rate KDVYUZ.
                    ' dblKDVTUTAR and dblKDVMATRAH use the same indexes, so all three
                    ' grow together. bKDVVar serves as the found flag, and on a match Exit For
                    ' leaves SK_SON at that slot. Example: lines at 18, 8, 18 fill slot 1 with 18
                    ' and slot 2 with 8.
                    For SK_SON = 1 To UBound(dblKDVYUZDE)
                        If dblKDVYUZDE(SK_SON) = Satir(iSayac).KDVYUZ Then
                            bKDVVar = True
                            Exit For
                        End If
                    Next SK_SON

                    If Not bKDVVar Then
                        ' Not found: all three arrays grow by one together and SK_SON points at
                        ' the new last slot, whose tax and base start at 0.
                        ReDim Preserve dblKDVYUZDE(UBound(dblKDVYUZDE) + 1)
                        ReDim Preserve dblKDVTUTAR(UBound(dblKDVTUTAR) + 1)
                        ReDim Preserve dblKDVMATRAH(UBound(dblKDVMATRAH) + 1)
                        SK_SON = UBound(dblKDVYUZDE)
                    End If

                    dblKDVYUZDE(SK_SON) = Satir(iSayac).KDVYUZ
                    ' The VAT amount is accumulated per slot, but the totals rows later compute
                    ' tax from the base and rate only.
                    dblKDVTUTAR(SK_SON) = dblKDVTUTAR(SK_SON) + Satir(iSayac).KDVTUTAR
                    dblKDVMATRAH(SK_SON) = dblKDVMATRAH(SK_SON) + Satir(iSayac).KDVMATRAH
                End If
            End With
        Next iSayac

        With cIRSFIS
            ' DateSerial rebuilds the date from its parts, so the stored date carries no time of
            ' day. The time goes separately into IRSFISSAAT.
            .IRSFISTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            .IRSFISVADETAR = DateSerial(dtVadeTarihi.Value.Year, dtVadeTarihi.Value.Month, dtVadeTarihi.Value.Day)
            .IRSFISSAAT = Format(Date.Now, SAAT_FORMAT)
            ' The text is converted without a check. Non-numeric text raises an error that goes to
            ' the handler, after any old copy has been deleted.
            .IRSFISKDVORANI = CType(txtKDVORAN.Text, Integer)

            If cIRSFIS.IRSFISREFNO = 0 Then .IRSFISREFNO = FISREFNO
            ' Two different settings can each set IRSFISFATKONT to 1. Neither setting ever sets a
            ' flag back to 0.
            If glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin = 1 Then .IRSFISFATKONT = 1
            If glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin = 1 Then .IRSFISKAPFLAG = 1
            If glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin = 1 Then .IRSFISFATKONT = 1

            If chkKDVDahil.Checked = True Then
                .IRSFISKDVDAHILFLAG = 1
            Else
                .IRSFISKDVDAHILFLAG = 0
            End If
            .IRSFISTIPI = cIRSFISTIP.IRSFTNO
            .IRSFISGCFLAG = cIRSGENFISTIP.IRSGENFTTIP
            .IRSFISKAYONC = cIRSGENFISTIP.IRSGENFTKAYONC
            .IRSFISOZKOD1 = cFISOZELKOD1.OZKODKODU
            .IRSFISOZKOD2 = cFISOZELKOD2.OZKODKODU
            .IRSFISOZKOD3 = cFISOZELKOD3.OZKODKODU
            .IRSFISKAYNAK = ModulNo
            .IRSFISCARKOD = cCARKART.CARKOD
            .IRSFISCARUNVAN = cCARKART.CARUNVAN
            .IRSFISVERDAIRE = cCARKART.CARVERDAIRE
            .IRSFISVERHESNO = cCARKART.CARVERHESNO
            .IRSFISANADEPO = cboDepo.Text
            .IRSFISEVRAKNO1 = txtEVRAKNO1.Text
            .IRSFISEVRAKNO2 = txtEVRAKNO2.Text
            .IRSFISEVRAKNO3 = txtEVRAKNO3.Text
            .IRSFISDOVTAR = DateSerial(1900, 1, 1)

            ' IRSFISKALINDYTOP is the sum of the percentage amounts from the first pass, and
            ' IRSFISKALINDTTOP is the sum of the fixed amounts. The gross total is the subtotal
            ' minus all discounts plus expenses, using the form-level totals.
            .IRSFISMALTOP = mG_AraToplam
            .IRSFISKALINDYTOP = dblGenelToplamKalemIndirimTutar(1) + dblGenelToplamKalemIndirimTutar(2) + dblGenelToplamKalemIndirimTutar(3) + dblGenelToplamKalemIndirimTutar(4) + dblGenelToplamKalemIndirimTutar(5)
            .IRSFISKALINDTTOP = dblGenelToplamKalemIndirimGTutar(1) + dblGenelToplamKalemIndirimGTutar(2) + dblGenelToplamKalemIndirimGTutar(3) + dblGenelToplamKalemIndirimGTutar(4) + dblGenelToplamKalemIndirimGTutar(5)
            .IRSFISGENINDTOP = mG_ToplamGenelIndirim
            .IRSFISGENMASTOP = 0
            .IRSFISBRUTTOPLAM = mG_AraToplam - mG_ToplamIndirim + mG_ToplamMasraf

            ' With VAT included, the base excludes the tax and the subtotal adds it back. Example:
            ' gross 118 and VAT 18 give base 100 and subtotal 118. With VAT excluded, gross 100
            ' and VAT 18 give base 100 and subtotal 118.
            If chkKDVDahil.Checked = True Then
                .IRSFISKDVMATRAHI = .IRSFISBRUTTOPLAM - mG_KDVTutar
            Else
                .IRSFISKDVMATRAHI = .IRSFISBRUTTOPLAM
            End If

            .IRSFISKDVTUTARI = mG_KDVTutar
            .IRSFISARATOPLAM = .IRSFISKDVMATRAHI + .IRSFISKDVTUTARI

            .IRSFISGENTOPLAM = .IRSFISARATOPLAM
            .IRSFISTOPOTUT = .IRSFISBRUTTOPLAM

            .IRSFISACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", "")
            .IRSFISACIKLAMA2 = Replace(txtACIKLAMA2.Text, "'", "")

            ' When a description setting equals KOLI_SAYISI, that description holds glb_nKoliNo
            ' instead of the text box. Apostrophes are stripped from text taken from the boxes.
            If glb_sFisGenelAciklama1 = "KOLI_SAYISI" Then
                .IRSFISACIKLAMA1 = glb_nKoliNo
            Else
                .IRSFISACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", "")
            End If

            If glb_sFisGenelAciklama2 = "KOLI_SAYISI" Then
                .IRSFISACIKLAMA2 = glb_nKoliNo
            Else
                .IRSFISACIKLAMA2 = Replace(txtACIKLAMA2.Text, "'", "")
            End If

            If glb_sFisGenelAciklama3 = "KOLI_SAYISI" Then
                .IRSFISACIKLAMA3 = glb_nKoliNo
            Else
                .IRSFISACIKLAMA3 = Replace(txtACIKLAMA3.Text, "'", "")
            End If

            .IRSFISOTVFLAG = 0
            .IRSFISTOPOTV = 0

            'Sevk Adresi Bilgisini Bul
            If IsNumeric(txtADRITEMNO.Text) Then
                ' The address number comes from the box when it is numeric and defaults to 1
                ' otherwise, for example when the prompt above was answered Yes.
                nSayi = Trim(txtADRITEMNO.Text)
            Else
                nSayi = 1
            End If

            cADRESLER = New clsADRESLER(True)

            With cADRESLER
                .ADRKOD1 = cCARKART.CARKOD
                .ADRITEMNO = nSayi

                ' The address is read from the online source or the local one according to
                ' bOnlineCariKart. StopDBConn runs first on the online path.
                If bOnlineCariKart = 1 Then
                    StopDBConn()
                    .Select_Online()
                Else
                    .Select_Local()
                End If

                ' The address fields are copied from whatever the select left in cADRESLER.
                ' IRSFISADRESNO takes ADRITEMNO from the object, not the box.
                cIRSFIS.IRSFISADRESNO = .ADRITEMNO
                cIRSFIS.IRSFISADRES1 = .ADRADRES1
                cIRSFIS.IRSFISADRES2 = .ADRADRES2
                cIRSFIS.IRSFISADRES3 = .ADRADRES3
                cIRSFIS.IRSFISPOSTAKOD = .ADRPOSTAKOD
                cIRSFIS.IRSFISULKE = .ADRULKE
                cIRSFIS.IRSFISIL = .ADRIL
                cIRSFIS.IRSFISILCE = .ADRILCE
            End With
        End With

        ' The stock note is written before the header, so cSTKFIS holds its reference when
        ' IRSFISSTKREFNO is set. If Kaydet_STOK returns 0, the function exits with 0 and the
        ' header, lines and totals are not written.
        If cIRSGENFISTIP.IRSGENFTSTK = 1 Then
            If Kaydet_STOK(CLng(cIRSFISTIP.IRSFTSTKFTNO), True) = 0 Then
                MsgBox("IRSura Kaydı yapılırken Stok Fişi işlenemedi!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If

        ' A new note gets its number here, while an edited note keeps the IRSFISREFNO it was
        ' deleted under.
        If cIRSFIS.IRSFISREFNO = 0 Then
            FISREFNO = 0

            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(IRSFISREFNO) as MAXFISNO FROM tbIRSFIS"
                ' The number is the highest existing IRSFISREFNO plus 1. MAX returns NULL on an
                ' empty table, and 0 is passed to IfDBNull as the fallback, so the first note
                ' would get 1.
                FISREFNO = IfDBNull(.ExecuteScalar, 0)
            End With
            cmd.Dispose()
            FISREFNO = FISREFNO + 1
        End If

        With cIRSFIS
            .IRSFISTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            If .IRSFISREFNO = 0 Then .IRSFISREFNO = FISREFNO
            ' Read after Kaydet_STOK has run, so the header refers to the stock note written in
            ' this call.
            .IRSFISSTKREFNO = cSTKFIS.STKFISREFNO
            .IRSFISSEVNO = glb_nSEVNO
            .Insert_Local()
        End With

        'Kalemler
        Dim iSatirNo As Int64

        ' Sequence numbers count only live lines. Example: rows 1, 2 (deleted) and 3 get
        ' IRSHARSIRANO 1 and 2.
        iSatirNo = 0

        For iSayac = 1 To UBound(Satir)
            ' A fresh object for each row, so no field leaks from the previous line's insert.
            cIRSHAR = New clsIRSHAR(True)

            With Satir(iSayac)
                If .bDeleted = 0 Then
                    iSatirNo = iSatirNo + 1

                    ' The date, reference number, type, direction and warehouse come from the
                    ' header, which ties every line to the header row inserted above.
                    cIRSHAR.IRSHARTAR = cIRSFIS.IRSFISTAR
                    cIRSHAR.IRSHARREFNO = cIRSFIS.IRSFISREFNO
                    cIRSHAR.IRSHARTIPI = cIRSFIS.IRSFISTIPI
                    cIRSHAR.IRSHARGCFLAG = cIRSFIS.IRSFISGCFLAG
                    cIRSHAR.IRSHARKAYONC = cIRSFIS.IRSFISKAYONC
                    cIRSHAR.IRSHARDEPOKOD = cIRSFIS.IRSFISANADEPO
                    cIRSHAR.IRSHARKODTIP = 1
                    cIRSHAR.IRSHARKAYNAK = cIRSFIS.IRSFISKAYNAK
                    cIRSHAR.IRSHARCARKOD = cIRSFIS.IRSFISCARKOD
                    cIRSHAR.IRSHARSTKKOD = .STKKOD
                    cIRSHAR.IRSHARSTKCINS = .STKCINSI
                    cIRSHAR.IRSHARSTKBRM = .STKBIRIM
                    cIRSHAR.IRSHARBARKOD = .STKBARKOD
                    cIRSHAR.IRSHARMIKTAR = .MIKTAR
                    cIRSHAR.IRSHARMIKTAR2 = .MIKTAR2
                    cIRSHAR.IRSHARMIKTAR3 = .MIKTAR3
                    cIRSHAR.IRSHARMIKTAR4 = .MIKTAR4
                    cIRSHAR.IRSHARMIKTAR5 = .MIKTAR5
                    cIRSHAR.IRSHARPARTINO = .PARTIKOD
                    cIRSHAR.IRSHARFIYAT = .FIYAT
                    cIRSHAR.IRSHARTUTAR = .TUTAR
                    cIRSHAR.IRSHARFIYTIP = .SIPHARFIYTIP
                    cIRSHAR.IRSHARACIKLAMA = .ACIKLAMA1
                    cIRSHAR.IRSHARDOVFIYAT = .DOVIZLIFIYAT
                    ' The foreign-currency amount is the currency price times MIKTAR, without
                    ' discounts.
                    cIRSHAR.IRSHARDOVTUTAR = .DOVIZLIFIYAT * .MIKTAR
                    cIRSHAR.IRSHARDOVTUR = .DOVIZTURU
                    cIRSHAR.IRSHARDOVKOD = .DOVIZKODU

                    ' Inside this block a failing statement, for example on a Nothing string, is
                    ' skipped instead of ending the save. The next On Error line restores the
                    ' handler.
                    On Error Resume Next

                    nSayi = .ACIKLAMA2.Length

                    ' Text longer than 80 characters is split: the first 80 characters go to
                    ' IRSHARACIKLAMA2, and the rest is put in front of ACIKLAMA3. Example: 95
                    ' characters leave 15 for IRSHARACIKLAMA3.
                    If nSayi > 80 Then
                        nSayi = .ACIKLAMA2.Length - 80

                        cIRSHAR.IRSHARACIKLAMA2 = .ACIKLAMA2.Substring(0, 80)
                        cIRSHAR.IRSHARACIKLAMA3 = .ACIKLAMA2.Substring(80, nSayi) & .ACIKLAMA3
                    Else
                        cIRSHAR.IRSHARACIKLAMA2 = .ACIKLAMA2
                        cIRSHAR.IRSHARACIKLAMA3 = .ACIKLAMA3
                    End If

                    ' The special code is cut to its first 10 characters.
                    If Len(.OZELKOD) > 10 Then
                        cIRSHAR.IRSHAROZKOD = .OZELKOD.Substring(0, 10)
                    Else
                        cIRSHAR.IRSHAROZKOD = .OZELKOD
                    End If

                    On Error GoTo Hata_Kaydet_IRSALIYE

                    cIRSHAR.IRSHARKDVYUZ = .KDVYUZ
                    cIRSHAR.IRSHARISKYUZ1 = .INDIRIMYUZ1
                    cIRSHAR.IRSHARISKYUZ2 = .INDIRIMYUZ2
                    cIRSHAR.IRSHARISKYUZ3 = .INDIRIMYUZ3
                    cIRSHAR.IRSHARISKYUZ4 = .INDIRIMYUZ4
                    cIRSHAR.IRSHARISKYUZ5 = .INDIRIMYUZ5

                    dblSatirTutar = .TUTAR

                    ' This is the same cascade as the first pass, so for positive amounts the
                    ' stored per-line amounts match what went into IRSFISKALINDYTOP.
                    If dblSatirTutar > 0 Then
                        cIRSHAR.IRSHARISKYTUT1 = dblSatirTutar * (.INDIRIMYUZ1 / 100)
                    End If

                    dblSatirTutar = dblSatirTutar - cIRSHAR.IRSHARISKYTUT1
                    If dblSatirTutar > 0 Then
                        cIRSHAR.IRSHARISKYTUT2 = dblSatirTutar * (.INDIRIMYUZ2 / 100)
                    End If
                    dblSatirTutar = dblSatirTutar - cIRSHAR.IRSHARISKYTUT2
                    If dblSatirTutar > 0 Then
                        cIRSHAR.IRSHARISKYTUT3 = dblSatirTutar * (.INDIRIMYUZ3 / 100)
                    End If
                    dblSatirTutar = dblSatirTutar - cIRSHAR.IRSHARISKYTUT3
                    If dblSatirTutar > 0 Then
                        cIRSHAR.IRSHARISKYTUT4 = dblSatirTutar * (.INDIRIMYUZ4 / 100)
                    End If
                    dblSatirTutar = dblSatirTutar - cIRSHAR.IRSHARISKYTUT4
                    If dblSatirTutar > 0 Then
                        cIRSHAR.IRSHARISKYTUT5 = dblSatirTutar * (.INDIRIMYUZ5 / 100)
                    End If
                    dblSatirTutar = dblSatirTutar - cIRSHAR.IRSHARISKYTUT5

                    ' The fixed amounts and TOPLAMIND are copied from the line as they are.
                    cIRSHAR.IRSHARISKGTUT1 = .INDIRIMTUTAR1
                    cIRSHAR.IRSHARISKGTUT2 = .INDIRIMTUTAR2
                    cIRSHAR.IRSHARISKGTUT3 = .INDIRIMTUTAR3
                    cIRSHAR.IRSHARISKGTUT4 = .INDIRIMTUTAR4
                    cIRSHAR.IRSHARISKGTUT5 = .INDIRIMTUTAR5
                    cIRSHAR.IRSHARTOPLAMIND = .TOPLAMIND

                    cIRSHAR.IRSHARKDVMATRAH = .KDVMATRAH
                    ' Tax is recomputed from base and rate. Example: base 200 at 18 gives 36 and
                    ' IRSHARTOPLAMTUT 236.
                    cIRSHAR.IRSHARKDVTUTAR = .KDVMATRAH * .KDVYUZ / 100

                    cIRSHAR.IRSHARTOPLAMTUT = .KDVMATRAH + cIRSHAR.IRSHARKDVTUTAR

                    cIRSHAR.IRSHARSERINO1 = .SERINO1
                    cIRSHAR.IRSHARSERINO2 = .SERINO2

                    cIRSHAR.IRSHARRB1 = CLng(.RB1)
                    cIRSHAR.IRSHARRB2 = CLng(.RB2)

                    cIRSHAR.IRSHARSIRANO = iSatirNo

                    cIRSHAR.IRSHARTOPLAMMAS = .TOPLAMMASRAF

                    ' Net = amount minus total discount plus total expense. Example: 100 - 10 + 5
                    ' = 95, and with MIKTAR 5 the net price is 19. A zero quantity leaves the net
                    ' price at 0 instead of dividing.
                    cIRSHAR.IRSHARNETTUTAR = cIRSHAR.IRSHARTUTAR - cIRSHAR.IRSHARTOPLAMIND + cIRSHAR.IRSHARTOPLAMMAS
                    cIRSHAR.IRSHARNETFIYAT = 0

                    If cIRSHAR.IRSHARMIKTAR <> 0 Then
                        cIRSHAR.IRSHARNETFIYAT = cIRSHAR.IRSHARNETTUTAR / cIRSHAR.IRSHARMIKTAR
                    End If

                    cIRSHAR.IRSHAROTVMATRAH = cIRSHAR.IRSHARTUTAR - cIRSHAR.IRSHARTOPLAMIND
                    cIRSHAR.IRSHAROTVORAN = .OTVORAN
                    cIRSHAR.IRSHAROTVTUTAR = cIRSHAR.IRSHARTUTAR - cIRSHAR.IRSHARTOPLAMIND

                    ' Each saved line updates the offline balance with True, the counterpart of
                    ' the False call Delete_IRSFIS makes when the note is saved again or deleted.
                    If glb_bOfflineStokBakiyeGuncelle = 1 Then StokBakiyeGuncelle(cIRSFIS.IRSFISANADEPO, _
                    cIRSHAR.IRSHARSTKKOD, GCFLAG, cIRSHAR.IRSHARMIKTAR, True)

                    ' One row is inserted per live line, after the header row with the same
                    ' IRSHARREFNO.
                    cIRSHAR.Insert_Local()
                End If 'If Satir(iSayac).bDeleted = 0 Then
            End With
        Next iSayac

        'Toplam kısmına ait gerekli alanları doldur

        cIRSFISTOPLAM = New clsIRSFISTOPLAM(True)

        cmd = New SqlCeCommand

        cmd.Connection = dbConnCE
        ' All totals rows for this reference number are removed first, so after this step only the
        ' rows inserted below exist for it.
        cmd.CommandText = "DELETE FROM tbIRSFISTOPLAM WHERE IFTREFNO = " & cIRSFIS.IRSFISREFNO

        cmd.ExecuteNonQuery()
        cmd.Dispose()

        ' One object is reused for every totals row. Any field a row does not set keeps the value
        ' from the previous insert, for example IFTKDVORAN. IFTFORMUL and IFTKOSUL are cleared
        ' after the general discounts.
        With cIRSFISTOPLAM
            .IFTTAR = cIRSFIS.IRSFISTAR
            .IFTREFNO = cIRSFIS.IRSFISREFNO
            .IFTTIPI = cIRSFIS.IRSFISTIPI
            .IFTGCFLAG = cIRSFIS.IRSFISGCFLAG
            .IFTKAYONC = cIRSFIS.IRSFISKAYONC
            .IFTKAYNAK = cIRSFIS.IRSFISKAYNAK
            .IFTKDVDAHILFLAG = cIRSFIS.IRSFISKDVDAHILFLAG
            .IFTCARKOD = cIRSFIS.IRSFISCARKOD
            .IFTEVRAKNO1 = cIRSFIS.IRSFISEVRAKNO1
            .IFTEVRAKNO2 = cIRSFIS.IRSFISEVRAKNO2
            .IFTEVRAKNO3 = cIRSFIS.IRSFISEVRAKNO3
        End With

        ' Each row is written only when its amount is positive. IFTKONU numbers the percentage
        ' rows 1 to 5 and the fixed-amount rows 6 to 10. General discounts use 31 to 33, the
        ' expense uses 41 and VAT groups use 100 plus their slot.
        If dblGenelToplamKalemIndirimTutar(1) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 1
                .IFTBASLIK = "Kal.İnd.1 (%)"
                .IFTTUTAR = dblGenelToplamKalemIndirimTutar(1)
                .IFTMATRAH = dblGenelToplamKalemIndirimTutar(1)
                .Insert_Local()
            End With
        End If

        If dblGenelToplamKalemIndirimTutar(2) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 2
                .IFTBASLIK = "Kal.İnd.2 (%)"
                .IFTTUTAR = dblGenelToplamKalemIndirimTutar(2)
                .IFTMATRAH = dblGenelToplamKalemIndirimTutar(2)
                .Insert_Local()
            End With
        End If

        If dblGenelToplamKalemIndirimTutar(3) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 3
                .IFTBASLIK = "Kal.İnd.3 (%)"
                .IFTTUTAR = dblGenelToplamKalemIndirimTutar(3)
                .IFTMATRAH = dblGenelToplamKalemIndirimTutar(3)
                .Insert_Local()
            End With
        End If

        If dblGenelToplamKalemIndirimTutar(4) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 4
                .IFTBASLIK = "Kal.İnd.4 (%)"
                .IFTTUTAR = dblGenelToplamKalemIndirimTutar(4)
                .IFTMATRAH = dblGenelToplamKalemIndirimTutar(4)
                .Insert_Local()
            End With
        End If

        If dblGenelToplamKalemIndirimTutar(5) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 5
                .IFTBASLIK = "Kal.İnd.5 (%)"
                .IFTTUTAR = dblGenelToplamKalemIndirimTutar(5)
                .IFTMATRAH = dblGenelToplamKalemIndirimTutar(5)
                .Insert_Local()
            End With
        End If

        ' The fixed-amount rows repeat the pattern with IFTKONU 6 to 10, using the sums of
        ' INDIRIMTUTAR1 to 5.
        If dblGenelToplamKalemIndirimGTutar(1) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 6
                .IFTBASLIK = "Kal.İnd.1 (tutar)"
                .IFTTUTAR = dblGenelToplamKalemIndirimGTutar(1)
                .IFTMATRAH = dblGenelToplamKalemIndirimGTutar(1)
                .Insert_Local()
            End With
        End If

        If dblGenelToplamKalemIndirimGTutar(2) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 7
                .IFTBASLIK = "Kal.İnd.2 (tutar)"
                .IFTTUTAR = dblGenelToplamKalemIndirimGTutar(2)
                .IFTMATRAH = dblGenelToplamKalemIndirimGTutar(2)
                .Insert_Local()
            End With
        End If

        If dblGenelToplamKalemIndirimGTutar(3) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 8
                .IFTBASLIK = "Kal.İnd.3 (tutar)"
                .IFTTUTAR = dblGenelToplamKalemIndirimGTutar(3)
                .IFTMATRAH = dblGenelToplamKalemIndirimGTutar(3)
                .Insert_Local()
            End With
        End If

        If dblGenelToplamKalemIndirimGTutar(4) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 9
                .IFTBASLIK = "Kal.İnd.4 (tutar)"
                .IFTTUTAR = dblGenelToplamKalemIndirimGTutar(4)
                .IFTMATRAH = dblGenelToplamKalemIndirimGTutar(4)
                .Insert_Local()
            End With
        End If

        If dblGenelToplamKalemIndirimGTutar(5) > 0 Then
            With cIRSFISTOPLAM
                .IFTKONU = 10
                .IFTBASLIK = "Kal.İnd.5 (tutar)"
                .IFTTUTAR = dblGenelToplamKalemIndirimGTutar(5)
                .IFTMATRAH = dblGenelToplamKalemIndirimGTutar(5)
                .Insert_Local()
            End With
        End If

        ' The text is checked with IsNumeric before the comparison with 0 converts it. With the
        ' setting on, each later general discount's base also subtracts the earlier discount
        ' amounts; an empty earlier box counts as 0.
        If IsNumeric(txtIndirimTutar1.Text) Then
            If txtIndirimTutar1.Text > 0 Then
                With cIRSFISTOPLAM
                    .IFTKONU = 31
                    If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                        .IFTFORMUL = "FISF45"
                        .IFTKOSUL = "FISFGI012"
                        ' The base is the goods total minus the line percentage discounts.
                        ' Example: MALTOP 1000 and KALINDYTOP 100 give 900.
                        .IFTMATRAH = cIRSFIS.IRSFISMALTOP - cIRSFIS.IRSFISKALINDYTOP
                    Else
                        .IFTMATRAH = 0.0
                    End If
                    .IFTBASLIK = "Genel İndirim 1"
                    .IFTTUTAR = CDbl(txtIndirimTutar1.Text)
                    .IFTORAN = 0.0
                    If IsNumeric(txtIndirimOran1.Text) Then .IFTORAN = CDbl(txtIndirimOran1.Text)
                    .Insert_Local()
                End With
            End If
        End If

        If IsNumeric(txtIndirimTutar2.Text) Then
            If txtIndirimTutar2.Text > 0 Then
                With cIRSFISTOPLAM
                    .IFTKONU = 32
                    If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                        .IFTFORMUL = "FISF45"
                        .IFTKOSUL = "FISFGI022"
                        ' Continuing the example, a first general discount of 50 gives this row a
                        ' base of 850.
                        .IFTMATRAH = cIRSFIS.IRSFISMALTOP - cIRSFIS.IRSFISKALINDYTOP - If(IsNumeric(txtIndirimTutar1.Text), CDbl(txtIndirimTutar1.Text), 0)
                    Else
                        .IFTMATRAH = 0.0
                    End If
                    .IFTBASLIK = "Genel İndirim 2"
                    .IFTTUTAR = CDbl(txtIndirimTutar2.Text)
                    .IFTORAN = 0.0
                    If IsNumeric(txtIndirimOran2.Text) Then .IFTORAN = CDbl(txtIndirimOran2.Text)
                    .Insert_Local()
                End With
            End If
        End If

        If IsNumeric(txtIndirimTutar3.Text) Then
            If txtIndirimTutar3.Text > 0 Then
                With cIRSFISTOPLAM
                    .IFTKONU = 33
                    If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                        .IFTFORMUL = "FISF45"
                        .IFTKOSUL = "FISFGI032"
                        ' The third base also subtracts the second discount. Example: 900 - 50 -
                        ' 30 = 820.
                        .IFTMATRAH = cIRSFIS.IRSFISMALTOP - cIRSFIS.IRSFISKALINDYTOP - If(IsNumeric(txtIndirimTutar1.Text), CDbl(txtIndirimTutar1.Text), 0) - If(IsNumeric(txtIndirimTutar2.Text), CDbl(txtIndirimTutar2.Text), 0)
                    Else
                        .IFTMATRAH = 0.0
                    End If
                    .IFTBASLIK = "Genel İndirim 3"
                    .IFTTUTAR = CDbl(txtIndirimTutar3.Text)
                    .IFTORAN = 0.0
                    If IsNumeric(txtIndirimOran3.Text) Then .IFTORAN = CDbl(txtIndirimOran3.Text)
                    .Insert_Local()
                End With
            End If
        End If

        ' The expense and VAT rows carry no general-discount formula or condition.
        cIRSFISTOPLAM.IFTFORMUL = ""
        cIRSFISTOPLAM.IFTKOSUL = ""

        If IsNumeric(txtMasrafTutar1.Text) Then
            If txtMasrafTutar1.Text > 0 Then
                With cIRSFISTOPLAM
                    ' The expense row uses IFTKONU 41 with a fixed VAT rate of 18 and a base of 0.
                    ' Its rate comes from the box only when that box is numeric.
                    .IFTKONU = 41
                    .IFTBASLIK = "Genel Masraf 1"
                    .IFTTUTAR = CDbl(txtMasrafTutar1.Text)
                    .IFTMATRAH = 0.0
                    .IFTORAN = 0.0

                    If IsNumeric(txtMasrafOran1.Text) Then .IFTORAN = CDbl(txtMasrafOran1.Text)

                    .IFTKDVORAN = 18
                    .Insert_Local()
                End With
            End If
        End If

        ' One row per distinct VAT rate, numbered 101, 102 and so on in the order the rates first
        ' appeared on the lines. With no live lines the loop does not run.
        For SK_SON = 1 To UBound(dblKDVYUZDE)
            With cIRSFISTOPLAM
                .IFTORAN = 0.0
                .IFTKONU = 100 + SK_SON 'Konu
                .IFTBASLIK = "KDV(%" & dblKDVYUZDE(SK_SON) & ")"
                ' Tax is computed from the grouped base. Example: base 500 at rate 8 gives 40 with
                ' title KDV(%8). IFTORAN is reset because the object is reused.
                .IFTTUTAR = (dblKDVMATRAH(SK_SON) * dblKDVYUZDE(SK_SON)) / 100
                .IFTMATRAH = dblKDVMATRAH(SK_SON)
                .IFTKDVORAN = dblKDVYUZDE(SK_SON)
                .Insert_Local()
            End With
        Next SK_SON

        ' Reached only after every insert succeeded, so a nonzero return means the header, lines
        ' and totals were all written.
        Kaydet_IRSALIYE = cIRSFIS.IRSFISREFNO

        Exit Function

' Shows the error number and description. The return value stays 0, since only the line before
' Exit Function sets a reference number.
Hata_Kaydet_IRSALIYE:
        MsgBox("(Kaydet_IRSALIYE) Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
