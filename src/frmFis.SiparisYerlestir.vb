' Fills the order-dispatch slip on this form from a customer's open orders.
' CariBaglantiliTumSiparisler gathers the matching order lines from either the remote SQL Server
' database or the local SQL Server CE store. It also loads one order header and that header's
' discount totals, then hands all three to SiparisYerlestir. SiparisYerlestir copies the header
' into the form controls, turns each order line into a clsFisSatir through InsertItemList, and
' refreshes the list once at the end. Both routines write form-level state such as cSIPFIS,
' cCARKART and ModulNo. The remaining handlers edit the three slip discounts and toggle the
' general-discount panel.
Imports System.Math
Imports System.Data.SqlClient
Imports OpenNETCF.Net
Imports System.Collections
Imports System.Data.SqlServerCe
Imports System.Windows.Forms.DataGridTableStyle
Imports DataGridCustomColumns
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Form Değişkenleri"

    'Siparis

#End Region

    ''' <summary>
    ''' Collects every open order line for CARKOD with the given SIPFISGCFLAG, optionally narrowed
    ''' to one depot and one address number. Returns without touching the form when no line matches,
    ''' when the pre-step fails, or when the remote connection cannot be opened.
    ''' </summary>
    Private Sub CariBaglantiliTumSiparisler(ByVal CARKOD As String, ByVal SIPFISGCFLAG As Long, Optional ByVal SIPFISANADEPO As String = "", Optional ByVal SIPFISADRESNO As Integer = 0)

        Dim rScr As SqlCeDataReader
        Dim rScrCom As SqlDataReader
        Dim strSelect As String
        On Error GoTo ErrLine
        Dim bOnline As Boolean = False
        Dim cSIPHAR As New clsSIPHAR(True)
        ' cSIPFIS is the form-level header object. It is replaced here, so any header loaded
        ' earlier is dropped even if this call later exits early.
        cSIPFIS = New clsSIPFIS(True)
        Dim clSIPHAR As New ArrayList
        Dim clSIPFISTOPLAM As New ArrayList

        ' When this setting is on, SiparisSevkIndirCariyeBagliTumSiparisler runs before any query.
        ' A False result aborts the whole method with a message.
        If glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = 1 Then
            If SiparisSevkIndirCariyeBagliTumSiparisler(CARKOD, SIPFISANADEPO, SIPFISGCFLAG, SIPFISADRESNO) = False Then
                MsgBox("Sipariş seçilemedi lütfen tekrar deneyiniz!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ' The remote path is taken only when bOnlineSiparisSevk is 1 and StartDBConn succeeds;
        ' otherwise the local SQL CE tables are read.
        If bOnlineSiparisSevk = 1 Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                Exit Sub
            Else
                bOnline = True
            End If
        End If


        If bOnline Then

            Dim cmdsat As New SqlCommand
            cmdsat.Connection = dbConn

            'Sadece aktif depo siparişi varsa
            Dim strWHERE As String
            ' The depot filter applies only when the setting is on and a depot was passed; an
            ' empty SIPFISANADEPO leaves orders from all depots in the result.
            If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And SIPFISANADEPO <> "" Then
                strWHERE = "AND  [SIPFIS].[SIPFISANADEPO] = @SIPFISANADEPO"
                cmdsat.Parameters.AddWithValue("@SIPFISANADEPO", SIPFISANADEPO)
            End If
            'Adresa bağlı siparişler
            If SIPFISADRESNO <> 0 Then
                ' Zero is the default for SIPFISADRESNO and means no address filter.
                strWHERE = strWHERE & " AND [SIPFIS].[SIPFISADRESNO] = " & SIPFISADRESNO
            End If
            ' The customer code is bound as a parameter, with Nothing sent as an empty string. The
            ' flag and address number are numeric values concatenated into the text.
            strWHERE = strWHERE & " AND [SIPFIS].[SIPFISCARKOD] = @CARKOD AND [SIPFIS].[SIPFISGCFLAG] = " & SIPFISGCFLAG & ""
            cmdsat.Parameters.AddWithValue("@CARKOD", If(CARKOD, ""))

            ' Only delivered-flag 0, source 17, approved and active headers whose lines are not
            ' delivered are returned, ordered by order date, customer title, then line number.
            strSelect = "SELECT     [SIPFIS].[SIPFISREFNO],[SIPHAR].[SIPHARREFNO], [SIPHAR].[SIPHARSIRANO]  FROM         [SIPFIS] WITH (NOLOCK) INNER JOIN  SIPHAR WITH (NOLOCK) ON [SIPFIS].[SIPFISREFNO] = [SIPHAR].[SIPHARREFNO]  WHERE     ([SIPFIS].[SIPFISTESLIMFLAG] = 0) AND ([SIPFIS].[SIPFISKAYNAK] = 17) AND ([SIPFIS].[SIPFISKAYONC] = 1) AND ([SIPFIS].[SIPFISAKFLAG] = 1) AND  ([SIPHAR].[SIPHARTESFLAG] = 0)  " & strWHERE & " ORDER BY [SIPFIS].[SIPFISTAR] ASC, [SIPFIS].[SIPFISCARUNVAN],[SIPHAR].[SIPHARSIRANO]"

            cmdsat.CommandText = strSelect
            rScrCom = cmdsat.ExecuteReader

            Do While rScrCom.Read
                cSIPHAR = New clsSIPHAR(True)
                cSIPHAR.SIPHARREFNO = IfDBNull(rScrCom("SIPHARREFNO"), 0)
                cSIPHAR.SIPHARSIRANO = IfDBNull(rScrCom("SIPHARSIRANO"), 0)
                clSIPHAR.Add(cSIPHAR)
                ' Overwritten on every row, so the header that is loaded is the last row's order.
                ' For example, rows from order 100 dated the 1st and order 105 dated the 3rd leave
                ' 105 here.
                cSIPFIS.SIPFISREFNO = IfDBNull(rScrCom("SIPFISREFNO"), 0)
            Loop
            rScrCom.Close()


            'Siparis Bilgilerini Atıyoruz
            cSIPFIS.Select_Online()

            ' Each collected line holds only its reference and line number until its own
            ' Select_Online fills the rest from the server.
            Dim i As Integer
            'Siparis Fiş satırlarını atıyoruz
            For i = 0 To clSIPHAR.Count - 1
                CType(clSIPHAR(i), clsSIPHAR).Select_Online()
            Next

            cmdsat.Parameters.Clear()
            ' Only header totals with subjects 31 to 35 are read, and only for the single header
            ' reference kept above.
            cmdsat.CommandText = "SELECT [SPTKONU],[SPTORAN] FROM [SIPFISTOPLAM] WITH (NOLOCK) WHERE [SPTREFNO] = " & cSIPFIS.SIPFISREFNO & " AND (SPTKONU=31 or SPTKONU=32 or SPTKONU=33 or SPTKONU=34 or SPTKONU=35) ORDER BY SPTKONU "
            rScrCom = cmdsat.ExecuteReader
            Dim cSIPFISTOPLAM As clsSIPFISTOPLAM
            Do While rScrCom.Read
                cSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
                cSIPFISTOPLAM.SPTREFNO = cSIPFIS.SIPFISREFNO
                cSIPFISTOPLAM.SPTKONU = IfDBNull(rScrCom("SPTKONU"), 0)
                cSIPFISTOPLAM.SPTORAN = IfDBNull(rScrCom("SPTORAN"), 0)
                clSIPFISTOPLAM.Add(cSIPFISTOPLAM)
            Loop
            rScrCom.Close()

            ' The remote connection is closed as soon as the reads finish, before the form is
            ' filled.
            If bOnline Then StopDBConn()

        Else

            Dim cmdsat As New SqlCeCommand
            cmdsat.Connection = dbConnCE

            'Sadece aktif depo siparişi varsa
            Dim strWHERE As String = ""
            ' Same depot and address filters as the remote path, but against the local tables.
            If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And SIPFISANADEPO <> "" Then
                strWHERE = "AND tbSIPFIS.SIPFISANADEPO = @SIPFISANADEPO"
                cmdsat.Parameters.AddWithValue("@SIPFISANADEPO", SIPFISANADEPO)
            End If
            'Adresa bağlı siparişler
            If SIPFISADRESNO <> 0 Then
                strWHERE = strWHERE & " AND tbSIPFIS.SIPFISADRESNO = " & SIPFISADRESNO
            End If
            ' The local query also requires bTransfer = -1 and a remaining line quantity above
            ' zero.
            strSelect = "SELECT     tbSIPFIS.SIPFISREFNO,tbSIPHAR.SIPHARREFNO, tbSIPHAR.SIPHARSIRANO  FROM         tbSIPFIS INNER JOIN  tbSIPHAR ON tbSIPFIS.SIPFISREFNO = tbSIPHAR.SIPHARREFNO  WHERE     tbSIPFIS.bTransfer = -1 AND (tbSIPFIS.SIPFISTESLIMFLAG = 0) AND (tbSIPFIS.SIPFISKAYNAK = 17) AND (tbSIPFIS.SIPFISKAYONC = 1) AND (tbSIPFIS.SIPFISAKFLAG = 1) AND  (tbSIPHAR.SIPHARTESFLAG = 0) " & _
                        " AND tbSIPHAR.SIPHARKALMIKTAR > 0 AND tbSIPFIS.SIPFISCARKOD = @CARKOD AND tbSIPFIS.SIPFISGCFLAG = " & SIPFISGCFLAG & " " & strWHERE & _
                        " ORDER BY tbSIPFIS.SIPFISTAR ASC, tbSIPFIS.SIPFISCARUNVAN,tbSIPHAR.SIPHARSIRANO"
            cmdsat.Parameters.AddWithValue("@CARKOD", If(CARKOD, ""))

            cmdsat.CommandText = strSelect
            rScr = cmdsat.ExecuteReader

            ' As on the remote path, SIPFISREFNO ends as the reference of the last row read.
            Do While rScr.Read
                cSIPHAR = New clsSIPHAR(True)
                cSIPHAR.SIPHARREFNO = IfDBNull(rScr("SIPHARREFNO"), 0)
                cSIPHAR.SIPHARSIRANO = IfDBNull(rScr("SIPHARSIRANO"), 0)
                clSIPHAR.Add(cSIPHAR)
                cSIPFIS.SIPFISREFNO = IfDBNull(rScr("SIPFISREFNO"), 0)
            Loop
            rScr.Close()
            rScr.Dispose()

            'Siparis Bilgilerini Atıyoruz
            cSIPFIS.Select_Local(0)

            Dim i As Integer
            'Siparis Fiş satırlarını atıyoruz
            For i = 0 To clSIPHAR.Count - 1
                ' Each line is completed from the local tables using the reference and line number
                ' read above.
                CType(clSIPHAR(i), clsSIPHAR).Select_Local()
            Next

            cmdsat.Parameters.Clear()
            ' Local totals are also limited to rows with bTransfer = -1.
            cmdsat.CommandText = "SELECT SPTKONU,SPTORAN FROM tbSIPFISTOPLAM WHERE SPTREFNO = " & cSIPFIS.SIPFISREFNO & " AND (SPTKONU=31 or SPTKONU=32 or SPTKONU=33 or SPTKONU=34 or SPTKONU=35) AND bTransfer = -1 ORDER BY SPTKONU "
            rScr = cmdsat.ExecuteReader
            Dim cSIPFISTOPLAM As clsSIPFISTOPLAM
            Do While rScr.Read
                cSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
                cSIPFISTOPLAM.SPTREFNO = cSIPFIS.SIPFISREFNO
                cSIPFISTOPLAM.SPTKONU = IfDBNull(rScr("SPTKONU"), 0)
                cSIPFISTOPLAM.SPTORAN = IfDBNull(rScr("SPTORAN"), 0)
                clSIPFISTOPLAM.Add(cSIPFISTOPLAM)
            Loop
            rScr.Close()
            cmdsat.Dispose()
        End If

        ' With no lines the form is left unchanged. The totals list may still hold rows, but they
        ' are discarded.
        If clSIPHAR.Count = 0 Then Exit Sub
        ' The reference and transfer flag are cleared only after the totals query has used
        ' SIPFISREFNO. Moving these two lines earlier would make that query look up reference 0.
        cSIPFIS.SIPFISREFNO = 0
        cSIPFIS.bTransfer = 0
        SiparisYerlestir(cSIPFIS, clSIPHAR, clSIPFISTOPLAM)

ExitLine:

        Exit Sub

        'Close data readers
ErrLine:
        ' The error path closes whichever reader was opened, releases the remote connection if it
        ' was in use, then reports and leaves through ExitLine.
        If rScr IsNot Nothing Then
            rScr.Close()

        End If
        If rScrCom IsNot Nothing Then
            rScrCom.Close()
        End If
        If bOnline Then StopDBConn()
        MsgBox("(CariBaglantiliTumSiparisler) Hata:" & Err.Number & "-" & Err.Description)
        GoTo ExitLine
    End Sub

    ''' <summary>
    ''' Writes the header into the form controls and appends one slip row per order line. The
    ''' cSIPFIS parameter shadows the form-level field of the same name.
    ''' </summary>
    Private Sub SiparisYerlestir(ByVal cSIPFIS As clsSIPFIS, ByVal clSIPHAR As ArrayList, ByVal clSIPFISTOPLAM As ArrayList)
        On Error GoTo ErrLine
        Dim fsatir As clsFisSatir
        Dim cSIP_FIS_HAR As New clsSIPHAR(True)
        fsatir = New clsFisSatir
        Dim cSTKKART As New clsSTKKART(True)

        'Cari Bilgileri
        cCARKART.CARKOD = cSIPFIS.SIPFISCARKOD
        ' The customer card is read from the local store even when the order itself came from the
        ' server.
        cCARKART.Select_Local()


        txtCARKOD.Text = cCARKART.CARKOD
        txtCARUNVAN.Text = cCARKART.CARUNVAN
        txtCARDOVKOD1.Text = cCARKART.CARDOVKOD1

        'Adres Bilgileri
        If glb_bSiparisKapatmaFisindeSevkAdresiSecilsin = 1 Then
            ' With this setting the address fields are left alone and a form-level flag is raised
            ' instead. Otherwise the address is copied from the order only when the second setting
            ' is on.
            glb_bSiparisSevkAdresiSecilsin = 1
        Else
            If glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir = 1 Then
                txtADRITEMNO.Text = cSIPFIS.SIPFISADRESNO
                txtADRADRES1.Text = cSIPFIS.SIPFISADRES1
                txtADRADRES2.Text = cSIPFIS.SIPFISADRES2
                txtADRADRES3.Text = cSIPFIS.SIPFISADRES3
                txtADRPOSTAKOD.Text = cSIPFIS.SIPFISPOSTAKOD
                txtADRULKE.Text = cSIPFIS.SIPFISULKE
                txtADRIL.Text = cSIPFIS.SIPFISIL
                txtADRILCE.Text = cSIPFIS.SIPFISILCE
                txtVERGIDAIRE.Text = cSIPFIS.SIPFISVERDAIRE
                txtVERGIHESAPNO.Text = cSIPFIS.SIPFISVERHESNO
            End If
        End If

        'Açıklamalar
        txtACIKLAMA1.Text = cSIPFIS.SIPFISACIKLAMA1
        txtACIKLAMA2.Text = cSIPFIS.SIPFISACIKLAMA2
        txtACIKLAMA3.Text = cSIPFIS.SIPFISACIKLAMA3

        'Ana Depo - Karşı Depo
        cboDepo.Text = cSIPFIS.SIPFISANADEPO
        ' Each checkbox is checked only when its header flag is exactly 1; any other value clears
        ' it.
        If cSIPFIS.SIPFISREZERVFLAG = 1 Then
            chkSIPFISREZERVFLAG.Checked = True
        Else
            chkSIPFISREZERVFLAG.Checked = False
        End If

        If cSIPFIS.SIPFISKARSILAFLAG = 1 Then
            chkSIPFISKARSILAFLAG.Checked = True
        Else
            chkSIPFISKARSILAFLAG.Checked = False
        End If

        If cSIPFIS.SIPFISKESINFLAG = 1 Then
            chkSIPFISKESINFLAG.Checked = True
        Else
            chkSIPFISKESINFLAG.Checked = False
        End If
        ' The counter depot always mirrors the main depot taken from the order.
        cboKarsiDepo.Text = cboDepo.Text

        'Eğer bu konfigurasyon seçilmez ise bir önceki evrak numarasını getirir.
        If glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin = 0 Then
            ' Document numbers 2 and 3 are copied from the order only while their "do not change"
            ' settings are 0.
            txtEVRAKNO2.Text = cSIPFIS.SIPFISEVRAKNO2
        End If
        If glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin = 0 Then
            txtEVRAKNO3.Text = cSIPFIS.SIPFISEVRAKNO3
        End If

        ' The module number is switched to orders before any rows are inserted.
        ModulNo = ModuleNumber.Siparisler

        'Fiş Toplam olarak indirimleri atıyoruz
        Dim intRow As Long
        ' Subjects 31, 32 and 33 fill the three slip discount rates. Subjects 34 and 35 are
        ' fetched but not placed anywhere here.
        For intRow = 0 To clSIPFISTOPLAM.Count - 1
            Dim cSIPFISTOPLAM As clsSIPFISTOPLAM
            cSIPFISTOPLAM = CType(clSIPFISTOPLAM(intRow), clsSIPFISTOPLAM)
            If cSIPFISTOPLAM.SPTKONU = 31 Then txtIndirimOran1.Text = cSIPFISTOPLAM.SPTORAN
            If cSIPFISTOPLAM.SPTKONU = 32 Then txtIndirimOran2.Text = cSIPFISTOPLAM.SPTORAN
            If cSIPFISTOPLAM.SPTKONU = 33 Then txtIndirimOran3.Text = cSIPFISTOPLAM.SPTORAN
            cSIPFISTOPLAM = Nothing
        Next

        Dim cSIPHAR As clsSIPHAR
        ' Builds a fresh clsFisSatir for each order line, so no values carry over from the
        ' previous row.
        For intRow = 0 To clSIPHAR.Count - 1
            cSIPHAR = CType(clSIPHAR(intRow), clsSIPHAR)
            fsatir = New clsFisSatir
            fsatir.INDIRIMYUZ1 = cSIPHAR.SIPHARISKYUZ1
            fsatir.INDIRIMYUZ2 = cSIPHAR.SIPHARISKYUZ2
            fsatir.INDIRIMYUZ3 = cSIPHAR.SIPHARISKYUZ3
            fsatir.INDIRIMYUZ4 = cSIPHAR.SIPHARISKYUZ4
            fsatir.INDIRIMYUZ5 = cSIPHAR.SIPHARISKYUZ5
            fsatir.FIYAT = cSIPHAR.SIPHARFIYAT

            ' When a slip description slot is configured as "KOLI_ETIKET", that slot is left empty
            ' instead of taking the order line's description.
            If glb_sFisSatirAciklama1 = "KOLI_ETIKET" Then

            Else
                fsatir.ACIKLAMA1 = cSIPHAR.SIPHARACIKLAMA
            End If

            If glb_sFisSatirAciklama2 = "KOLI_ETIKET" Then

            Else
                fsatir.ACIKLAMA2 = cSIPHAR.SIPHARACIKLAMA2
            End If

            If glb_sFisSatirAciklama3 = "KOLI_ETIKET" Then

            Else
                fsatir.ACIKLAMA3 = cSIPHAR.SIPHARACIKLAMA3
            End If


            ' Amounts, VAT base and VAT amount start at zero and are left for the list refresh to
            ' work out.
            fsatir.KDVMATRAH = 0
            fsatir.KDVTUTAR = 0
            fsatir.KDVYUZ = cSIPHAR.SIPHARKDVYUZ
            ' The slip quantity starts at 0, while SipMiktar carries the quantity still open on
            ' the order.
            fsatir.MIKTAR = 0
            fsatir.SipMiktar = cSIPHAR.SIPHARKALMIKTAR
            fsatir.NETFIYAT = cSIPHAR.SIPHARNETFIYAT
            fsatir.NETTUTAR = 0
            fsatir.OTVORAN = cSIPHAR.SIPHAROTVORAN
            fsatir.OTVTUTAR = 0
            fsatir.RB1 = cSIPHAR.SIPHARRB1
            fsatir.RB2 = cSIPHAR.SIPHARRB2
            fsatir.SERINO1 = cSIPHAR.SIPHARSERINO1
            fsatir.SERINO2 = cSIPHAR.SIPHARSERINO2
            fsatir.SIRANO = cSIPHAR.SIPHARSIRANO
            fsatir.STKBARKOD = cSIPHAR.SIPHARBARKOD
            fsatir.STKBIRIM = cSIPHAR.SIPHARSTKBRM
            fsatir.STKCINSI = cSIPHAR.SIPHARSTKCINS
            fsatir.STKKOD = cSIPHAR.SIPHARSTKKOD
            fsatir.TOPLAMIND = 0
            fsatir.TOPLAMMASRAF = 0
            fsatir.TARIH = cSIPHAR.SIPHARTAR
            fsatir.TOPLAMTUT = 0
            fsatir.TUTAR = 0
            ' Stock figures are looked up from the local stock card only when the line has a stock
            ' code. A line without one keeps whatever defaults clsFisSatir gives.
            If cSIPHAR.SIPHARSTKKOD <> "" Then
                cSTKKART = New clsSTKKART(True)
                cSTKKART.STKKOD = cSIPHAR.SIPHARSTKKOD
                cSTKKART.Select_Local()
                fsatir.StokMiktar = cSTKKART.STKBAKIYE

                fsatir.SiparisMiktarAlis = cSTKKART.STKREZGIRSIPMIK
                fsatir.SiparisMiktarSatis = cSTKKART.STKREZCIKSIPMIK
                fsatir.StokBakiye = cSTKKART.STKBAKIYE
            End If

            fsatir.SIPHARTAKIPNO = cSIPHAR.SIPHARTAKIPNO
            fsatir.SIPHARREFNO = cSIPHAR.SIPHARREFNO
            cSIPHAR = Nothing

            ' Rows are inserted one by one, and DoEvents lets the form repaint between them on
            ' long orders.
            InsertItemList(fsatir, False, False, False, "")
            Application.DoEvents()
        Next

        ' The list is refreshed once after all rows are in, rather than per insert.
        RefreshItemList(False)
        Exit Sub

ErrLine:
        ' On any error a message is shown and the routine ends; rows inserted before the error
        ' stay in the list.
        MsgBox("HATA(SiparisYerlestir): " & Err.Number & " " & Err.Description)
    End Sub

#Region "Toplamlar"

    ''' <summary>
    ''' The general-discount panel is shown only when prices are not VAT-included. When
    ''' kisit_DigerIskontoKullan is 0, the panel and the discount labels stay hidden regardless of
    ''' the checkbox.
    ''' </summary>
    Private Sub chkKDVDahil_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKDVDahil.CheckStateChanged
        Try
            If chkKDVDahil.Checked = False Then
                panelGenelIskonto.Visible = True
            Else
                panelGenelIskonto.Visible = False
            End If

            If kisit_DigerIskontoKullan = 0 Then
                panelGenelIskonto.Visible = False
                lblSatirIndirimi.Visible = False
                lblIskontoDetay.Visible = False
                lblToplamIndirim.Visible = False
                lblTopInd.Visible = False
            End If
            RefreshItemList(False)
            Exit Sub

        Catch ex As Exception
            MsgBox("Hata:(chkKDVDahil_CheckStateChanged) " & Err.Number & " " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Rate editors open frmInputPanel prefilled with the current rate. Non-numeric text such as an
    ''' empty box starts at 0. The new value is written back only on OK, and no recalculation is
    ''' called here directly.
    ''' </summary>
    Private Sub cmdIndirimOran1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIndirimOran1.Click
        Dim frmINPUT As New frmInputPanel
        With frmINPUT
            .Text = "İNDİRİM 1 %"
            If IsNumeric(txtIndirimOran1.Text) Then
                .Value = CDbl(txtIndirimOran1.Text)
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimOran1.Text = .Value
            End If
            .Dispose()
        End With
        frmINPUT = Nothing
    End Sub

    Private Sub cmdIndirimOran2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIndirimOran2.Click
        Dim frmINPUT As New frmInputPanel
        With frmINPUT
            .Text = "İNDİRİM 2 %"
            If IsNumeric(txtIndirimOran2.Text) Then
                .Value = CDbl(txtIndirimOran2.Text)
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimOran2.Text = .Value
            End If
            .Dispose()
        End With
        frmINPUT = Nothing
    End Sub

    Private Sub cmdIndirimOran3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIndirimOran3.Click
        Dim frmINPUT As New frmInputPanel
        With frmINPUT
            .Text = "İNDİRİM 3 %"
            If IsNumeric(txtIndirimOran3.Text) Then
                .Value = CDbl(txtIndirimOran3.Text)
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimOran3.Text = .Value
            End If
            .Dispose()
        End With
        frmINPUT = Nothing
    End Sub

    ''' <summary>
    ''' Amount editors work the same way, but on OK they also zero the matching rate, so a slip
    ''' discount is held either as an amount or as a rate.
    ''' </summary>
    Private Sub cmdIndirimTutar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIndirimTutar1.Click
        Dim frmINPUT As New frmInputPanel
        With frmINPUT
            .Text = "İNDİRİM TUTAR 1"
            If IsNumeric(txtIndirimTutar1.Text) Then
                .Value = CDbl(txtIndirimTutar1.Text)
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                ' bNoAction is raised only around the two text writes and lowered again before
                ' CalcToplamlar, so totals are recalculated once both values are in place.
                bNoAction = True
                txtIndirimTutar1.Text = .Value
                txtIndirimOran1.Text = 0
                bNoAction = False
                CalcToplamlar()
            End If
            .Dispose()
        End With
        frmINPUT = Nothing
    End Sub

    ''' <summary>
    ''' Second discount amount; same flow as the first, acting on txtIndirimTutar2 and
    ''' txtIndirimOran2.
    ''' </summary>
    Private Sub cmdIndirimTutar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIndirimTutar2.Click
        Dim frmINPUT As New frmInputPanel
        With frmINPUT
            .Text = "İNDİRİM TUTAR 2"
            If IsNumeric(txtIndirimTutar2.Text) Then
                .Value = CDbl(txtIndirimTutar2.Text)
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                bNoAction = True
                txtIndirimTutar2.Text = .Value
                txtIndirimOran2.Text = 0
                bNoAction = False
                CalcToplamlar()
            End If
            .Dispose()
        End With
        frmINPUT = Nothing
    End Sub

    ''' <summary>
    ''' Third discount amount; same flow as the first, acting on txtIndirimTutar3 and
    ''' txtIndirimOran3.
    ''' </summary>
    Private Sub cmdIndirimTutar3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIndirimTutar3.Click
        Dim frmINPUT As New frmInputPanel
        With frmINPUT
            .Text = "İNDİRİM TUTAR 3"
            If IsNumeric(txtIndirimTutar3.Text) Then
                .Value = CDbl(txtIndirimTutar3.Text)
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                bNoAction = True
                txtIndirimTutar3.Text = .Value
                txtIndirimOran3.Text = 0
                bNoAction = False
                CalcToplamlar()
            End If
            .Dispose()
        End With
        frmINPUT = Nothing
    End Sub


#End Region


End Class
