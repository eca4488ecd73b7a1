' Maps voucher type numbers to short labels and descriptions, maps module numbers to display
' names, and deletes invoices, waybills, stock vouchers and orders from the local SQL Server CE
' database through the shared connection dbConnCE. Each delete function first reads the header row
' to get its linked reference numbers and the bTransfer flag. It then runs any balance restore
' while the rows still exist, deletes the dependent rows, and deletes the header last. On success
' the delete functions return True. When an error jumps to Err_, they show a message box and
' return the False set at their start.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports System
Imports System.Collections
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms

Partial Module modZendaria

    ''' <summary>
    ''' The result is the enum's integer value, a hyphen and a fixed abbreviation, for example
    ''' "&lt;number&gt;-AI". Any value not listed, including ones outside the enum, yields the
    ''' literal "BOŞ" and carries no number.
    ''' </summary>
    Private Function GetIrsaliyeFisTipKisaAciklama(ByVal FTNO As IrsaliyeFTNO) As String
        Select Case FTNO
            Case IrsaliyeFTNO.AlisIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-AI"
            Case IrsaliyeFTNO.AlisIadeIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-AII"
            Case IrsaliyeFTNO.YurtIciSatisIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-YISI"
            Case IrsaliyeFTNO.YurtIciSatisIadeIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-YISII"
            Case IrsaliyeFTNO.YurtDisiSatisIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-YDSI"
            Case IrsaliyeFTNO.YurtDisiSatisIadeIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-YDSII"
            Case IrsaliyeFTNO.KonsinyeGirisIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-KGI"
            Case IrsaliyeFTNO.KonsinyeGirisIadeIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-KGII"
            Case IrsaliyeFTNO.KonsinyeCikisIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-KCI"
            Case IrsaliyeFTNO.KonsinyeCikisIadeIrsaliyesi
                Return CType(FTNO, Integer).ToString & "-KCII"
            Case Else
                Return "BOŞ"
        End Select
    End Function


    ''' <summary>
    ''' Only SendToserverAll and ClearAll get a label. The empty Case Else assigns nothing, so any
    ''' other value, StokSorgu included, returns Nothing rather than "BOŞ" as the sibling functions
    ''' do.
    ''' </summary>
    Private Function GetDigerIslemlerFisTipKisaAciklama(ByVal FTNO As DigerFTNO) As String
        Select Case FTNO
            Case DigerFTNO.SendToserverAll
                GetDigerIslemlerFisTipKisaAciklama = CType(FTNO, Integer).ToString & "-Gönder"
            Case DigerFTNO.ClearAll
                GetDigerIslemlerFisTipKisaAciklama = CType(FTNO, Integer).ToString & "-Temizle"
            Case Else

        End Select
    End Function

    ''' <summary>
    ''' KasaSerbestMeslekGelirMakbuzFisi and KasaSerbestMeslekGiderMakbuzFisi both get the suffix
    ''' "-KSMGMF", so only the leading number tells them apart. Unlisted values return "BOŞ".
    ''' </summary>
    Private Function GetKasaFisiFisTipKisaAciklama(ByVal FTNO As KasaFisiFTNO) As String
        Select Case FTNO
            Case KasaFisiFTNO.KasaAcilisFisi
                Return CType(FTNO, Integer).ToString & "-KAF"
            Case KasaFisiFTNO.KasaTahsilatFisiNakit
                Return CType(FTNO, Integer).ToString & "-KTFN"
            Case KasaFisiFTNO.KasaOdemeFisiNakit
                Return CType(FTNO, Integer).ToString & "-KOFN"
            Case KasaFisiFTNO.KasaMuhtelifIslemlerFisi
                Return CType(FTNO, Integer).ToString & "-KMIF"
            Case KasaFisiFTNO.KasalarArasiVirmanFisiKarsiFis
                Return CType(FTNO, Integer).ToString & "-KAVFKF"
            Case KasaFisiFTNO.KasaSerbestMeslekGelirMakbuzFisi
                Return CType(FTNO, Integer).ToString & "-KSMGMF"
            Case KasaFisiFTNO.KasaSerbestMeslekGiderMakbuzFisi
                Return CType(FTNO, Integer).ToString & "-KSMGMF"
            Case KasaFisiFTNO.KasaOzelAcilisFisi
                Return CType(FTNO, Integer).ToString & "-KOAF"
            Case KasaFisiFTNO.KasaOzelIslemlerFisi
                Return CType(FTNO, Integer).ToString & "-KOIF"
            Case KasaFisiFTNO.KasaDigerIslemlerFisi
                Return CType(FTNO, Integer).ToString & "-KDIF"
            Case Else
                Return "BOŞ"
        End Select
    End Function

    ''' <summary>
    ''' Follows the same "&lt;number&gt;-&lt;abbreviation&gt;" pattern as the waybill and cash
    ''' versions. The production abbreviations contain the non-ASCII letter Ç, and any value not
    ''' listed returns "BOŞ".
    ''' </summary>
    Private Function GetSiparisFisTipKisaAciklama(ByVal FTNO As SiparisFTNO) As String
        Select Case FTNO
            Case SiparisFTNO.AlisSiparisAcmaFisi
                Return CType(FTNO, Integer).ToString & "-ASAF"
            Case SiparisFTNO.AlisSiparisKapamaFisi
                Return CType(FTNO, Integer).ToString & "-ASKF"
            Case SiparisFTNO.YurtIciSatisSiparisAcmaFisi
                Return CType(FTNO, Integer).ToString & "-YISSAF"
            Case SiparisFTNO.YurtIciSatisSiparisKapamaFisi
                Return CType(FTNO, Integer).ToString & "-YISSKF"
            Case SiparisFTNO.YurtDisiSatisSiparisAcmaFisi
                Return CType(FTNO, Integer).ToString & "-YDSSAF"
            Case SiparisFTNO.YurtDisiSatisSiparisKapamaFisi
                Return CType(FTNO, Integer).ToString & "-YDSSKF"
            Case SiparisFTNO.KonsinyeAlisSiparisAcmaFisi
                Return CType(FTNO, Integer).ToString & "-KASAF"
            Case SiparisFTNO.KonsinyeAlisSiparisKapamaFisi
                Return CType(FTNO, Integer).ToString & "-KASKF"
            Case SiparisFTNO.KonsinyeSatisSiparisAcmaFisi
                Return CType(FTNO, Integer).ToString & "-KSSAF"
            Case SiparisFTNO.KonsinyeSatisSiparisKapamaFisi
                Return CType(FTNO, Integer).ToString & "-KSSKF"
            Case SiparisFTNO.UretimeGirisSiparisAcmaFisi
                Return CType(FTNO, Integer).ToString & "-UGSAF"
            Case SiparisFTNO.UretimeGirisSiparisKapamaFisi
                Return CType(FTNO, Integer).ToString & "-UGSKF"
            Case SiparisFTNO.UretimdenCikisSiparisAcmaFisi
                Return CType(FTNO, Integer).ToString & "-UÇSAF"
            Case SiparisFTNO.UretimdenCikisSiparisKapamaFisi
                Return CType(FTNO, Integer).ToString & "-UÇSKF"
            Case Else
                Return "BOŞ"
        End Select
    End Function

    ''' <summary>
    ''' No return type is declared, so the result is an Object. It holds the description column from
    ''' the matching type table, a fixed text for DigerIslemler, or Nothing when no row matches, the
    ''' module has no branch, or an error occurs.
    ''' </summary>
    Public Function GetFisTipAciklama(ByVal ModulNo As ModuleNumber, ByVal FTNO As Long)
        On Error GoTo Err_
        Dim oStkFTP As New clsSTKFISTIP(True)
        Dim oFatFTP As New clsFATFISTIP(True)
        Dim oIrsFTP As New clsIRSFISTIP(True)
        Dim oSipFTP As New clsSIPFISTIP(True)
        Dim cmdTemp As New SqlCeCommand
        Dim rdr As SqlCeDataReader

        Select Case ModulNo
            Case ModuleNumber.StokFisleri
                With cmdTemp
                    .Connection = dbConnCE
                    ' ModulNo and FTNO are concatenated into the SQL as numbers, so the row must
                    ' match both the module column and the type number.
                    .CommandText = "SELECT STKFTKOD,STKFTACIKLAMA FROM tbSTKFISTIP WHERE STKFTMODUL=" & ModulNo & " AND STKFTNO =" & FTNO
                    rdr = .ExecuteReader
                End With
                ' For the stock, invoice and waybill tables the loop keeps overwriting the result,
                ' so when several rows match, the last one read is returned.
                While rdr.Read
                    GetFisTipAciklama = rdr("STKFTACIKLAMA")
                End While
                rdr.Close()
                rdr.Dispose()
                cmdTemp.Dispose()
            Case ModuleNumber.Faturalar
                With cmdTemp
                    .Connection = dbConnCE
                    .CommandText = "SELECT FATFTKOD,FATFTACIKLAMA FROM tbFATFISTIP WHERE FATFTMODUL=" & ModulNo & " AND FATFTNO =" & FTNO
                    rdr = .ExecuteReader
                End With
                While rdr.Read
                    GetFisTipAciklama = rdr("FATFTACIKLAMA")
                End While
                rdr.Close()
                rdr.Dispose()
                cmdTemp.Dispose()
            Case ModuleNumber.Irsaliyeler
                With cmdTemp
                    .Connection = dbConnCE
                    .CommandText = "SELECT IRSFTKOD,IRSFTACIKLAMA FROM tbIRSFISTIP WHERE IRSFTMODUL=" & ModulNo & " AND IRSFTNO =" & FTNO
                    rdr = .ExecuteReader
                End With
                While rdr.Read
                    GetFisTipAciklama = rdr("IRSFTACIKLAMA")
                End While
                rdr.Close()
                rdr.Dispose()
                cmdTemp.Dispose()
            Case ModuleNumber.Siparisler
                With cmdTemp
                    .Connection = dbConnCE
                    .CommandText = "SELECT SIPFTKOD,SIPFTACIKLAMA FROM tbSIPFISTIP WHERE SIPFTMODUL=" & ModulNo & " AND SIPFTNO =" & FTNO
                    rdr = .ExecuteReader
                End With
                ' The order and cash branches read only the first matching row. With no row, the
                ' function result stays Nothing.
                If rdr.Read Then
                    GetFisTipAciklama = rdr("SIPFTACIKLAMA")
                End If
                rdr.Close()
                rdr.Dispose()
                cmdTemp.Dispose()
            Case ModuleNumber.KasaFisi
                With cmdTemp
                    .Connection = dbConnCE
                    .CommandText = "SELECT KASFTKOD,KASFTACIKLAMA FROM tbKASFISTIP WHERE KASFTMODUL=" & ModulNo & " AND KASFTNO=" & FTNO
                    rdr = .ExecuteReader
                End With
                If rdr.Read Then
                    GetFisTipAciklama = rdr("KASFTACIKLAMA")
                End If
                rdr.Close()
                rdr.Dispose()
                cmdTemp.Dispose()
            Case ModuleNumber.DigerIslemler
                ' DigerIslemler types have no table lookup; three type numbers map to fixed
                ' Turkish texts, and any other number falls through and returns Nothing.
                If FTNO = DigerFTNO.SendToserverAll Then '1=Fişleri gönder
                    Return "Tüm fişleri gönder"
                ElseIf FTNO = DigerFTNO.ClearAll Then '2=Fişleri temizle
                    Return "Tüm fişleri temizle"
                ElseIf FTNO = DigerFTNO.StokSorgu Then '3=Stok sorgu
                    Return "Stok Sorgu"
                End If
            ' CekSenet has an empty branch, so it and any module not listed return Nothing without
            ' touching the database.
            Case ModuleNumber.CekSenet
        End Select
      
        GoTo Exit_
