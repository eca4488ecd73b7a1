' Saves the stock slip open on this form to the local SQL Server Compact database and returns its
' reference number, or 0 when a check fails or an error occurs. Kaydet_STOK checks the connection
' and depots, removes a saved slip's old rows through Delete_STKFIS, and totals discounts and VAT
' bases per rate from Satir. It takes MAX(STKFISREFNO)+1 as the reference when the slip has none,
' fills cSTKFIS from the form and inserts it. It then builds one clsSTKHAR per non-deleted row,
' may move depot balances, and inserts each line. Lines copy date, reference and flags from
' cSTKFIS, so the header must be filled before the second loop.
Option Explicit On
Imports System.Data.SqlServerCe


Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    'DEPO...
    '...DEPO
    'STOK...
    'Fiş satırları

    '...STOK
    'Fiş Özel Kodu

    Private Function Kaydet_STOK( _
                                    ByVal _FTNO As Long, _
                                    ByVal bIrsaliyeVeyaFaturaDetayi As Boolean) As Long


        ' Any error from here on jumps to Errorhandler, which shows Err.Number and Err.Description
        ' and leaves the function returning 0.
        On Error GoTo Errorhandler

        Dim i As Long
        Dim j As Long
        Dim m As Long
        Dim n As Long
        Dim bRecordFound As Boolean
        Dim sMsg As String
        Dim nLength As Integer

        Dim dbCmd As New SqlCeCommand

        Dim cSTKHAR As New clsSTKHAR(True)
        ' Only indexes 1 to 5 of these discount arrays are filled; index 0 is never used.
        Dim dblISK(0 To 6) As Double
        Dim dblTOPISK(0 To 6) As Double
        Dim dblTOPGENISK(0 To 6) As Double
        ' These three arrays run in parallel: the same index holds one VAT rate, its summed base
        ' and its summed VAT. Index 0 is a placeholder, so real rates start at 1.
        Dim dblKDVMATRAH() As Double
        Dim dblKDVTUTAR() As Double
        Dim dblKDVYUZDE() As Double
        'ISKONTOLU YENI NET TUTAR YADA KDV MATRAHI
        Dim dblTUTAR As Double
        ' Stays 0 unless the slip is new. In that case it receives MAX+1 and is copied into
        ' cSTKFIS.STKFISREFNO.
        Dim STKFISREFNO As Long

        Dim vTemp As Object

        Dim rs As SqlCeDataReader

        Dim lLoopIndex As Long
        Dim lStartLoopIndex As Long
        Dim lExitLoopIndex As Long

        '--------------DEPO MIKTARLARI HAREKET EDİLİYOR-----------
        Dim newGCFLAG As typGirisCikisFlag
        '

        bRecordFound = False
        ' Resets the running totals for indexes 1 to 6; the loops below add only to 1 to 5.
        For i = 1 To 6
            dblTOPISK(i) = 0
            dblTOPGENISK(i) = 0
        Next

        ReDim dblKDVYUZDE(0)
        ReDim dblKDVMATRAH(0)
        ReDim dblKDVTUTAR(0)

        ' Every early Exit Function below returns this 0, so a caller can tell a failed save from
        ' a saved reference number.
        Kaydet_STOK = 0

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' This runs before the depot checks, and the checks that follow read cSTKGENFISTIP.
        LoadSTKFISTIPI(ModuleNumber.StokFisleri, _FTNO)

        If cboDepo.Text = "" Then
            MsgBox("Lütfen depo seçiniz!", MsgBoxStyle.Information)
            Exit Function
        End If
        'KONTROL ET ÖNCE...
        If cSTKGENFISTIP.STKGENFTDEPO = 1 Then

            ' A depot-to-depot slip (STKGENFTDEPO = 1) needs a counter depot that is filled in and
            ' differs from the main one. The sameness test comes first, and cboDepo was already
            ' checked for being empty.
            If cboDepo.Text = cboKarsiDepo.Text Then
                MsgBox("İki depo koduda aynı olamaz!", MsgBoxStyle.Information)
                Exit Function
            End If
            If cboKarsiDepo.Text = "" Then
                MsgBox("Lütfen Karşı depo seçiniz!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If
        'ONCE STOK FISI HAREKETLERI VE DEPO MIKTARLARI SILINIYOR
        ' An existing slip is re-saved by deleting the old rows (Delete_STKFIS posts their stock
        ' back), then inserting everything again under the same reference number.
        If cSTKFIS.STKFISREFNO > 0 Then
            Delete_STKFIS(cSTKFIS.STKFISREFNO)

        End If
        'Satırları
        For i = 1 To UBound(Satir)
            With Satir(i)
                ' Rows flagged as deleted are skipped here and in the line loop below. They add to
                ' no total and get no sequence number.
                If .bDeleted = 0 Then

                    dblTUTAR = .TUTAR
                    For j = 1 To 6
                        dblISK(j) = 0
                    Next

                    ' Each discount step is taken only while the remaining amount is positive;
                    ' otherwise it stays 0. The steps cascade on what is left. Example: TUTAR 100
                    ' at 10% then 5% gives 10, leaving 90, then 4.5, leaving 85.5.
                    If dblTUTAR > 0 Then   'TUTAR 0 OLUNCA SORUN CIKIYOR...
                        dblISK(1) = dblTUTAR * (.INDIRIMYUZ1 / 100)
                    End If

                    dblTUTAR = dblTUTAR - dblISK(1)
                    If dblTUTAR > 0 Then
                        dblISK(2) = dblTUTAR * (.INDIRIMYUZ2 / 100)
                    End If
                    dblTUTAR = dblTUTAR - dblISK(2)
                    If dblTUTAR > 0 Then
                        dblISK(3) = dblTUTAR * (.INDIRIMYUZ3 / 100)
                    End If
                    dblTUTAR = dblTUTAR - dblISK(3)
                    If dblTUTAR > 0 Then
                        dblISK(4) = dblTUTAR * (.INDIRIMYUZ4 / 100)
                    End If
                    dblTUTAR = dblTUTAR - dblISK(4)
                    If dblTUTAR > 0 Then
                        dblISK(5) = dblTUTAR * (.INDIRIMYUZ5 / 100)
                    End If
                    dblTUTAR = dblTUTAR - dblISK(5)

                    ' Sums the percentage discounts computed above across all kept rows, one total
                    ' per step.
                    dblTOPISK(1) = dblTOPISK(1) + dblISK(1)
                    dblTOPISK(2) = dblTOPISK(2) + dblISK(2)
                    dblTOPISK(3) = dblTOPISK(3) + dblISK(3)
                    dblTOPISK(4) = dblTOPISK(4) + dblISK(4)
                    dblTOPISK(5) = dblTOPISK(5) + dblISK(5)

                    ' The amount discounts are added as stored on the row; they are not recomputed
                    ' here.
                    dblTOPGENISK(1) = dblTOPGENISK(1) + .INDIRIMTUTAR1
                    dblTOPGENISK(2) = dblTOPGENISK(2) + .INDIRIMTUTAR2
                    dblTOPGENISK(3) = dblTOPGENISK(3) + .INDIRIMTUTAR3
                    dblTOPGENISK(4) = dblTOPGENISK(4) + .INDIRIMTUTAR4
                    dblTOPGENISK(5) = dblTOPGENISK(5) + .INDIRIMTUTAR5

                    'BURADA MATRAHI KDV YUZDESELERINE GORE STOK HAREKETIN ALTINDA TUTUYOR...
                    'KDV MATRAH
                    bRecordFound = False
                    ' Looks up the row's VAT rate among the rates collected so far. Exit For
                    ' leaves j on the match.
                    For j = 1 To UBound(dblKDVYUZDE)
                        If dblKDVYUZDE(j) = .KDVYUZ Then
                            bRecordFound = True
                            Exit For
                        End If
                    Next
                    ' For a new rate, all three arrays grow by one and j points at the new top
                    ' slot. Example: rows at 18, 8 and 18 fill slot 1 with 18 and slot 2 with 8.
                    ' The third row adds to slot 1. A 0% rate also gets its own slot, because the
                    ' search starts at 1.
                    If Not bRecordFound Then

                        ReDim Preserve dblKDVYUZDE(UBound(dblKDVYUZDE) + 1)
                        ReDim Preserve dblKDVMATRAH(UBound(dblKDVMATRAH) + 1)
                        ReDim Preserve dblKDVTUTAR(UBound(dblKDVTUTAR) + 1)

                        j = UBound(dblKDVYUZDE)
                    End If
                    ' Setting the rate again is harmless for an existing slot and fills in a new
                    ' one.
                    dblKDVYUZDE(j) = .KDVYUZ
                    dblKDVTUTAR(j) = dblKDVTUTAR(j) + .KDVTUTAR
                    dblKDVMATRAH(j) = dblKDVMATRAH(j) + .KDVMATRAH
                End If
            End With
        Next
        ' Only a slip not saved before gets a new reference; a re-saved slip keeps its number.
        If cSTKFIS.STKFISREFNO = 0 Then

            STKFISREFNO = 0

            With dbCmd

                .Connection = dbConnCE
                .CommandText = "SELECT MAX(STKFISREFNO) as MAXFISNO FROM tbSTKFIS"

                ' An empty table makes MAX return DBNull, which IfDBNull turns into 0, so the
                ' first slip gets reference 1.
                STKFISREFNO = CLng(IfDBNull(.ExecuteScalar(), 0))

            End With

            dbCmd.Dispose()
            STKFISREFNO = STKFISREFNO + 1

        End If

        With cSTKFIS

            ' DateSerial keeps only year, month and day from the picker, dropping the time of day.
            .STKFISTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            ' This is true only for a new slip; a re-saved slip keeps its number from before.
            If cSTKFIS.STKFISREFNO = 0 Then
                .STKFISREFNO = STKFISREFNO
            End If
            .STKFISOZKOD1 = cFISOZELKOD1.OZKODKODU
            .STKFISOZKOD2 = cFISOZELKOD2.OZKODKODU
            .STKFISOZKOD3 = cFISOZELKOD3.OZKODKODU
            ' Type flags are copied from the loaded slip type. Each line later copies them from
            ' this header.
            .STKFISTIPI = cSTKFISTIP.STKFTNO
            .STKFISGCFLAG = cSTKGENFISTIP.STKGENFTTIP
            .STKFISKAYONC = cSTKGENFISTIP.STKGENFTKAYONC
            .STKFISDEPO = cSTKGENFISTIP.STKGENFTDEPO
            .STKFISOZELFIS = cSTKGENFISTIP.STKGENFTOZELFIS
            .STKFISIADE = cSTKGENFISTIP.STKGENFTIADE
            .STKFISKAYNAK = ModulNo
            .STKFISCARKOD = cCARKART.CARKOD
            .STKFISANADEPO = cboDepo.Text
            .STKFISKARDEPO = cboKarsiDepo.Text
            .STKFISEVRAKNO1 = txtEVRAKNO1.Text
            .STKFISEVRAKNO2 = txtEVRAKNO2.Text
            .STKFISEVRAKNO3 = txtEVRAKNO3.Text
            .STKFISDOVTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            'TOPLAM BRUT TUTAR
            .STKFISTOPBTUT = mG_AraToplam
            'TOPLAM INDİRİM
            .STKFISTOPISK = mG_ToplamIndirim
            'TOPLAM NET TUTAR
            .STKFISTOPNTUT = .STKFISTOPBTUT - .STKFISTOPISK
            'TOPLAM KDV TUTARI
            .STKFISTOPKDV = mG_KDVTutar
            'TOPLAM KDVLİ TUTAR
            ' With VAT included, the net total already holds the VAT.
            If chkKDVDahil.Checked Then
                ' Example without VAT included: net 100 and VAT 18 gives 118. With VAT included,
                ' the total stays 100.
                .STKFISTOPKTUT = .STKFISTOPNTUT
            Else
                .STKFISTOPKTUT = .STKFISTOPNTUT + .STKFISTOPKDV
            End If
            .STKFISOTVFLAG = 0
            .STKFISTOPOTV = 0
            ' Gross minus discount, the same value as the net total above.
            .STKFISTOPOTUT = .STKFISTOPBTUT - .STKFISTOPISK

            ' Apostrophes are stripped from the free-text notes before they are stored.
            .STKFISACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", "")
            .STKFISACIKLAMA2 = Replace(txtACIKLAMA2.Text, "'", "")

            ' When a general note setting holds the literal KOLI_SAYISI, that note stores
            ' glb_nKoliNo instead of the text box.
            If glb_sFisGenelAciklama1 = "KOLI_SAYISI" Then
                .STKFISACIKLAMA1 = glb_nKoliNo

            Else
                .STKFISACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", "")
            End If

            If glb_sFisGenelAciklama2 = "KOLI_SAYISI" Then
                .STKFISACIKLAMA2 = glb_nKoliNo
            Else
                .STKFISACIKLAMA2 = Replace(txtACIKLAMA2.Text, "'", "")
            End If

            If glb_sFisGenelAciklama3 = "KOLI_SAYISI" Then
                .STKFISACIKLAMA3 = glb_nKoliNo
            Else
                .STKFISACIKLAMA3 = Replace(txtACIKLAMA3.Text, "'", "")
            End If

            .STKFISSEVNO = glb_nSEVNO


            ' The header is written before any line, and all lines carry its STKFISREFNO.
            .Insert_Local()

        End With

        '-------------SATIR OKUNUYOR-----------

        Dim nSatirSira As Long

        ' Counts only kept rows, so line sequence numbers run 1..n with no gaps where rows were
        ' deleted.
        nSatirSira = 0


        For i = 1 To UBound(Satir)
            Dim lDepoSiraNo As Long
            Dim lSatirSiraNO As Long
            ' A fresh object per row, so no field carries over from the previous line.
            cSTKHAR = New clsSTKHAR(True)
            With Satir(i)
                If .bDeleted = 0 Then

                    nSatirSira = nSatirSira + 1
                    cSTKHAR.STKHARTAR = cSTKFIS.STKFISTAR
                    cSTKHAR.STKHARREFNO = cSTKFIS.STKFISREFNO
                    cSTKHAR.STKHARTIPI = cSTKFIS.STKFISTIPI
                    cSTKHAR.STKHARGCFLAG = cSTKFIS.STKFISGCFLAG
                    cSTKHAR.STKHARKAYONC = cSTKFIS.STKFISKAYONC
                    cSTKHAR.STKHARDEPO = cSTKFIS.STKFISDEPO
                    cSTKHAR.STKHARIADE = cSTKFIS.STKFISIADE
                    cSTKHAR.STKHARKAYNAK = cSTKFIS.STKFISKAYNAK
                    cSTKHAR.STKHAROZELFIS = cSTKFIS.STKFISOZELFIS
                    cSTKHAR.STKHARCARKOD = cSTKFIS.STKFISCARKOD
                    cSTKHAR.STKHARREFNO2 = cSTKFIS.STKFISREFNO2
                    cSTKHAR.STKHARANADEPO = cSTKFIS.STKFISANADEPO
                    cSTKHAR.STKHARKARDEPO = cSTKFIS.STKFISKARDEPO
                    cSTKHAR.STKHARSTKKOD = .STKKOD ' STOK KODU
                    cSTKHAR.STKHARSTKCINS = .STKCINSI ' STKCNAME
                    cSTKHAR.STKHARSTKBRM = .STKBIRIM 'STKBIRIM    STOK ÜNİTE
                    cSTKHAR.STKHARBARKOD = .STKBARKOD
                    cSTKHAR.STKHARMIKTAR = .MIKTAR ' SATIR MIKTAR
                    cSTKHAR.STKHARMIKTAR2 = .MIKTAR2 'SATIR MİKTAR2
                    cSTKHAR.STKHARMIKTAR3 = .MIKTAR3
                    cSTKHAR.STKHARMIKTAR4 = .MIKTAR4
                    cSTKHAR.STKHARMIKTAR5 = .MIKTAR5

                    cSTKHAR.STKHARPARTINO = .PARTIKOD

                    ' A VAT-included price and amount are kept as entered too, as on the invoice and dispatch
                    ' note lines; the VAT share goes to the VAT fields below.
                    cSTKHAR.STKHARFIYAT = .FIYAT
                    cSTKHAR.STKHARTUTAR = .TUTAR
                    '(Genel tutar modunda farklı doviz ile giriş de yapıldığından bu koşul değişti)
                    cSTKHAR.STKHARDOVFIYAT = .DOVIZLIFIYAT
                    ' Example: a foreign-currency price of 2.5 and quantity 4 gives a currency
                    ' total of 10.
                    cSTKHAR.STKHARDOVTUTAR = .DOVIZLIFIYAT * .MIKTAR

                    cSTKHAR.STKHARDOVTUR = .DOVIZTURU 'DOVIZ TÜRÜ
                    cSTKHAR.STKHARDOVKOD = .DOVIZKODU 'DOVIZ KODU

                    cSTKHAR.STKHARFIYTIP = .SIPHARFIYTIP 'stokhar fiytipi
                    cSTKHAR.STKHARACIKLAMA = .ACIKLAMA1

                    '
                    On Error Resume Next
                    ' Note 2 is cut at 80 characters and the rest is put in front of note 3.
                    ' Example: 100 characters give 80 in note 2 and 20 plus note 3 in note 3.
                    ' Errors in this block and the 10-character special-code cut are skipped under
                    ' Resume Next.
                    nLength = .ACIKLAMA2.Length
                    If nLength > 80 Then
                        nLength = .ACIKLAMA2.Length - 80
                        cSTKHAR.STKHARACIKLAMA2 = .ACIKLAMA2.Substring(0, 80)
                        cSTKHAR.STKHARACIKLAMA3 = .ACIKLAMA2.Substring(80, nLength) & .ACIKLAMA3
                    Else
                        cSTKHAR.STKHARACIKLAMA2 = .ACIKLAMA2
                        cSTKHAR.STKHARACIKLAMA3 = .ACIKLAMA3
                    End If

                    If Len(.OZELKOD) > 10 Then
                        cSTKHAR.STKHAROZKOD = .OZELKOD.Substring(0, 10)
                    Else
                        cSTKHAR.STKHAROZKOD = .OZELKOD
                    End If
                    ' Normal error handling comes back for the rest of the row.
                    On Error GoTo Errorhandler

                    cSTKHAR.STKHARKDVYUZ = .KDVYUZ
                    cSTKHAR.STKHARISKYUZ1 = .INDIRIMYUZ1
                    cSTKHAR.STKHARISKYUZ2 = .INDIRIMYUZ2
                    cSTKHAR.STKHARISKYUZ3 = .INDIRIMYUZ3
                    cSTKHAR.STKHARISKYUZ4 = .INDIRIMYUZ4
                    cSTKHAR.STKHARISKYUZ5 = .INDIRIMYUZ5

                    ' Repeats the same positive-only cascade as the first loop, this time storing
                    ' each step's amount on the line. A step skipped on a zero or negative
                    ' remainder is not assigned.
                    dblTUTAR = .TUTAR
                    If dblTUTAR > 0 Then
                        cSTKHAR.STKHARISKYTUT1 = dblTUTAR * (.INDIRIMYUZ1 / 100)
                    End If

                    dblTUTAR = dblTUTAR - cSTKHAR.STKHARISKYTUT1

                    If dblTUTAR > 0 Then    '=>BURADA ALTTEKİNİN ISKONTO TUTARI ISKONTODAN 1 YUZDELİK ÜSTTEKİNE GÖRE HESAPLANACAK O YUZDEN -(EKSİ) YAPTIK...
                        cSTKHAR.STKHARISKYTUT2 = dblTUTAR * (.INDIRIMYUZ2 / 100)
                    End If

                    dblTUTAR = dblTUTAR - cSTKHAR.STKHARISKYTUT2
                    If dblTUTAR > 0 Then
                        cSTKHAR.STKHARISKYTUT3 = dblTUTAR * (.INDIRIMYUZ3 / 100)
                    End If
                    dblTUTAR = dblTUTAR - cSTKHAR.STKHARISKYTUT3
                    If dblTUTAR > 0 Then
                        cSTKHAR.STKHARISKYTUT4 = dblTUTAR * (.INDIRIMYUZ4 / 100)
                    End If
                    dblTUTAR = dblTUTAR - cSTKHAR.STKHARISKYTUT4
                    If dblTUTAR > 0 Then
                        cSTKHAR.STKHARISKYTUT5 = dblTUTAR * (.INDIRIMYUZ5 / 100)
                    End If
                    dblTUTAR = dblTUTAR - cSTKHAR.STKHARISKYTUT5


                    ' The amount discounts are stored beside the percentage ones, unchanged from
                    ' the row.
                    cSTKHAR.STKHARISKGTUT1 = .INDIRIMTUTAR1
                    cSTKHAR.STKHARISKGTUT2 = .INDIRIMTUTAR2
                    cSTKHAR.STKHARISKGTUT3 = .INDIRIMTUTAR3
                    cSTKHAR.STKHARISKGTUT4 = .INDIRIMTUTAR4
                    cSTKHAR.STKHARISKGTUT5 = .INDIRIMTUTAR5

                    cSTKHAR.STKHARTOPLAMIND = .TOPLAMIND

                    cSTKHAR.STKHARKDVMATRAH = .KDVMATRAH
                    ' VAT is recalculated from the base and rate. Example: base 200 at 18% gives
                    ' 36 VAT and a line total of 236.
                    cSTKHAR.STKHARKDVTUTAR = .KDVMATRAH * .KDVYUZ / 100
                    cSTKHAR.STKHARTOPLAMTUT = .KDVMATRAH + cSTKHAR.STKHARKDVTUTAR

                    ' Whatever part of the total discount is not this row's own line discount.
                    cSTKHAR.STKHARDIGERIND = .TOPLAMIND - .TSATIRINDIRIM

                    cSTKHAR.STKHARSERINO1 = .SERINO1
                    cSTKHAR.STKHARSERINO2 = .SERINO2
                    cSTKHAR.STKHARRB1 = .RB1
                    cSTKHAR.STKHARRB2 = .RB2

                    cSTKHAR.STKHARSIRANO = nSatirSira ' STOKHARSIRANO LERİ DÜZELTİYORUM

                    cSTKHAR.STKHARTOPLAMMAS = .TOPLAMMASRAF
                    ' Example: TUTAR 100, total discount 15 and expenses 5 give a net of 90. With
                    ' quantity 3, the net price is 30. A zero quantity leaves the net price at 0
                    ' and avoids dividing by zero.
                    cSTKHAR.STKHARNETTUTAR = cSTKHAR.STKHARTUTAR - cSTKHAR.STKHARTOPLAMIND + cSTKHAR.STKHARTOPLAMMAS


                    cSTKHAR.STKHARNETFIYAT = 0
                    If cSTKHAR.STKHARMIKTAR <> 0 Then
                        cSTKHAR.STKHARNETFIYAT = cSTKHAR.STKHARNETTUTAR / cSTKHAR.STKHARMIKTAR
                    End If
                    cSTKHAR.STKHAROTVMATRAH = cSTKHAR.STKHARKDVMATRAH
                    cSTKHAR.STKHAROTVORAN = .OTVORAN
                    cSTKHAR.STKHAROTVTUTAR = cSTKHAR.STKHARKDVMATRAH


                    ' Balances move here only when offline balance updating is on and the slip
                    ' does not come from invoice or waybill detail. Delete_STKFIS takes them back
                    ' when offline balance updating is on.
                    If glb_bOfflineStokBakiyeGuncelle = 1 And bIrsaliyeVeyaFaturaDetayi = False Then
                        ' Balances move only when offline balance updating is on and the slip is
                        ' not an invoice or waybill detail.
                        If cSTKFIS.STKFISREFNO > 0 Then
                            ' A depot-to-depot slip moves the quantity in the GCFLAG direction on
                            ' the main depot and the opposite way on the counter depot.
                            If cSTKGENFISTIP.STKGENFTDEPO = 1 Then
                                StokBakiyeGuncelle(cSTKFIS.STKFISANADEPO, cSTKHAR.STKHARSTKKOD, GCFLAG, cSTKHAR.STKHARMIKTAR, True)

                                ' Only Giris and Cikis are swapped; any other GCFLAG leaves
                                ' newGCFLAG as it already was.
                                If GCFLAG = typGirisCikisFlag.Giris Then
                                    newGCFLAG = typGirisCikisFlag.Cikis
                                ElseIf GCFLAG = typGirisCikisFlag.Cikis Then
                                    newGCFLAG = typGirisCikisFlag.Giris
                                End If
                                StokBakiyeGuncelle(cSTKFIS.STKFISKARDEPO, cSTKHAR.STKHARSTKKOD, newGCFLAG, cSTKHAR.STKHARMIKTAR, True)


                            Else
                                'KIRMA DEĞİLSE TEK DEPOYSA...
                                StokBakiyeGuncelle(cSTKFIS.STKFISANADEPO, cSTKHAR.STKHARSTKKOD, GCFLAG, cSTKHAR.STKHARMIKTAR, True)
                            End If
                        End If
                    End If


                    ' Each line is inserted right after its balance update, in row order.
                    cSTKHAR.Insert_Local()

                End If
            End With
        Next
        ' Reached only when the header and every kept line have been inserted.
        Kaydet_STOK = cSTKFIS.STKFISREFNO

        Exit Function
Errorhandler:
        If Not rs Is Nothing Then rs.Close()
        ' Shows the error with the function name and returns 0. Nothing inserted or deleted before
        ' the error is reversed here.
        MsgBox("(Kaydet_STOK) " & _
                "Hata:" & _
                Err.Number & "-" & _
                Err.Description)
        Exit Function

    End Function

End Class
