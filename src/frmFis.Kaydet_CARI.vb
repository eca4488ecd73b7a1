' Saves a current-account voucher for the invoice shown on this form into the local SQL Server CE
' database. Kaydet_CARI reads the next voucher reference as MAX+1 from tbCARFIS. It fills the
' shared cCARFIS object from the form's date, document-number and description fields and from the
' form's totals, then inserts it. It next writes a "FATURA" movement row through clsCARHAR and
' passes it to CariHareketGuncelle. When bKasaKapali is true it also writes a "NAKİT" row the same
' way. Form-level objects such as cCARKART, cCARKART_KARSI, cFATFIS and cFATGENFISTIP must already
' be loaded before the call.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Drawing.Color



Partial Public Class frmFis
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True only after every insert has run. Any runtime error jumps to Err_Renamed, which
    ''' shows the error number and description, and the function returns False. bKasaKapali controls
    ''' how the voucher totals are split and whether the second movement row is written.
    ''' </summary>
    Private Function Kaydet_CARI(ByVal _FTNO As Long, ByVal bKasaKapali As Boolean) As Boolean
        On Error GoTo Err_Renamed

        Dim dblToplam_AlacakTutar As Double
        Dim dblToplam_BorcTutar As Double
        Dim cCARHAR As clsCARHAR

        Dim komut As New SqlCeCommand

        cCARHAR = New clsCARHAR(True)
        dblToplam_AlacakTutar = 0
        dblToplam_BorcTutar = 0

        Kaydet_CARI = False

        ' Without an open local connection nothing is written and the function returns False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If


        'Yeniden Numara al
        LoadCARFISTIPI(2, _FTNO)
        ' When the voucher type needs a counter account and none is chosen, only a message is
        ' shown. Saving still continues with an empty counter code.
        If cCARGENFISTIP.CARGENFTKARSI = 1 Then
            'CARI
            If cCARKART_KARSI.CARKOD = "" Then
                MsgBox("Lütfen Karşı Cari Kartı seçiniz!", MsgBoxStyle.Information)
            End If

        End If


        'CARI KARTDAKİ FİŞLERE EKLE
        '******************************************

        Dim nextSiradakiNumara As Long = 0
        komut.Connection = dbConnCE
        komut.CommandText = "SELECT MAX(CARFISREFNO) as MAXFISNO FROM tbCARFIS"
        ' MAX over an empty table gives DBNull, which becomes 0 here. After the increment below,
        ' the first voucher therefore gets reference 1. Otherwise a max of 41 gives 42.
        nextSiradakiNumara = IfDBNull(komut.ExecuteScalar(), 0)

        komut.Dispose()


        nextSiradakiNumara = nextSiradakiNumara + 1

        With cCARFIS

            ' DateSerial keeps only the calendar date, so the picker's time of day is not stored.
            .CARFISTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            .CARFISREFNO = nextSiradakiNumara
            .CARFISTIPI = cCARFISTIP.CARFTNO
            .CARFISKAYONC = cCARGENFISTIP.CARGENFTKAYONC
            .CARFISOZELFIS = cCARGENFISTIP.CARGENFTOZELFIS
            .CARFISKAYNAK = ModulNo

            .CARFISCARKOD = cCARKART.CARKOD
            .CARFISCARUNVAN = cCARKART.CARUNVAN
            .CARFISKARREFNO = 0
            .CARFISCARKARSIKOD = cCARKART_KARSI.CARKOD
            .CARFISCARKARSIUNVAN = cCARKART_KARSI.CARUNVAN

            .CARFISEVRAKNO1 = txtEVRAKNO1.Text
            .CARFISEVRAKNO2 = txtEVRAKNO2.Text
            .CARFISEVRAKNO3 = txtEVRAKNO3.Text
            .CARFISDOVTAR = DateSerial(dtTarih.Value.Year, dtTarih.Value.Month, dtTarih.Value.Day)
            ' Take subtotal 100, VAT 18, discount 10 and expenses 2, which gives a total of 110.
            ' Without bKasaKapali, 110 goes to the credit side for Giris and to the debit side
            ' otherwise. With bKasaKapali, both sides get 110.
            If bKasaKapali = False Then
                If cFATGENFISTIP.FATGENFTTIP = typGirisCikisFlag.Giris Then
                    .CARFISALACAKTOP = mG_AraToplam + mG_KDVTutar - mG_ToplamIndirim + mG_ToplamMasraf
                    .CARFISBORCTOP = 0
                Else
                    .CARFISALACAKTOP = 0
                    .CARFISBORCTOP = mG_AraToplam + mG_KDVTutar - mG_ToplamIndirim + mG_ToplamMasraf
                End If
            Else
                .CARFISALACAKTOP = mG_AraToplam + mG_KDVTutar - mG_ToplamIndirim + mG_ToplamMasraf
                .CARFISBORCTOP = mG_AraToplam + mG_KDVTutar - mG_ToplamIndirim + mG_ToplamMasraf
            End If
            .CARFISHAZKOD = cSATPLSKART.SATPLSKOD
            .CARFISSEVNO = 6
            ' Apostrophes are removed from the description texts before they are stored.
            .CARFISACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", "")
            .CARFISACIKLAMA2 = Replace(txtACIKLAMA2.Text, "'", "")
            .CARFISACIKLAMA3 = Replace(txtACIKLAMA3.Text, "'", "")
            .Insert_Local()

        End With


        'CARI HAREKET A EKLE
        '******************************************
        Dim nextSiradakiNumara_CARHAR As Long = 1
        cCARHAR = New clsCARHAR(True)


        ' Every movement row copies date, reference, type and account fields from the voucher just
        ' inserted, so the rows stay tied to it by CARHARREFNO.
        cCARHAR.CARHARTAR = cCARFIS.CARFISTAR
        cCARHAR.CARHARTAR = cCARFIS.CARFISTAR
        cCARHAR.CARHARREFNO = cCARFIS.CARFISREFNO
        cCARHAR.CARHARTIPI = cCARFIS.CARFISTIPI
        cCARHAR.CARHARKAYONC = cCARFIS.CARFISKAYONC
        cCARHAR.CARHARKAYNAK = cCARFIS.CARFISKAYNAK
        cCARHAR.CARHAROZELFIS = cCARFIS.CARFISOZELFIS
        cCARHAR.CARHARCARKOD = cCARFIS.CARFISCARKOD
        cCARHAR.CARHARCARUNVAN = cCARFIS.CARFISCARUNVAN
        cCARHAR.CARHARCARKARSIUNVAN = cCARFIS.CARFISCARKARSIUNVAN
        cCARHAR.CARHARCARKARSIKOD = cCARFIS.CARFISCARKARSIKOD
        cCARHAR.CARHARCARKARSIUNVAN = cCARFIS.CARFISCARKARSIUNVAN

        cCARHAR.CARHARSIRANO = 1
        cCARHAR.CARHARISTIPNO = 1
        cCARHAR.CARHARISTIPKOD = "FATURA"
        cCARHAR.CARHAREVRAKNO = cFATFIS.FATFISEVRAKNO1

        ' The direction flag is 1 for Cikis and 2 otherwise. The cash row below uses the reverse
        ' mapping.
        If cFATGENFISTIP.FATGENFTTIP = typGirisCikisFlag.Cikis Then
            cCARHAR.CARHARGCFLAG = 1
        Else
            cCARHAR.CARHARGCFLAG = 2
        End If

        ' The amount comes from the displayed general-total label text and relies on implicit
        ' conversion, so that label must hold a parsable number.
        cCARHAR.CARHARTUTAR = lblGenelToplam.Text
        cCARHAR.CARHARVADETAR = cFATFIS.FATFISVADETAR
        cCARHAR.CARHARCSKENDI = 0
        cCARHAR.CARHARODENDI = 0
        cCARHAR.CARHARIADEFLAG = cFATFIS.FATFISIADEFLAG
        cCARHAR.CARHARKDVTUTAR = cFATFIS.FATFISKDVTUTARI
        cCARHAR.CARHARACIKLAMA = cCARFIS.CARFISACIKLAMA1
        cCARHAR.CARHARACIKLAMA1 = cCARFIS.CARFISACIKLAMA1
        cCARHAR.CARHARACIKLAMA2 = cCARFIS.CARFISACIKLAMA2
        cCARHAR.CARHARACIKLAMA3 = cCARFIS.CARFISACIKLAMA3
        cCARHAR.Insert_Local()
        ' CariHareketGuncelle receives the same values that were just inserted for this row.
        CariHareketGuncelle(cCARHAR.CARHARREFNO, cCARHAR.CARHARCARKOD, cCARHAR.CARHARTAR, cCARHAR.CARHARISTIPKOD, cCARHAR.CARHAREVRAKNO, cCARHAR.CARHARTUTAR, cCARHAR.CARHARGCFLAG, cCARHAR.CARHARVADETAR)

        'KASA KAPALI İSE NAKİT TAHSİLAT YAZ
        If bKasaKapali = True Then
            cCARHAR = New clsCARHAR(True)
            cCARHAR.CARHARTAR = cCARFIS.CARFISTAR
            cCARHAR.CARHARTAR = cCARFIS.CARFISTAR
            cCARHAR.CARHARREFNO = cCARFIS.CARFISREFNO
            cCARHAR.CARHARTIPI = cCARFIS.CARFISTIPI
            cCARHAR.CARHARKAYONC = cCARFIS.CARFISKAYONC
            cCARHAR.CARHARKAYNAK = cCARFIS.CARFISKAYNAK
            cCARHAR.CARHAROZELFIS = cCARFIS.CARFISOZELFIS
            cCARHAR.CARHARCARKOD = cCARFIS.CARFISCARKOD
            cCARHAR.CARHARCARUNVAN = cCARFIS.CARFISCARUNVAN
            cCARHAR.CARHARCARKARSIUNVAN = cCARFIS.CARFISCARKARSIUNVAN
            cCARHAR.CARHARCARKARSIKOD = cCARFIS.CARFISCARKARSIKOD
            cCARHAR.CARHARCARKARSIUNVAN = cCARFIS.CARFISCARKARSIUNVAN

            ' The "NAKİT" row is sequence 2 and is marked as paid (CARHARODENDI = 1), unlike the
            ' first row.
            cCARHAR.CARHARSIRANO = 2
            cCARHAR.CARHARISTIPNO = 2
            cCARHAR.CARHARISTIPKOD = "NAKİT"
            cCARHAR.CARHAREVRAKNO = cFATFIS.FATFISEVRAKNO1

            If cFATGENFISTIP.FATGENFTTIP = typGirisCikisFlag.Cikis Then
                cCARHAR.CARHARGCFLAG = 2
            Else
                cCARHAR.CARHARGCFLAG = 1
            End If

            cCARHAR.CARHARTUTAR = lblGenelToplam.Text
            cCARHAR.CARHARVADETAR = cFATFIS.FATFISVADETAR
            cCARHAR.CARHARCSKENDI = 0
            cCARHAR.CARHARODENDI = 1
            cCARHAR.CARHARIADEFLAG = cFATFIS.FATFISIADEFLAG
            cCARHAR.CARHARKDVTUTAR = cFATFIS.FATFISKDVTUTARI
            cCARHAR.CARHARACIKLAMA = cCARFIS.CARFISACIKLAMA1
            cCARHAR.CARHARACIKLAMA1 = cCARFIS.CARFISACIKLAMA1
            cCARHAR.CARHARACIKLAMA2 = cCARFIS.CARFISACIKLAMA2
            cCARHAR.CARHARACIKLAMA3 = cCARFIS.CARFISACIKLAMA3
            cCARHAR.Insert_Local()
            CariHareketGuncelle(cCARHAR.CARHARREFNO, cCARHAR.CARHARCARKOD, cCARHAR.CARHARTAR, cCARHAR.CARHARISTIPKOD, cCARHAR.CARHAREVRAKNO, cCARHAR.CARHARTUTAR, cCARHAR.CARHARGCFLAG, cCARHAR.CARHARVADETAR)
        End If

        ' Reached only when no error was raised above.
        Kaydet_CARI = True
        Exit Function
Err_Renamed:
        MsgBox("(Kaydet_CARI) Hata:" & Err.Number & "-" & Err.Description)
    End Function


End Class