Err_:
        ' Only the reader is closed here. The message shows the VB error number and description,
        ' and execution then falls through to Exit_.
        If rdr IsNot Nothing Then
            rdr.Close()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
Exit_:
    End Function

    ''' <summary>
    ''' Covers module numbers 0 through 45, for example 17 gives "Sipariş" and 38 gives "Kasa". Any
    ''' other number returns Nothing. The trailing spaces in "Menu/Sistem " and "Muhasebe-II " are
    ''' part of the returned text.
    ''' </summary>
    Public Function GetModulName(ByVal ModulNo As Long) As String
        Select Case ModulNo
            Case 0 '= Menu/Sistem
                GetModulName = "Menu/Sistem "
            Case 1
                GetModulName = "Stok"
            Case 2
                GetModulName = "Cari"
            Case 3
                GetModulName = "Fatura"
            Case 4
                GetModulName = "Muhasebe"
            Case 5
                GetModulName = "Çek/Senet"
            Case 6
                GetModulName = "İrsaliye" 'Faz 1
            Case 7
                GetModulName = "İmalat" 'Faz 1
            Case 8
                GetModulName = "Bordro" 'Faz 3
            Case 9
                GetModulName = "Kartoteks" 'Faz 1
            Case 10
                GetModulName = "Muhasebe-II " 'Faz 3
            Case 11
                GetModulName = "Bütçe" 'Faz 3
            Case 12
                GetModulName = "Databank" 'Faz 3
            Case 13
                GetModulName = "Taksitli Satış"
            Case 14
                GetModulName = "İşletme Defteri" 'Faz 4
            Case 15
                GetModulName = "Stok-II" 'Faz 4
            Case 16
                GetModulName = "Dosyalar" 'Faz 5
            Case 17
                GetModulName = "Sipariş" 'Faz 2
            Case 18
                GetModulName = "Demirbaş" 'Faz 5
            Case 19
                GetModulName = "Müstahsil Makbuzu"
            Case 20
                GetModulName = "Transfer"
            Case 21
                GetModulName = "Raporlar"
            Case 22
                GetModulName = "Muhasebe-III" 'Faz 5
            Case 23
                GetModulName = "Muhasebe-IV" 'Faz 5
            Case 24
                GetModulName = "Pos Satış Terminali" 'Faz 4
            Case 25
                GetModulName = "Ecza ve Itriyat"    'Faz 5
            Case 26
                GetModulName = "Kambiyo Senetleri"
            Case 27
                GetModulName = "Şirket Bilgileri"
            Case 28
                GetModulName = "Kur Takibi"
            Case 29
                GetModulName = "Servis"
            Case 30
                GetModulName = "Oto Satış Faturası"
            Case 31
                GetModulName = "Yazar Kasa"
            Case 32
                GetModulName = "Barkod Etiketi"
            Case 33
                GetModulName = "Akaryakıt İstasyonları" 'Faz 5
            Case 34
                GetModulName = "Muhasebe Büro Otomasyonu"
            Case 35
                GetModulName = "Aidat Takibi"   'Faz 5
            Case 36
                GetModulName = "Adisyon"
            Case 37
                GetModulName = "Kredili Satış"  'Faz 4
            Case 38
                GetModulName = "Kasa"
            Case 39
                GetModulName = "Banka"
            Case 40
                GetModulName = "Cari-II"
            Case 41
                GetModulName = "Fatura-II" 'Faz 5
            Case 42
                GetModulName = "Plasiyer Takibi"
            Case 43
                GetModulName = "Satın Alma" 'Faz 4
            Case 44
                GetModulName = "Finansman" 'Faz 4
            Case 45
                GetModulName = "Üretim Planlama" 'Faz 5
        End Select
    End Function


    ''' <summary>
    ''' Removes an invoice together with the cash, customer account and stock vouchers it links to.
    ''' The linked rows are keyed by reference numbers read from the invoice header, while the
    ''' invoice lines are keyed by the invoice number itself.
    ''' </summary>
    Public Function Delete_FATFIS(ByVal FATFISREFNO As Long) As Boolean
        On Error GoTo Err_
        Dim CMD As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        ' The failure value is set up front, so any path that reaches Err_ returns False.
        Delete_FATFIS = False
        Dim FATFISSTKREFNO As Long, FATFISCARREFNO As Long, FATFISKASREFNO As Long, FATFISBANREFNO As Long
        Dim bTransfer As Integer

        CMD.Connection = dbConnCE
        CMD.CommandText = "SELECT FATFISSTKREFNO,FATFISCARREFNO,FATFISKASREFNO,FATFISBANREFNO,bTransfer FROM tbFATFIS WHERE FATFISREFNO = " & FATFISREFNO

        rdr = CMD.ExecuteReader
        ' If no header row exists, all four linked reference numbers and bTransfer stay 0. The
        ' deletes below still run, using 0 as the key.
        If rdr.Read Then
            FATFISSTKREFNO = modUtility.IfDBNull(rdr("FATFISSTKREFNO"), 0)
            FATFISCARREFNO = modUtility.IfDBNull(rdr("FATFISCARREFNO"), 0)
            FATFISKASREFNO = modUtility.IfDBNull(rdr("FATFISKASREFNO"), 0)
            FATFISBANREFNO = modUtility.IfDBNull(rdr("FATFISBANREFNO"), 0)
            bTransfer = modUtility.IfDBNull(rdr("bTransfer"), 0)
        End If
        rdr.Close()
        rdr.Dispose()
        ' bTransfer is an Integer compared with False, so stock is restored only when it is 0, and
        ' only with offline stock balance on, as the save posts it. This call comes before any
        ' delete, while the invoice and its lines are still in the database.
        If bTransfer = False And glb_bOfflineStokBakiyeGuncelle = 1 Then
            BeforStokBakiyeGuncelle(FATFISREFNO, FisTipi.Fatura)
        End If

        ' Cash voucher and cash line rows are removed only when their source column equals 3 and
        ' their number is the invoice's linked cash reference. Other cash rows sharing that number
        ' are untouched.
        CMD.CommandText = "DELETE FROM tbKASAFIS WHERE KASFISKAYNAK = 3 AND KASFISREFNO = " & FATFISKASREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbKASAHAR WHERE KASHARKAYNAK = 3 AND  KASHARREFNO = " & FATFISKASREFNO
        CMD.ExecuteNonQuery()

        ' The invoice lines are deleted after the stock restore above, which the existing comment
        ' says reads this invoice's lines.
        CMD.CommandText = "DELETE FROM tbFATHAR WHERE FATHARREFNO = " & FATFISREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbCARFIS WHERE CARFISREFNO = " & FATFISCARREFNO
        CMD.ExecuteNonQuery()

        ' CariHareketGuncelle gets the linked account voucher number under the same bTransfer = 0
        ' test as the stock restore, but regardless of the offline stock setting. It runs before
        ' the tbCARHAR lines for that number are deleted.
        If bTransfer = False Then
            CariHareketGuncelle(FATFISCARREFNO)
        End If
        CMD.CommandText = "DELETE FROM tbCARHAR WHERE CARHARREFNO = " & FATFISCARREFNO
        CMD.ExecuteNonQuery()

        ' The stock voucher header and its lines share the reference number taken from
        ' FATFISSTKREFNO. When that column was null, 0 is used.
        CMD.CommandText = "DELETE FROM tbSTKFIS WHERE STKFISREFNO = " & FATFISSTKREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbSTKHAR WHERE STKHARREFNO = " & FATFISSTKREFNO
        CMD.ExecuteNonQuery()

        ' The invoice header goes last, after every row found through its reference columns has
        ' been removed.
        CMD.CommandText = "DELETE FROM tbFATFIS WHERE FATFISREFNO = " & FATFISREFNO
        CMD.ExecuteNonQuery()

        CMD.Dispose()
        Return True
