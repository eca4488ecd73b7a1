' Saves the order slip being edited on this form into the local SQL CE database and returns its
' reference number, or 0 when a check stops the save or an error occurs. The first pass over the
' form-level Satir array adds up the cascaded percentage discounts, the fixed-amount discounts and
' the VAT base for each distinct VAT rate. The header (cSIPFIS) is then filled from the form
' controls, slip-type objects, customer card and mG_ totals, and inserted. Each non-deleted line
' is inserted as a clsSIPHAR, and the tbSIPFISTOPLAM summary rows are deleted and rewritten from
' the first-pass sums. For closing slips, SiparisHareketGuncelle runs before the line inserts and
' again after each one.
Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms
Imports PrilaLio.modDefinitions
Imports DataGridCustomColumns
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' _FTNO is the slip type number passed to LoadSIPFISTIPI. The result is cSIPFIS.SIPFISREFNO,
    ''' set only when the last step is reached.
    ''' </summary>
    Private Function Kaydet_SIPARIS(ByVal _FTNO As Long) As Long
        ' Any runtime error jumps to hata, which shows a message and leaves. Nothing in this
        ' method rolls back rows that were already written.
        On Error GoTo hata
        Dim t As Integer
        Dim nADRITEMNO As Integer
        Dim bKDVVar As Boolean
        Dim mySqlCE As System.Data.SqlServerCe.SqlCeCommand = New System.Data.SqlServerCe.SqlCeCommand
        Dim SIPFISTP As clsSIPFISTOPLAM
        Dim SIPHAR As clsSIPHAR
        Dim myIndirimTutari() As Double
        Dim i As Long
        Dim myToplamINT() As Double
        Dim myToplamIN() As Double
        Dim y As Long
        Dim z As Long
        Dim m As Long
        Dim FisIQ As Long
        Dim matraholusanKDV() As Double 'KDV Matrahı
        Dim KDVTutar() As Double 'Toplam KDV tutarı
        Dim kdvOran() As Double 'KDV ORANI
        Dim myTutarIskonto As Double

        Dim DEF_SipTarih As DateTime = DateSerial(1900, 1, 1)
        SIPHAR = New clsSIPHAR(True)
        ' Slots 1 to 5 hold the five discount stages and slot 0 is not read. The extra slot 6 is
        ' reserved, and only the ones above it are used.
        ReDim myIndirimTutari(6)
        ReDim myToplamIN(6)
        ReDim myToplamINT(6)

        bKDVVar = False

        For z = 1 To 6
            myToplamIN(z) = 0
            myToplamINT(z) = 0
        Next
        ' These three arrays run in parallel from index 1, one entry per distinct VAT rate, so
        ' they start with only the unused slot 0.
        ReDim kdvOran(0)
        ReDim KDVTutar(0)
        ReDim matraholusanKDV(0)
        ' Validation exits below leave the result at 0, and callers can treat that as "not saved".
        Kaydet_SIPARIS = 0

        If dbConnCE.State <> ConnectionState.Open Then  'Yerel veri tabanı bağlantısı kontrolü...
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Exit Function
        End If

        ' This runs before cSIPFISTIP and cSIPGENFISTIP are read for the header and line type,
        ' open/close and order fields.
        Call LoadSIPFISTIPI(ModuleNumber.Siparisler, _FTNO)

        ' The warehouse text becomes SIPFISANADEPO and each line's SIPHARDEPOKOD, so a slip is
        ' never saved without one.
        If cboDepo.Text = "" Then MsgBox("Lütfen depo seçiniz!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information) : Exit Function

        ' This asks only when the setting is 1. Answering Yes continues, and the address item
        ' number later falls back to 1.
        If Not IsNumeric(txtADRITEMNO.Text) And glb_bSevkAdresiSecilmedenKayitEdilirseUyar = 1 Then
            If MsgBox("Cari adres seçilmemiş,devam edilsinm mi?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Function
            End If
        End If

        ' When editing an existing slip, its stored records are removed first. They are then
        ' written again under the same reference number, because a non-zero SIPFISREFNO skips the
        ' MAX+1 numbering.
        If cSIPFIS.SIPFISREFNO > 0 Then Call Delete_SIPFIS(cSIPFIS.SIPFISREFNO)

        ' Satir is read from index 1. Lines flagged with bDeleted are left out here and in the
        ' save loop, so totals and saved lines match.
        For i = 1 To UBound(Satir)
            With Satir(i)
                If .bDeleted = 0 Then

                    myTutarIskonto = .TUTAR
                    For y = 1 To 6
                        myIndirimTutari(y) = 0
                    Next

                    ' Each percentage applies to what the earlier stages left. Example: TUTAR 100
                    ' with 10% then 5% gives 10, leaves 90, then gives 4.5 and leaves 85.5. Once
                    ' the remainder is 0 or below, later stages stay at the 0 set above.
                    If myTutarIskonto > 0 Then myIndirimTutari(1) = myTutarIskonto * (.INDIRIMYUZ1 / 100)
                    myTutarIskonto = myTutarIskonto - myIndirimTutari(1)
                    If myTutarIskonto > 0 Then myIndirimTutari(2) = myTutarIskonto * (.INDIRIMYUZ2 / 100)
                    myTutarIskonto = myTutarIskonto - myIndirimTutari(2)
                    If myTutarIskonto > 0 Then myIndirimTutari(3) = myTutarIskonto * (.INDIRIMYUZ3 / 100)
                    myTutarIskonto = myTutarIskonto - myIndirimTutari(3)
                    If myTutarIskonto > 0 Then myIndirimTutari(4) = myTutarIskonto * (.INDIRIMYUZ4 / 100)
                    myTutarIskonto = myTutarIskonto - myIndirimTutari(4)
                    If myTutarIskonto > 0 Then myIndirimTutari(5) = myTutarIskonto * (.INDIRIMYUZ5 / 100)
                    myTutarIskonto = myTutarIskonto - myIndirimTutari(5)

                    ' These are per-stage sums across all lines, used for totals rows with KONU 1
                    ' to 5.
                    myToplamIN(1) = myToplamIN(1) + myIndirimTutari(1)
                    myToplamIN(2) = myToplamIN(2) + myIndirimTutari(2)
                    myToplamIN(3) = myToplamIN(3) + myIndirimTutari(3)
                    myToplamIN(4) = myToplamIN(4) + myIndirimTutari(4)
                    myToplamIN(5) = myToplamIN(5) + myIndirimTutari(5)

                    ' Fixed-amount discounts are summed as stored on the lines and are not
                    ' recomputed.
                    myToplamINT(1) = myToplamINT(1) + .INDIRIMTUTAR1
                    myToplamINT(2) = myToplamINT(2) + .INDIRIMTUTAR2
                    myToplamINT(3) = myToplamINT(3) + .INDIRIMTUTAR3
                    myToplamINT(4) = myToplamINT(4) + .INDIRIMTUTAR4
                    myToplamINT(5) = myToplamINT(5) + .INDIRIMTUTAR5

                    bKDVVar = False
                    ' This is a linear search for the line's VAT rate; on a match, Exit For leaves
                    ' m on that slot. Example: lines at 18, 8, 18 give kdvOran(1)=18 and
                    ' kdvOran(2)=8, and the third line adds to slot 1.
                    For m = 1 To UBound(kdvOran)

                        If kdvOran(m) = .KDVYUZ Then
                            bKDVVar = True
                            Exit For
                        End If
                    Next

                    If Not bKDVVar Then
                        ' When the rate is new, all three arrays grow together and m moves to the
                        ' new last slot. This replaces the value the finished For loop left in m.
                        ReDim Preserve kdvOran(UBound(kdvOran) + 1)
                        ReDim Preserve KDVTutar(UBound(KDVTutar) + 1)
                        ReDim Preserve matraholusanKDV(UBound(matraholusanKDV) + 1)
                        m = UBound(kdvOran)
                    End If

                    kdvOran(m) = .KDVYUZ
                    KDVTutar(m) = KDVTutar(m) + .KDVTUTAR
                    matraholusanKDV(m) = matraholusanKDV(m) + .KDVMATRAH
                End If
            End With

        Next


        ' A new slip takes the highest stored SIPFISREFNO plus one. The 0 given to IfDBNull covers
        ' a NULL MAX on an empty table, so the first slip gets 1.
        If cSIPFIS.SIPFISREFNO = 0 Then
            FisIQ = 0

            With mySqlCE
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(SIPFISREFNO) as MAXFISNO FROM tbSIPFIS"

                FisIQ = CLng(IfDBNull(.ExecuteScalar(), 0))
            End With
            Call mySqlCE.Dispose()

            FisIQ = FisIQ + 1
        End If

        With cSIPFIS

            ' DateSerial rebuilds the dates from year, month and day, so the time part of the
            ' pickers is dropped.
            .SIPFISTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            .SIPFISVADETAR = DateSerial(Me.dtVadeTarihi.Value.Year, Me.dtVadeTarihi.Value.Month, Me.dtVadeTarihi.Value.Day)
            ' Non-numeric text here raises a conversion error and goes to hata.
            .SIPFISKDVORANI = CInt(txtKDVORAN.Text)

            ' Only a new slip gets the number from FisIQ; an edited slip keeps its own.
            If cSIPFIS.SIPFISREFNO = 0 Then
                .SIPFISREFNO = FisIQ
            End If

            ' Check boxes are stored as 1 or 0, and the reserve and matching flags are copied to
            ' every line later.
            If chkSIPFISREZERVFLAG.Checked = True Then
                cSIPFIS.SIPFISREZERVFLAG = 1
            Else
                cSIPFIS.SIPFISREZERVFLAG = 0
            End If

            If chkSIPFISKARSILAFLAG.Checked = True Then
                cSIPFIS.SIPFISKARSILAFLAG = 1
            Else
                cSIPFIS.SIPFISKARSILAFLAG = 0
            End If

            If chkSIPFISKESINFLAG.Checked = True Then
                cSIPFIS.SIPFISKESINFLAG = 1
            Else
                cSIPFIS.SIPFISKESINFLAG = 0
            End If

            .SIPFISOZKOD1 = cFISOZELKOD1.OZKODKODU
            .SIPFISOZKOD2 = cFISOZELKOD2.OZKODKODU
            .SIPFISOZKOD3 = cFISOZELKOD3.OZKODKODU

            If chkKDVDahil.Checked = True Then
                .SIPFISKDVDAHILFLAG = 1
            Else
                .SIPFISKDVDAHILFLAG = 0
            End If

            ' Type, in/out flag, priority and open/close values come from the slip-type objects. A
            ' SIPFISAKFLAG of 2 drives the closing-slip steps below.
            .SIPFISTIPI = cSIPFISTIP.SIPFTNO
            .SIPFISGCFLAG = cSIPGENFISTIP.SIPGENFTTIP
            .SIPFISKAYONC = cSIPGENFISTIP.SIPGENFTKAYONC
            .SIPFISAKFLAG = cSIPGENFISTIP.SIPGENFTACKAPA
            .SIPFISKAYNAK = ModulNo
            .SIPFISCARKOD = cCARKART.CARKOD
            .SIPFISCARUNVAN = cCARKART.CARUNVAN
            .SIPFISVERDAIRE = cCARKART.CARVERDAIRE
            .SIPFISVERHESNO = cCARKART.CARVERHESNO

            ' A non-numeric address item number falls back to item 1 of the customer's addresses.
            If IsNumeric(txtADRITEMNO.Text) Then
                nADRITEMNO = CInt(Trim(txtADRITEMNO.Text))
            Else
                nADRITEMNO = 1
            End If

            cADRESLER = New clsADRESLER(True)

            With cADRESLER
                .ADRKOD1 = cCARKART.CARKOD
                .ADRITEMNO = nADRITEMNO

                ' With this setting at 1, address and tax office fields come straight from the
                ' form's text boxes.
                If glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir = 1 Then
                    cSIPFIS.SIPFISADRESNO = nADRITEMNO
                    cSIPFIS.SIPFISADRES1 = txtADRADRES1.Text
                    cSIPFIS.SIPFISADRES2 = txtADRADRES2.Text
                    cSIPFIS.SIPFISADRES3 = txtADRADRES3.Text
                    cSIPFIS.SIPFISPOSTAKOD = txtADRPOSTAKOD.Text
                    cSIPFIS.SIPFISULKE = txtADRULKE.Text
                    cSIPFIS.SIPFISIL = txtADRIL.Text
                    cSIPFIS.SIPFISILCE = txtADRILCE.Text
                    cSIPFIS.SIPFISVERDAIRE = Me.txtVERGIDAIRE.Text
                    cSIPFIS.SIPFISVERHESNO = Me.txtVERGIHESAPNO.Text
                Else

                    ' This branch copies only the address text boxes. The tax fields keep the
                    ' customer-card values set just above.
                    If glb_bSiparisKapatmaFisindeSevkAdresiSecilsin = 1 Then
                        cSIPFIS.SIPFISADRESNO = nADRITEMNO
                        cSIPFIS.SIPFISADRES1 = txtADRADRES1.Text
                        cSIPFIS.SIPFISADRES2 = txtADRADRES2.Text
                        cSIPFIS.SIPFISADRES3 = txtADRADRES3.Text
                        cSIPFIS.SIPFISPOSTAKOD = txtADRPOSTAKOD.Text
                        cSIPFIS.SIPFISULKE = txtADRULKE.Text
                        cSIPFIS.SIPFISIL = txtADRIL.Text
                        cSIPFIS.SIPFISILCE = txtADRILCE.Text

                    Else
                        ' Otherwise the address is looked up by customer code and item number. For
                        ' the online lookup, StopDBConn is called first; the fields are then
                        ' copied from the loaded clsADRESLER.
                        If bOnlineCariKart = 1 Then
                            Call StopDBConn()
                            .Select_Online()
                        Else
                            .Select_Local()
                        End If
                        cSIPFIS.SIPFISADRESNO = .ADRITEMNO
                        cSIPFIS.SIPFISADRES1 = .ADRADRES1
                        cSIPFIS.SIPFISADRES2 = .ADRADRES2
                        cSIPFIS.SIPFISADRES3 = .ADRADRES3
                        cSIPFIS.SIPFISPOSTAKOD = .ADRPOSTAKOD
                        cSIPFIS.SIPFISULKE = .ADRULKE
                        cSIPFIS.SIPFISIL = .ADRIL
                        cSIPFIS.SIPFISILCE = .ADRILCE

                    End If
                End If
            End With


            .SIPFISANADEPO = cboDepo.Text

            .SIPFISEVRAKNO1 = txtEVRAKNO1.Text
            .SIPFISEVRAKNO2 = txtEVRAKNO2.Text
            .SIPFISEVRAKNO3 = txtEVRAKNO3.Text
            .SIPFISDOVTAR = DateSerial(1900, 1, 1)

            ' Header totals come from the form-level mG_ values. Gross is subtotal minus discounts
            ' plus expenses, e.g. 1000 - 100 + 20 = 920.
            .SIPFISMALTOP = mG_AraToplam

            .SIPFISKALINDYTOP = myToplamIN(1) + myToplamIN(2) + myToplamIN(3) + myToplamIN(4) + myToplamIN(5)
            .SIPFISKALINDTTOP = myToplamINT(1) + myToplamINT(2) + myToplamINT(3) + myToplamINT(4) + myToplamINT(5)
            .SIPFISGENINDTOP = mG_ToplamGenelIndirim
            .SIPFISGENMASTOP = 0

            .SIPFISBRUTTOPLAM = mG_AraToplam - mG_ToplamIndirim + mG_ToplamMasraf

            'KDV eğer brüt fiyatlara dahil seçilmişse net toplam
            If chkKDVDahil.Checked Then
                ' With VAT included in prices, the base is gross minus VAT: 920 - 140 = 780, and
                ' ARATOPLAM returns to 920. Without it, the base is 920 and the total is 920 +
                ' VAT.
                .SIPFISKDVMATRAHI = .SIPFISBRUTTOPLAM - mG_KDVTutar
            Else
                .SIPFISKDVMATRAHI = .SIPFISBRUTTOPLAM
            End If

            .SIPFISKDVTUTARI = mG_KDVTutar
            .SIPFISARATOPLAM = .SIPFISKDVMATRAHI + .SIPFISKDVTUTARI
            .SIPFISGENTOPLAM = .SIPFISARATOPLAM
            .SIPFISTOPOTUT = .SIPFISBRUTTOPLAM
            .SIPFISSEVNO = glb_nSEVNO
            .SIPFISOTVFLAG = 0
            .SIPFISTOPOTV = 0

            ' When the setting names KOLI_SAYISI, the parcel count takes this description field.
            ' Otherwise the typed text is stored with single quotes removed.
            If glb_sFisGenelAciklama1 = "KOLI_SAYISI" Then
                .SIPFISACIKLAMA1 = glb_nKoliNo
            Else
                .SIPFISACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", "")
            End If

            If glb_sFisGenelAciklama2 = "KOLI_SAYISI" Then
                .SIPFISACIKLAMA2 = glb_nKoliNo
            Else
                .SIPFISACIKLAMA2 = Replace(txtACIKLAMA2.Text, "'", "")
            End If

            If glb_sFisGenelAciklama3 = "KOLI_SAYISI" Then
                .SIPFISACIKLAMA3 = glb_nKoliNo
            Else
                .SIPFISACIKLAMA3 = Replace(txtACIKLAMA3.Text, "'", "")
            End If

            .SIPFISSATKOD = cSATPLSKART.SATPLSKOD

            ' Without bFaturaKontrol, bTransfer keeps whatever value cSIPFIS already held.
            If bFaturaKontrol = True Then
                .bTransfer = 2
            End If

            ' The header goes in before the lines, which copy their date, reference number, type
            ' and flags from cSIPFIS.
            Call .Insert_Local()

        End With

        ' For a closing slip, each quantity grouped in arSTOKMIKTAR is passed with False before
        ' any line is saved, and each saved line is passed again with True. FisIQ is reused as the
        ' loop index here because the reference number has already been assigned.
        If cSIPFIS.SIPFISAKFLAG = 2 Then  'Siparişi kapatma fişi için..
            'stoklar party bazında toplandıyor....
            For FisIQ = 0 To arSTOKMIKTAR.Count - 1
                STOKMIKTAR1 = arSTOKMIKTAR.Item(FisIQ)

                Call SiparisHareketGuncelle(STOKMIKTAR1.SIPHARTAKIPNO, STOKMIKTAR1.SIPHARMIKTAR, cSIPFIS.SIPFISCARKOD, False)
            Next

        End If

        ' z numbers only the saved lines, so SIPHARSIRANO runs 1, 2, 3 with no gaps where lines
        ' were deleted.
        z = 0

        For i = 1 To UBound(Satir)
            ' A fresh object per line matters because the SIPHARISKYTUT assignments below are
            ' conditional. A reused object would keep the previous line's discount amounts once
            ' the remainder reaches 0.
            SIPHAR = New clsSIPHAR(True)
            '=================================================================================================
            'SİPARİS SATIR HAREKETLERİ KAYIT EDİYOR.
            '=================================================================================================
            With Satir(i)
                If .bDeleted = 0 Then
                    z = z + 1

                    SIPHAR.SIPHARTAR = cSIPFIS.SIPFISTAR
                    SIPHAR.SIPHARREFNO = cSIPFIS.SIPFISREFNO
                    SIPHAR.SIPHARTIPI = cSIPFIS.SIPFISTIPI
                    SIPHAR.SIPHARGCFLAG = cSIPFIS.SIPFISGCFLAG
                    SIPHAR.SIPHARKAYONC = cSIPFIS.SIPFISKAYONC
                    SIPHAR.SIPHARDEPOKOD = cSIPFIS.SIPFISANADEPO
                    SIPHAR.SIPHARKODTIP = 1
                    SIPHAR.SIPHARAKFLAG = cSIPGENFISTIP.SIPGENFTACKAPA
                    SIPHAR.SIPHAREVRAKNO = cSIPFIS.SIPFISEVRAKNO1
                    SIPHAR.SIPHARKAYNAK = cSIPFIS.SIPFISKAYNAK
                    SIPHAR.SIPHARCARKOD = cSIPFIS.SIPFISCARKOD
                    SIPHAR.SIPHARREZERVFLAG = cSIPFIS.SIPFISREZERVFLAG
                    SIPHAR.SIPHARKARSILAFLAG = cSIPFIS.SIPFISKARSILAFLAG
                    SIPHAR.SIPHARSTKKOD = .STKKOD
                    SIPHAR.SIPHARSTKCINS = .STKCINSI 'SİPARİŞTE 4 SATIR STOK CİNSİ AÇIKLAMASI KAYIT EDİLİYOR.*********
                    SIPHAR.SIPHARSTKBRM = .STKBIRIM
                    SIPHAR.SIPHARBARKOD = .STKBARKOD
                    SIPHAR.SIPHARMIKTAR = .MIKTAR
                    SIPHAR.SIPHARPARTINO = .PARTIKOD
                    SIPHAR.SIPHARMIKTAR2 = .MIKTAR2
                    SIPHAR.SIPHARMIKTAR3 = .MIKTAR3
                    SIPHAR.SIPHARMIKTAR4 = .MIKTAR4
                    SIPHAR.SIPHARMIKTAR5 = .MIKTAR5
                    ' The remaining quantity starts as the full quantity; with bFaturaKontrol it
                    ' is replaced by SipMiktar before insert.
                    SIPHAR.SIPHARKALMIKTAR = .MIKTAR
                    SIPHAR.SIPHARFIYAT = .FIYAT
                    SIPHAR.SIPHARTUTAR = .TUTAR
                    SIPHAR.SIPHARACIKLAMA = .ACIKLAMA1
                    SIPHAR.SIPHARDOVFIYAT = .DOVIZLIFIYAT
                    ' The foreign-currency total is unit foreign price times quantity, e.g. 2.5 x
                    ' 4 = 10.
                    SIPHAR.SIPHARDOVTUTAR = .DOVIZLIFIYAT * .MIKTAR
                    SIPHAR.SIPHARDOVTUR = .DOVIZTURU
                    SIPHAR.SIPHARDOVKOD = .DOVIZKODU
                    'ACIKLAMA2 ve ACIKLAMA3 kısımlarına atama yapılırken type hatalarının önüne geçiliyor...
                    On Error Resume Next 'hatalı devam

                    ' A failing statement in this block is skipped instead of aborting the save,
                    ' and the normal handler returns at hata's line. Example: a 100-character
                    ' ACIKLAMA2 stores its first 80 characters and prefixes the other 20 to
                    ' ACIKLAMA3.
                    t = .ACIKLAMA2.Length

                    If t > 80 Then
                        t = .ACIKLAMA2.Length - 80
                        SIPHAR.SIPHARACIKLAMA2 = .ACIKLAMA2.Substring(0, 80)
                        SIPHAR.SIPHARACIKLAMA3 = .ACIKLAMA2.Substring(80, t) + .ACIKLAMA3
                    Else
                        SIPHAR.SIPHARACIKLAMA2 = .ACIKLAMA2
                        SIPHAR.SIPHARACIKLAMA3 = .ACIKLAMA3
                    End If

                    ' The line's special code is cut to its first 10 characters.
                    If Len(.OZELKOD) > 10 Then
                        SIPHAR.SIPHAROZKOD = .OZELKOD.Substring(0, 10)
                    Else
                        SIPHAR.SIPHAROZKOD = .OZELKOD
                    End If
                    On Error GoTo hata
                    SIPHAR.SIPHARKDVYUZ = .KDVYUZ
                    SIPHAR.SIPHARISKYUZ1 = .INDIRIMYUZ1
                    SIPHAR.SIPHARISKYUZ2 = .INDIRIMYUZ2
                    SIPHAR.SIPHARISKYUZ3 = .INDIRIMYUZ3
                    SIPHAR.SIPHARISKYUZ4 = .INDIRIMYUZ4
                    SIPHAR.SIPHARISKYUZ5 = .INDIRIMYUZ5

                    ' This repeats the first pass's cascade, storing each stage's amount on the
                    ' line.
                    myTutarIskonto = .TUTAR

                    If myTutarIskonto > 0 Then SIPHAR.SIPHARISKYTUT1 = myTutarIskonto * (.INDIRIMYUZ1 / 100)
                    myTutarIskonto = myTutarIskonto - SIPHAR.SIPHARISKYTUT1
                    If myTutarIskonto > 0 Then SIPHAR.SIPHARISKYTUT2 = myTutarIskonto * (.INDIRIMYUZ2 / 100)
                    myTutarIskonto = myTutarIskonto - SIPHAR.SIPHARISKYTUT2
                    If myTutarIskonto > 0 Then SIPHAR.SIPHARISKYTUT3 = myTutarIskonto * (.INDIRIMYUZ3 / 100)
                    myTutarIskonto = myTutarIskonto - SIPHAR.SIPHARISKYTUT3
                    If myTutarIskonto > 0 Then SIPHAR.SIPHARISKYTUT4 = myTutarIskonto * (.INDIRIMYUZ4 / 100)
                    myTutarIskonto = myTutarIskonto - SIPHAR.SIPHARISKYTUT4
                    If myTutarIskonto > 0 Then SIPHAR.SIPHARISKYTUT5 = myTutarIskonto * (.INDIRIMYUZ5 / 100)
                    myTutarIskonto = myTutarIskonto - SIPHAR.SIPHARISKYTUT5

                    SIPHAR.SIPHARISKGTUT1 = .INDIRIMTUTAR1
                    SIPHAR.SIPHARISKGTUT2 = .INDIRIMTUTAR2
                    SIPHAR.SIPHARISKGTUT3 = .INDIRIMTUTAR3
                    SIPHAR.SIPHARISKGTUT4 = .INDIRIMTUTAR4
                    SIPHAR.SIPHARISKGTUT5 = .INDIRIMTUTAR5


                    SIPHAR.SIPHARTOPLAMIND = .TOPLAMIND
                    SIPHAR.SIPHARKDVMATRAH = .KDVMATRAH
                    ' VAT is taken from the net line amount. Included example: 118 - 118/1.18 =
                    ' 18. Excluded example: 100 x 18 / 100 = 18.
                    If chkKDVDahil.Checked = True Then
                        SIPHAR.SIPHARKDVTUTAR = .TUTAR - .TOPLAMIND - ((.TUTAR - .TOPLAMIND) / (1 + (.KDVYUZ / 100)))
                    Else
                        SIPHAR.SIPHARKDVTUTAR = ((.TUTAR - .TOPLAMIND)) * .KDVYUZ / 100
                    End If

                    ' The line total is the line's VAT base plus the VAT just computed.
                    SIPHAR.SIPHARTOPLAMTUT = .KDVMATRAH + SIPHAR.SIPHARKDVTUTAR
                    SIPHAR.SIPHARSERINO1 = .SERINO1
                    SIPHAR.SIPHARSERINO2 = .SERINO2
                    SIPHAR.SIPHARRB1 = CLng(.RB1)
                    SIPHAR.SIPHARRB2 = CLng(.RB2)
                    SIPHAR.SIPHARSIRANO = z
                    SIPHAR.SIPHARTOPLAMMAS = .TOPLAMMASRAF
                    SIPHAR.SIPHAROTVORAN = .OTVORAN
                    ' Net is amount minus discounts plus expenses, e.g. 300 - 30 + 0 = 270; with
                    ' quantity 3 the net price is 90. A quantity of 0 leaves the net price at 0
                    ' instead of dividing.
                    SIPHAR.SIPHARNETTUTAR = SIPHAR.SIPHARTUTAR - SIPHAR.SIPHARTOPLAMIND + SIPHAR.SIPHARTOPLAMMAS
                    SIPHAR.SIPHARNETFIYAT = 0
                    If SIPHAR.SIPHARMIKTAR <> 0 Then
                        SIPHAR.SIPHARNETFIYAT = SIPHAR.SIPHARNETTUTAR / SIPHAR.SIPHARMIKTAR
                    End If

                    SIPHAR.SIPHAROTVMATRAH = SIPHAR.SIPHARNETTUTAR
                    SIPHAR.SIPHAROTVTUTAR = SIPHAR.SIPHARNETTUTAR
                    SIPHAR.SIPHARFIYTIP = .SIPHARFIYTIP
                    SIPHAR.SIPHARSATKOD = cSIPFIS.SIPFISSATKOD
                    SIPHAR.SIPHARTAKIPNO = .SIPHARTAKIPNO
                    If bFaturaKontrol = True Then
                        SIPHAR.SIPHARKALMIKTAR = .SipMiktar
                    End If

                    Call SIPHAR.Insert_Local()
                    If cSIPFIS.SIPFISAKFLAG = 2 Then
                        ' Only closing slips update the referenced order movement, with this
                        ' line's tracking number and quantity.
                        Call SiparisHareketGuncelle(SIPHAR.SIPHARTAKIPNO, SIPHAR.SIPHARMIKTAR, cSIPFIS.SIPFISCARKOD, True)
                    End If
                End If
            End With
        Next
        '=================================================================================================
        'Sipariş Toplam hareketlerini kayıt ediyor.
        SIPFISTP = New clsSIPFISTOPLAM(True)

        ' Existing summary rows for this reference number are removed first, so saving an edited
        ' slip again does not duplicate them.
        mySqlCE = New System.Data.SqlServerCe.SqlCeCommand
        With mySqlCE
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSIPFISTOPLAM WHERE SPTREFNO = @SPTREFNO"
            .Parameters.AddWithValue("@SPTREFNO", cSIPFIS.SIPFISREFNO)
            Call .ExecuteNonQuery()
        End With
        Call mySqlCE.Dispose()

        ' One SIPFISTP object is reused for every totals row. Properties such as SPTORAN and
        ' SPTKDVORAN are not cleared between Insert_Local calls, so a row that does not set one
        ' keeps the value left by an earlier row. SPTFORMUL and SPTKOSUL are cleared after the
        ' general discounts.
        With SIPFISTP

            ' These header fields are set once and are carried by every summary row inserted
            ' below.
            .SPTTAR = cSIPFIS.SIPFISTAR
            .SPTREFNO = cSIPFIS.SIPFISREFNO
            .SPTTIPI = cSIPFIS.SIPFISTIPI
            .SPTGCFLAG = cSIPFIS.SIPFISGCFLAG
            .SPTKAYONC = cSIPFIS.SIPFISKAYONC
            .SPTKAYNAK = cSIPFIS.SIPFISKAYNAK
            .SPTKDVDAHILFLAG = cSIPFIS.SIPFISKDVDAHILFLAG 'Kdv dahil flag ataması yapılıyor s.printout başlığında gerekli.
            .SPTCARKOD = cSIPFIS.SIPFISCARKOD
            .SPTEVRAKNO1 = cSIPFIS.SIPFISEVRAKNO1
            .SPTEVRAKNO2 = cSIPFIS.SIPFISEVRAKNO2
            .SPTEVRAKNO3 = cSIPFIS.SIPFISEVRAKNO3

        End With
        '=====================================================================================
        '100 Kalemli (%indrimler)...

        If myToplamIN(1) > 0 Then
            ' KONU codes are 1-5 for percentage line discounts, 6-10 for amount discounts, 31-33
            ' for general discounts, 41 for the expense and 100 plus n for each VAT rate. A row is
            ' written only when its amount is above 0.
            With SIPFISTP
                .SPTKONU = 1
                .SPTBASLIK = "Kal.İnd.1 (%)"
                .SPTTUTAR = myToplamIN(1)
                .SPTMATRAH = myToplamIN(1)
                .Insert_Local()

            End With
        End If

        If myToplamIN(2) > 0 Then
            With SIPFISTP
                .SPTKONU = 2
                .SPTBASLIK = "Kal.İnd.2 (%)"
                .SPTTUTAR = myToplamIN(2)
                .SPTMATRAH = myToplamIN(2)
                .Insert_Local()

            End With
        End If

        If myToplamIN(3) > 0 Then
            With SIPFISTP
                .SPTKONU = 3
                .SPTBASLIK = "Kal.İnd.3 (%)"
                .SPTTUTAR = myToplamIN(3)
                .SPTMATRAH = myToplamIN(3)
                .Insert_Local()

            End With
        End If

        If myToplamIN(4) > 0 Then
            With SIPFISTP
                .SPTKONU = 4
                .SPTBASLIK = "Kal.İnd.4 (%)"
                .SPTTUTAR = myToplamIN(4)
                .SPTMATRAH = myToplamIN(4)
                .Insert_Local()

            End With
        End If

        If myToplamIN(5) > 0 Then
            With SIPFISTP
                .SPTKONU = 5
                .SPTBASLIK = "Kal.İnd.5 (%)"
                .SPTTUTAR = myToplamIN(5)
                .SPTMATRAH = myToplamIN(5)
                .Insert_Local()

            End With
        End If

        '=====================================================================================
        '200 kalemli kümülatif indirimler...

        If myToplamINT(1) > 0 Then
            ' Amount discount rows use KONU 6 to 10 and carry the summed INDIRIMTUTAR values as
            ' both amount and base.
            With SIPFISTP
                .SPTKONU = 6
                .SPTBASLIK = "Kal.İnd.1 (tutar)"
                .SPTTUTAR = myToplamINT(1)
                .SPTMATRAH = myToplamINT(1)
                .Insert_Local()

            End With
        End If

        If myToplamINT(2) > 0 Then
            With SIPFISTP
                .SPTKONU = 7
                .SPTBASLIK = "Kal.İnd.2 (tutar)"
                .SPTTUTAR = myToplamINT(2)
                .SPTMATRAH = myToplamINT(2)
                .Insert_Local()

            End With
        End If

        If myToplamINT(3) > 0 Then
            With SIPFISTP
                .SPTKONU = 8
                .SPTBASLIK = "Kal.İnd.3 (tutar)"
                .SPTTUTAR = myToplamINT(3)
                .SPTMATRAH = myToplamINT(3)
                .Insert_Local()

            End With
        End If

        If myToplamINT(4) > 0 Then
            With SIPFISTP
                .SPTKONU = 9
                .SPTBASLIK = "Kal.İnd.4 (tutar)"
                .SPTTUTAR = myToplamINT(4)
                .SPTMATRAH = myToplamINT(4)
                .Insert_Local()

            End With
        End If

        If myToplamINT(5) > 0 Then
            With SIPFISTP
                .SPTKONU = 10
                .SPTBASLIK = "Kal.İnd.5 (tutar)"
                .SPTTUTAR = myToplamINT(5)
                .SPTMATRAH = myToplamINT(5)
                .Insert_Local()

            End With
        End If
        '=====================================================================================

        '=====================================================================================
        '100 Toplamları indirim ve masraflar ekleniyor.

        If IsNumeric(txtIndirimTutar1.Text) = True Then
            ' Both the numeric check and the value above 0 are needed before CDbl, so empty or
            ' text input skips the row instead of raising an error.
            If CDbl(txtIndirimTutar1.Text) > 0 Then
                With SIPFISTP
                    .SPTKONU = 31
                    ' With the setting at 1, each general discount's base is the goods total minus
                    ' percentage line discounts minus the earlier general discounts. Example: 1000
                    ' - 100 = 900 for the first; with a first discount of 50, 850 for the second.
                    ' Otherwise the base is stored as 0.
                    If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                        .SPTFORMUL = "FISF45"
                        .SPTKOSUL = "FISFGI012"
                        .SPTMATRAH = cSIPFIS.SIPFISMALTOP - cSIPFIS.SIPFISKALINDYTOP
                    Else
                        .SPTMATRAH = 0
                    End If
                    .SPTBASLIK = "Genel İndirim 1"
                    .SPTTUTAR = CDbl(txtIndirimTutar1.Text)
                    ' The rate is reset to 0 first, so a non-numeric rate box never keeps the
                    ' previous row's rate.
                    .SPTORAN = 0

                    If IsNumeric(txtIndirimOran1.Text) Then
                        .SPTORAN = CDbl(txtIndirimOran1.Text)
                    End If
                    .Insert_Local()

                End With
            End If
        End If

        If IsNumeric(txtIndirimTutar2.Text) = True Then
            If CDbl(txtIndirimTutar2.Text) > 0 Then
                With SIPFISTP
                    .SPTKONU = 32
                    If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                        .SPTFORMUL = "FISF45"
                        .SPTKOSUL = "FISFGI022"
                        ' A non-numeric first discount counts as 0 in this base, matching how the
                        ' first row was skipped.
                        .SPTMATRAH = cSIPFIS.SIPFISMALTOP - cSIPFIS.SIPFISKALINDYTOP - If(IsNumeric(txtIndirimTutar1.Text), CDbl(txtIndirimTutar1.Text), 0)
                    Else
                        .SPTMATRAH = 0
                    End If
                    .SPTBASLIK = "Genel İndirim 2"
                    .SPTTUTAR = CDbl(txtIndirimTutar2.Text)
                    .SPTORAN = 0
                    If IsNumeric(txtIndirimOran2.Text) Then
                        .SPTORAN = CDbl(txtIndirimOran2.Text)
                    End If
                    .Insert_Local()

                End With
            End If
        End If

        If IsNumeric(txtIndirimTutar3.Text) = True Then
            If CDbl(txtIndirimTutar3.Text) > 0 Then
                With SIPFISTP
                    .SPTKONU = 33
                    If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
                        .SPTFORMUL = "FISF45"
                        .SPTKOSUL = "FISFGI032"
                        ' The third base subtracts both earlier general discounts, each counted as
                        ' 0 when its box is not numeric.
                        .SPTMATRAH = cSIPFIS.SIPFISMALTOP - cSIPFIS.SIPFISKALINDYTOP - If(IsNumeric(txtIndirimTutar1.Text), CDbl(txtIndirimTutar1.Text), 0) - If(IsNumeric(txtIndirimTutar2.Text), CDbl(txtIndirimTutar2.Text), 0)
                    Else
                        .SPTMATRAH = 0
                    End If
                    .SPTBASLIK = "Genel İndirim 3"
                    .SPTTUTAR = CDbl(txtIndirimTutar3.Text)
                    .SPTORAN = 0
                    If IsNumeric(txtIndirimOran3.Text) Then
                        .SPTORAN = CDbl(txtIndirimOran3.Text)
                    End If
                    .Insert_Local()

                End With
            End If
        End If

        ' The expense and VAT rows carry no general-discount formula or condition.
        SIPFISTP.SPTFORMUL = ""
        SIPFISTP.SPTKOSUL = ""

        If IsNumeric(txtMasrafTutar1.Text) = True Then
            If CDbl(txtMasrafTutar1.Text) > 0 Then
                With SIPFISTP
                    ' The expense row stores its amount with base 0 and a VAT rate fixed at 18.
                    .SPTKONU = 41
                    .SPTBASLIK = "Genel Masraf 1"
                    .SPTTUTAR = CDbl(txtMasrafTutar1.Text)
                    .SPTMATRAH = 0
                    .SPTORAN = 0
                    If IsNumeric(txtMasrafOran1.Text) = True Then
                        .SPTORAN = CDbl(txtMasrafOran1.Text)
                    End If

                    .SPTKDVORAN = 18
                    .Insert_Local()

                End With
            End If
        End If

        ' There is one VAT row per distinct line rate, numbered 101, 102 and so on in the order
        ' the rates first appeared. The amount is recomputed from the summed base, e.g. 500 x 18 /
        ' 100 = 90. SPTORAN is cleared because earlier rows may have set it.
        For m = 1 To UBound(kdvOran)
            With SIPFISTP
                .SPTORAN = 0
                .SPTKONU = 100 + m
                .SPTBASLIK = "KDV(%" & kdvOran(m) & ")"
                .SPTTUTAR = (matraholusanKDV(m) * kdvOran(m)) / 100
                .SPTMATRAH = matraholusanKDV(m)
                .SPTKDVORAN = kdvOran(m)
                .Insert_Local()

            End With
        Next


        ' The reference number is returned only when every step above completed.
        Kaydet_SIPARIS = cSIPFIS.SIPFISREFNO

        GoTo CIKSUB
hata:
        ' The error number and description are shown, and the function leaves with its result
        ' still 0.
        MsgBox("(Kaydet_SIPARIS) Hata:" & Err.Number & "-" & Err.Description)
CIKSUB:

    End Function

End Class