' Err_ is reached only on error because the success path returns just above it. The reader is
' closed if it was ever opened, and the message names the function.
Err_:
        If rdr IsNot Nothing Then
            rdr.Close()
        End If
        MsgBox("(Delete_FATFIS) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Deletes a waybill, its lines, its linked stock voucher and its totals row. The stock restore
    ''' runs first and is skipped when bTransfer is nonzero or offline stock balance is off. It
    ''' returns False after showing a message on any error.
    ''' </summary>
    Public Function Delete_IRSFIS(ByVal IRSFISREFNO As Long) As Boolean
        On Error GoTo Err_
        Dim CMD As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        Delete_IRSFIS = False
        Dim IRSFISSTKREFNO As Long
        Dim bTransfer As Integer
        CMD.Connection = dbConnCE
        ' Only the linked stock voucher number and bTransfer are needed. A missing header row
        ' leaves both at 0.
        CMD.CommandText = "SELECT IRSFISSTKREFNO,bTransfer FROM tbIRSFIS WHERE IRSFISREFNO = " & IRSFISREFNO
        rdr = CMD.ExecuteReader
        If rdr.Read Then
            IRSFISSTKREFNO = modUtility.IfDBNull(rdr("IRSFISSTKREFNO"), 0)
            bTransfer = modUtility.IfDBNull(rdr("bTransfer"), 0)
        End If
        rdr.Close()
        rdr.Dispose()
        'Kıralık mal var ise stokları geri iade etmek gerekir
        If bTransfer = False And glb_bOfflineStokBakiyeGuncelle = 1 Then
            BeforStokBakiyeGuncelle(IRSFISREFNO, FisTipi.Irsaliye)
        End If

        ' The waybill lines are keyed by the waybill number, while the stock voucher rows below
        ' are keyed by the linked IRSFISSTKREFNO.
        CMD.CommandText = "DELETE FROM tbIRSHAR WHERE IRSHARREFNO = " & IRSFISREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbSTKFIS WHERE STKFISREFNO = " & IRSFISSTKREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbSTKHAR WHERE STKHARREFNO = " & IRSFISSTKREFNO
        CMD.ExecuteNonQuery()

        ' The totals row uses its own key column, IFTREFNO, holding the waybill number. It is
        ' deleted before the header.
        CMD.CommandText = "DELETE FROM tbIRSFISTOPLAM WHERE IFTREFNO = " & IRSFISREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbIRSFIS WHERE IRSFISREFNO = " & IRSFISREFNO
        CMD.ExecuteNonQuery()

        CMD.Dispose()
        Return True
Err_:
        If rdr IsNot Nothing Then
            rdr.Close()
        End If
        MsgBox("(Delete_IRSFIS) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Deletes a stock voucher and its lines. Stock is restored first, and only when bTransfer is
    ''' 0 and offline stock balance is on.
    ''' </summary>
    Public Function Delete_STKFIS(ByVal STKFISREFNO As Long) As Boolean
        'Kıralık mal var ise stokları geri iade etmek gerekir
        On Error GoTo Err_
        Dim CMD As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        Delete_STKFIS = False
        Dim bTransfer As Integer
        CMD.Connection = dbConnCE
        ' Only bTransfer is read, since the voucher's own number keys both its lines and its
        ' header.
        CMD.CommandText = "SELECT bTransfer FROM tbSTKFIS WHERE STKFISREFNO = " & STKFISREFNO
        rdr = CMD.ExecuteReader
        If rdr.Read Then
            bTransfer = modUtility.IfDBNull(rdr("bTransfer"), 0)
        End If
        rdr.Close()
        rdr.Dispose()

        'bTransfer sıfır ise stoklar geri iade edilir.
        If bTransfer = False And glb_bOfflineStokBakiyeGuncelle = 1 Then
            BeforStokBakiyeGuncelle(STKFISREFNO, FisTipi.AmbarFis)
        End If

        ' The lines are removed before the header, after the stock restore above has run against
        ' them.
        CMD.CommandText = "DELETE FROM tbSTKHAR WHERE STKHARREFNO = " & STKFISREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbSTKFIS WHERE STKFISREFNO = " & STKFISREFNO
        CMD.ExecuteNonQuery()

        ' Both deletes run whether or not a header row was found, so an unknown number still
        ' returns True.
        CMD.Dispose()
        Return True
Err_:
        If rdr IsNot Nothing Then
            rdr.Close()
        End If
        MsgBox("(Delete_STKFIS) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Deletes an order with its lines and totals row. When the order's SIPFISAKFLAG is 2 and it is
    ''' not transferred, each line's tracking record is first updated through
    ''' SiparisHareketGuncelle.
    ''' </summary>
    Public Function Delete_SIPFIS(ByVal SIPFISREFNO As Long) As Boolean
        On Error GoTo Err_
        Dim lstStokMiktarlar As New ArrayList
        Dim SipHarStk As STOKMIKTAR
        Dim CMD As New SqlCeCommand
        Delete_SIPFIS = False
        CMD.Connection = dbConnCE
        Dim _SIPFIS As New clsSIPFIS(True)
        _SIPFIS.SIPFISREFNO = SIPFISREFNO
        ' The header is loaded through clsSIPFIS so that SIPFISAKFLAG, bTransfer and SIPFISCARKOD
        ' are available below.
        _SIPFIS.Select_Local(0)

        ' bTransfer is compared with False here too, so only a zero value allows the tracking
        ' update.
        If _SIPFIS.SIPFISAKFLAG = 2 And _SIPFIS.bTransfer = False Then
            '/*BURADA TAKİPTE KULLANILAN FİSİN HEM STOK HEM DE SERVER BAKİYESİ ARTIRILMALI*/
            CMD.CommandText = "SELECT * FROM tbSIPHAR WHERE SIPHARREFNO=" & SIPFISREFNO
            Dim i As Integer
            Dim rdr As SqlCeDataReader = CMD.ExecuteReader
            ' Each line is copied into a STOKMIKTAR entry and the list is filled completely. The
            ' reader is closed before any SiparisHareketGuncelle call runs. Null columns become 0
            ' for the quantity and an empty string for the codes.
            While rdr.Read
                SipHarStk = New STOKMIKTAR
                ' SIPHARMIKTAR carries the line quantity. It is 0 when the column is null, and the same 0
                ' is passed to SiparisHareketGuncelle.
                SipHarStk.SIPHARMIKTAR = modUtility.IfDBNull(rdr("SIPHARMIKTAR"), 0)
                SipHarStk.STOKKOD = modUtility.IfDBNull(rdr("SIPHARSTKKOD"), "")
                SipHarStk.DEPOKODKAYNAK = modUtility.IfDBNull(rdr("SIPHARDEPOKOD"), "")
                SipHarStk.SIPHARTAKIPNO = modUtility.IfDBNull(rdr("SIPHARTAKIPNO"), "")
                lstStokMiktarlar.Add(SipHarStk)
            End While
            rdr.Close()
            rdr.Dispose()
            ' Each line calls SiparisHareketGuncelle with its tracking number, its quantity, the
            ' order's customer code and False. Two lines with the same tracking number give two
            ' separate calls.
            For i = 0 To lstStokMiktarlar.Count - 1
                SipHarStk = lstStokMiktarlar(i)
                SiparisHareketGuncelle(SipHarStk.SIPHARTAKIPNO, SipHarStk.SIPHARMIKTAR, _SIPFIS.SIPFISCARKOD, False)
            Next
        End If

        ' The lines are removed first, then the header, then the totals row keyed by SPTREFNO.
        CMD.CommandText = "DELETE FROM tbSIPHAR WHERE SIPHARREFNO = " & SIPFISREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbSIPFIS WHERE SIPFISREFNO = " & SIPFISREFNO
        CMD.ExecuteNonQuery()

        CMD.CommandText = "DELETE FROM tbSIPFISTOPLAM WHERE SPTREFNO = " & SIPFISREFNO
        CMD.ExecuteNonQuery()

        CMD.Dispose()
        Return True
Err_:
        ' No reader is closed on this path. The message names the function, and the result stays
        ' False.
        MsgBox("(Delete_SIPFIS) Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Module
