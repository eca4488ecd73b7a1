' Opens the document form for a new or an existing stock slip, invoice, waybill or order, chosen
' by ModulNo. FormNew and the four FormEdit methods follow the same sequence: lock the date if
' configured, pick staff when required, fill defaults with LoadForm, load the module's document
' type or the record by REFNO, resolve the main price type with LoadMainFiyTip, then show the form
' modally. A step that returns False sends the caller to a generic "could not load" message, and
' the form is not shown. Global glb_ settings drive most choices, and fields such as MAINFIYTIP,
' cSATPLSKART and bSipSevk are set on the form here.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports OpenNETCF.Desktop.Communication
Imports OpenNETCF.Net
Imports System.IO.StringWriter
Imports System.Convert
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Prepares a blank document for the current ModulNo and shows it modally. LoadForm runs before
    ''' staff selection here, which is the reverse of the FormEdit methods. A step returning False
    ''' jumps to hata, and a runtime error jumps to hata2. The Exit Sub after each message keeps the
    ''' two handlers from running into each other.
    ''' </summary>
    Public Sub FormNew()

        On Error GoTo hata2
        EditTarih()
        If LoadForm() = False Then GoTo hata
        If glb_bPersonelSecimiZorunlu = 1 Then
            If PersonelSelect() = False Then
                GoTo hata
            End If
        End If
        ''***Siparis***
        If ModulNo = ModuleNumber.Siparisler Then
            ' Custom-code combos for orders are filled with group 17 and slots 1 to 3. The other
            ' modules below use their own group and slot numbers.
            cboFISOZELKOD1 = LoadComboOZELKOD(cboFISOZELKOD1, 17, 1)
            cboFISOZELKOD2 = LoadComboOZELKOD(cboFISOZELKOD2, 17, 2)
            cboFISOZELKOD3 = LoadComboOZELKOD(cboFISOZELKOD3, 17, 3)
            TabPage4.Visible = True
            ' Loads cSIPGENFISTIP for FTNO. The SIPGENFTACKAPA checks below read it, so this call
            ' must come first.
            If LoadSIPFISTIPI(ModulNo, FTNO) = False Then
                GoTo hata
            End If
            ' SIPGENFTACKAPA picks which set of default document numbers is shown: 1 uses the Acma
            ' settings and 2 the Kapama settings. Any other value leaves the boxes as they were.
            If cSIPGENFISTIP.SIPGENFTACKAPA = 1 Then
                txtEVRAKNO1.Text = glb_sEvrakNoSiparisAcma1
                txtEVRAKNO2.Text = glb_sEvrakNoSiparis2
                txtEVRAKNO3.Text = glb_sEvrakNoSiparis3
            Else
                If cSIPGENFISTIP.SIPGENFTACKAPA = 2 Then
                    txtEVRAKNO1.Text = glb_sEvrakNoSiparisKapama1
                    txtEVRAKNO2.Text = glb_sEvrakNoSiparisKapama2
                    txtEVRAKNO3.Text = glb_sEvrakNoSiparisKapama3
                End If
            End If
            ' With type 2 the user can pull lines from existing orders or invoices, so both pick
            ' buttons appear, bSipSevk is raised and the grid is set up. Otherwise the order flag
            ' checkboxes get their configured defaults, but only when glb_bSipBilgiSonAyr is 1.
            ' These checks only tick boxes, so a box already ticked by LoadForm stays ticked.
            If cSIPGENFISTIP.SIPGENFTACKAPA = 2 Then
                btnSiparisSec.Visible = True
                btnFaturaSec.Visible = True
                bSipSevk = True
                Initialize_DataGrid()
            Else
                If glb_bSipBilgiSonAyr = 1 Then
                    If glb_bKesinSiparis = 1 Then
                        chkSIPFISKESINFLAG.Checked = True
                    End If
                    If glb_bTslimattaKrsila = 1 Then
                        chkSIPFISKARSILAFLAG.Checked = True
                    End If
                    If glb_bRezerveAyirma = 1 Then
                        chkSIPFISREZERVFLAG.Checked = True
                    End If
                End If
            End If

        Else
            TabPage4.Visible = False
        End If
        ''***Stok***
        If ModulNo = ModuleNumber.StokFisleri Then
            ' Stock slips use custom-code group 1 with slots 6, 7 and 8 rather than 1 to 3.
            cboFISOZELKOD1 = LoadComboOZELKOD(cboFISOZELKOD1, 1, 6)
            cboFISOZELKOD2 = LoadComboOZELKOD(cboFISOZELKOD2, 1, 7)
            cboFISOZELKOD3 = LoadComboOZELKOD(cboFISOZELKOD3, 1, 8)
            txtEVRAKNO1.Text = glb_sEvrakNoStokFis1
            txtEVRAKNO2.Text = glb_sEvrakNoStokFis2
            txtEVRAKNO3.Text = glb_sEvrakNoStokFis3
            If LoadSTKFISTIPI(ModulNo, FTNO) = False Then
                GoTo hata
            End If
            ' Stock slips have no order tab, VAT-included box or general discount panel, but they
            ' do show the counter-depot picker. FormEdit_StokFisi applies the same layout.
            TabPage4.Visible = False
            chkKDVDahil.Visible = False
            panelGenelIskonto.Visible = False
            lblKarsiDepo.Visible = True
            cboKarsiDepo.Visible = True
        End If
        ''***FAtura***
        If ModulNo = ModuleNumber.Faturalar Then
            cboFISOZELKOD1 = LoadComboOZELKOD(cboFISOZELKOD1, 3, 1)
            cboFISOZELKOD2 = LoadComboOZELKOD(cboFISOZELKOD2, 3, 2)
            cboFISOZELKOD3 = LoadComboOZELKOD(cboFISOZELKOD3, 3, 3)
            ' Loads the default cash account by glb_KasaKod from the local database before showing
            ' its code and name.
            cKASAKART.KASKOD = glb_KasaKod
            cKASAKART.Select_Local()
            txtKASKOD.Text = cKASAKART.KASKOD
            txtKASADI.Text = cKASAKART.KASADI
            txtEVRAKNO1.Text = glb_sEvrakNoFatura1
            txtEVRAKNO2.Text = glb_sEvrakNoFatura2
            txtEVRAKNO3.Text = glb_sEvrakNoFatura3
            If LoadFATFISTIPI(ModulNo, FTNO) = False Then
                GoTo hata
            End If
        End If
        ''***Irsaliye***
        If ModulNo = ModuleNumber.Irsaliyeler Then
            cboFISOZELKOD1 = LoadComboOZELKOD(cboFISOZELKOD1, 6, 1)
            cboFISOZELKOD2 = LoadComboOZELKOD(cboFISOZELKOD2, 6, 2)
            cboFISOZELKOD3 = LoadComboOZELKOD(cboFISOZELKOD3, 6, 3)
            txtEVRAKNO1.Text = glb_sEvrakNoIrsalye1
            txtEVRAKNO2.Text = glb_sEvrakNoIrsalye2
            txtEVRAKNO3.Text = glb_sEvrakNoIrsalye3
            If LoadIRSFISTIPI(ModulNo, FTNO) = False Then
                GoTo hata
            End If
        End If

        ' Only the three trade-document modules ask for a current account. CariSelect(False) is
        ' called for them before the tax question.
        If ModulNo = ModuleNumber.Faturalar Or ModulNo = ModuleNumber.Irsaliyeler Or ModulNo = ModuleNumber.Siparisler Then
            CariSelect(False)
            ' Style 4 is Yes/No. Yes stores 0 and No stores 1 in a global flag, so the answer
            ' carries over to later documents until the question is asked again. The same block
            ' appears in the three non-stock FormEdit methods.
            If glb_bVergiUygulamaDurumuSorulsun = 1 Then
                If MsgBox("Fişe vergi uygulansın mı?", 4) = MsgBoxResult.Yes Then
                    glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 0
                Else
                    glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 1
                End If
            End If
        End If

        ' Runs after the module's type load and after the account and tax prompts, so for outgoing
        ' invoices the price-type picker is the last prompt before the form opens.
        If LoadMainFiyTip(ModulNo) = False Then GoTo hata
        ' The parcel counter restarts at 1 for each new document. The FormEdit methods leave it as
        ' it was.
        glb_nKoliNo = 1
        lblKoliNo.Text = glb_nKoliNo
        ' The remove checkbox appears for stock slips, waybills and invoices when grouped unit
        ' barcodes are enabled. Orders never show it.
        Select Case ModulNo
            Case ModuleNumber.StokFisleri
                If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then
                    chkCikar.Visible = True
                End If
            Case ModuleNumber.Irsaliyeler
                If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then
                    chkCikar.Visible = True
                End If

            Case ModuleNumber.Faturalar
                If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then
                    chkCikar.Visible = True
                End If
        End Select

        ' Blocks until the form closes. The method then exits without checking a result.
        Me.ShowDialog()
        Exit Sub
hata:
        MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
        Exit Sub

hata2:
        MsgBox("HATA(FormNew): " & Err.Number & " " & Err.Description)

    End Sub


    ''' <summary>
    ''' Sets MAINFIYTIP from the price-type column of the stock document type that the current FTNO
    ''' maps to, reached through a join chain per module. FTNO is concatenated unquoted into the
    ''' SQL, so it must be numeric. For a module not handled here, MAINFIYTIP keeps its old value
    ''' and True is still returned. Any error shows a message, disposes the command and returns
    ''' False.
    ''' </summary>
    Private Function LoadMainFiyTip(ByVal ModulNo As ModuleNumber) As Boolean
        Dim KOMUT As New SqlCeCommand
        On Error GoTo hata
        KOMUT.Connection = dbConnCE
        If ModulNo = ModuleNumber.StokFisleri Then
            KOMUT.CommandText = " SELECT tbSTKFISTIP.STKFTFIYTIP " _
                                & " FROM         tbSTKFISTIP " _
                                & " WHERE     (tbSTKFISTIP.STKFTNO = " & FTNO & ")"
            ' Only the stock path trims the value and falls back to glb_VarsayilanFiyatTipi when
            ' the column is null or blank. The other paths keep an empty string as it is.
            MAINFIYTIP = Trim(IfDBNull(KOMUT.ExecuteScalar, ""))
            If MAINFIYTIP = "" Then
                MAINFIYTIP = glb_VarsayilanFiyatTipi
            End If
            KOMUT.Dispose()
        Else
            If ModulNo = ModuleNumber.Faturalar Then
                ' For invoices the price type comes from tbSTKFISTIP.STKFTFIYTIP. The other
                ' modules read the same column through their own join chain.
                KOMUT.CommandText = " SELECT tbSTKFISTIP.STKFTFIYTIP " _
                                    & " FROM         tbFATFISTIP INNER JOIN " _
                                    & "                     tbSTKFISTIP ON tbFATFISTIP.FATFTSTKFTNO = tbSTKFISTIP.STKFTNO INNER JOIN " _
                                    & "                     tbSTKGENFISTIP ON tbSTKFISTIP.STKFTNO = tbSTKGENFISTIP.STKGENFTNO " _
                                    & " WHERE tbFATFISTIP.FATFTNO = " & FTNO & ""
                MAINFIYTIP = IfDBNull(KOMUT.ExecuteScalar, "")
                KOMUT.Dispose()
                ' For outgoing invoices, when the setting is on, the user may override the stored
                ' price type. On OK the picker's STKFTFIYNO replaces it, and on cancel the queried
                ' value stays.
                If glb_bFaturadaFiyatTipiFisAcilisindaSecilsin = 1 And GCFLAG = typGirisCikisFlag.Cikis Then
                    Dim Fiyatsorgulayalim As New frmFiyatTipSelect
                    Fiyatsorgulayalim.FormSelect()
                    If Fiyatsorgulayalim.Result = MsgBoxResult.Ok Then
                        MAINFIYTIP = Fiyatsorgulayalim.cSTKFIYTIP.STKFTFIYNO
                    End If
                    Fiyatsorgulayalim.Dispose()
                End If
            Else
                If ModulNo = ModuleNumber.Irsaliyeler Then
                    ' A waybill type points to an invoice type through IRSFTFATFTNO, and that
                    ' invoice type points to the stock type that holds the price type.
                    KOMUT.CommandText = " SELECT     tbSTKFISTIP.STKFTFIYTIP " _
                                        & " FROM         tbIRSFISTIP INNER JOIN " _
                                        & "                       tbFATFISTIP ON tbIRSFISTIP.IRSFTFATFTNO = tbFATFISTIP.FATFTNO INNER JOIN " _
                                        & "                       tbSTKFISTIP ON tbFATFISTIP.FATFTSTKFTNO = tbSTKFISTIP.STKFTNO " _
                                        & " WHERE     tbIRSFISTIP.IRSFTNO = " & FTNO & ""
                    MAINFIYTIP = IfDBNull(KOMUT.ExecuteScalar, "")
                    KOMUT.Dispose()
                Else
                    If ModulNo = ModuleNumber.Siparisler Then
                        ' Orders follow the same two-step link as waybills, but through
                        ' SIPFTFATFTNO.
                        KOMUT.CommandText = " SELECT tbSTKFISTIP.STKFTFIYTIP " _
                                            & " FROM         tbSIPFISTIP INNER JOIN " _
                                            & "                     tbFATFISTIP ON tbSIPFISTIP.SIPFTFATFTNO = tbFATFISTIP.FATFTNO INNER JOIN " _
                                            & "                     tbSTKFISTIP ON tbFATFISTIP.FATFTSTKFTNO = tbSTKFISTIP.STKFTNO " _
                                            & " WHERE     (tbSIPFISTIP.SIPFTNO = " & FTNO & ")"
                        MAINFIYTIP = IfDBNull(KOMUT.ExecuteScalar, "")
                        KOMUT.Dispose()

                    Else
                        'HATA 
                    End If
                End If
            End If
        End If
        Return True
hata:
        MsgBox("HATA:(LoadMainFiyTip) " & Err.Number & " " & Err.Description)
        KOMUT.Dispose()
        Return False
    End Function

    ''' <summary>
    ''' Tarih değiştirmesin
    ''' </summary>
    ''' <remarks></remarks>
    Private Function EditTarih()
        ' Only disables the date picker when glb_bEditFisTarih is 1. It never re-enables it and
        ' returns no value.
        If glb_bEditFisTarih = 1 Then
            dtTarih.Enabled = False
        End If
    End Function

    ''' <summary>
    ''' Lets the user pick a staff record into cSATPLSKART and shows its code and title in
    ''' lblPersonel. Returns True on OK, and False when the picker is not confirmed or an error
    ''' occurs. When selection is not mandatory it just sets the code from glb_SATPLSKART and
    ''' returns True, though every caller here calls it only when selection is mandatory.
    ''' </summary>
    Private Function PersonelSelect()
        Dim Result As MsgBoxResult
        On Error GoTo hata
        PersonelSelect = False
        If glb_bPersonelSecimiZorunlu = 1 Then
            Dim SATPLSSelect As New PrilaLio.frmPersonelSelect

            With SATPLSSelect
                .FormSelect()
                If .Result = MsgBoxResult.Ok Then
                    cSATPLSKART = .cSATPLSKART

                    lblPersonel.Text = cSATPLSKART.SATPLSKOD & " " & cSATPLSKART.SATPLSUNVAN
                    PersonelSelect = True

                End If
            End With
            ' The picker is disposed after its staff record has been copied out.
            SATPLSSelect.Dispose()
            SATPLSSelect = Nothing
        Else
            cSATPLSKART.SATPLSKOD = glb_SATPLSKART
            Return True
        End If
        Exit Function
hata:
        MsgBox("HATA(PersonelSelect): " & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Opens an existing stock slip by REFNO. LoadForm's defaults, such as today's date and the
    ''' default depots, are written before LoadStokFisi, so any field the loader sets replaces them.
    ''' </summary>
    Public Sub FormEdit_StokFisi(ByVal REFNO As Long)

        On Error GoTo hata2
        EditTarih()
        If glb_bPersonelSecimiZorunlu = 1 Then
            If PersonelSelect() = False Then
                GoTo hata
            End If
        End If
        If LoadForm() = False Then GoTo hata
        If LoadStokFisi(REFNO) = False Then GoTo hata
        If LoadMainFiyTip(ModulNo) = False Then GoTo hata
        TabPage4.Visible = False
        chkKDVDahil.Visible = False
        panelGenelIskonto.Visible = False
        lblKarsiDepo.Visible = True
        cboKarsiDepo.Visible = True
        Me.ShowDialog()

        Exit Sub
hata:
        MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
        Exit Sub

hata2:
        MsgBox("HATA:(FormEdit_StokFisi) " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Opens an existing invoice by REFNO in the same order as FormEdit_StokFisi, then asks the tax
    ''' question and hides the order tab. The ModulNo check reads the form's current module, so the
    ''' caller must already have set it.
    ''' </summary>
    Public Sub FormEdit_Fatura(ByVal REFNO As Long)

        On Error GoTo hata2
        EditTarih()
        If glb_bPersonelSecimiZorunlu = 1 Then
            If PersonelSelect() = False Then
                GoTo hata
            End If
        End If
        If LoadForm() = False Then GoTo hata
        If LoadFatura(REFNO) = False Then GoTo hata
        If LoadMainFiyTip(ModulNo) = False Then GoTo hata
        If ModulNo = ModuleNumber.Faturalar Or ModulNo = ModuleNumber.Irsaliyeler Or ModulNo = ModuleNumber.Siparisler Then
            If glb_bVergiUygulamaDurumuSorulsun = 1 Then
                If MsgBox("Fişe vergi uygulansın mı?", 4) = MsgBoxResult.Yes Then
                    glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 0
                Else
                    glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 1
                End If
            End If
        End If


        TabPage4.Visible = False
        Me.ShowDialog()

        Exit Sub
hata:
        MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
        Exit Sub

hata2:
        MsgBox("HATA:(FormEdit_Fatura) " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Same sequence as FormEdit_Fatura, loading the waybill with LoadIrsaliye.
    ''' </summary>
    Public Sub FormEdit_Irsaliye(ByVal REFNO As Long)

        On Error GoTo hata2
        EditTarih()
        If glb_bPersonelSecimiZorunlu = 1 Then
            If PersonelSelect() = False Then
                GoTo hata
            End If
        End If
        If LoadForm() = False Then GoTo hata
        If LoadIrsaliye(REFNO) = False Then GoTo hata
        If LoadMainFiyTip(ModulNo) = False Then GoTo hata
        If ModulNo = ModuleNumber.Faturalar Or ModulNo = ModuleNumber.Irsaliyeler Or ModulNo = ModuleNumber.Siparisler Then
            If glb_bVergiUygulamaDurumuSorulsun = 1 Then
                If MsgBox("Fişe vergi uygulansın mı?", 4) = MsgBoxResult.Yes Then
                    glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 0
                Else
                    glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 1
                End If
            End If
        End If

        TabPage4.Visible = False
        Me.ShowDialog()

        Exit Sub
hata:
        MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
        Exit Sub

hata2:
        MsgBox("HATA:(FormEdit_Irsaliye) " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Same sequence for an order, except that the order tab is shown.
    ''' </summary>
    Public Sub FormEdit_Siparis(ByVal REFNO As Long)

        On Error GoTo hata2
        EditTarih()
        If glb_bPersonelSecimiZorunlu = 1 Then
            If PersonelSelect() = False Then
                GoTo hata
            End If
        End If
        If LoadForm() = False Then GoTo hata
        If LoadSiparis(REFNO) = False Then GoTo hata
        If LoadMainFiyTip(ModulNo) = False Then GoTo hata
        If ModulNo = ModuleNumber.Faturalar Or ModulNo = ModuleNumber.Irsaliyeler Or ModulNo = ModuleNumber.Siparisler Then
            If glb_bVergiUygulamaDurumuSorulsun = 1 Then
                If MsgBox("Fişe vergi uygulansın mı?", 4) = MsgBoxResult.Yes Then
                    glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 0
                Else
                    glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 1
                End If
            End If
        End If
        TabPage4.Visible = True
        Me.ShowDialog()
        Exit Sub
hata:
        MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
        Exit Sub

hata2:
        MsgBox("HATA:(FormEdit_Siparis) " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Fills the depot lists and sets per-document defaults from globals. Returns False without a
    ''' message when LoadComboDepolar fails, and False after a message on a runtime error.
    ''' </summary>
    Private Function LoadForm() As Boolean
        On Error GoTo hata
        Dim Result As Boolean = False
        If LoadComboDepolar() = False Then Return Result
        cboDepo.Text = glb_DepoKod
        cboKarsiDepo.Text = glb_KarsiDepoKod
        txtKDVORAN.Text = glb_nKdvOran
        dtTarih.Value = Today()
        dtVadeTarihi.Value = Today()
        ' A description setting of SAAT fills the box with the current time and locks it. The
        ' minute is not padded, so 9:05 gives "9:5". SABIT_DEGER fills in a fixed text instead.
        ' Each setting holds one value, so at most one of the two applies to a box.
        If glb_sFisGenelAciklama1 = "SAAT" Then
            txtACIKLAMA1.Text = System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute
            txtACIKLAMA1.Enabled = False
        End If
        If glb_sFisGenelAciklama2 = "SAAT" Then
            txtACIKLAMA2.Text = System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute
            txtACIKLAMA2.Enabled = False
        End If
        If glb_sFisGenelAciklama3 = "SAAT" Then
            txtACIKLAMA3.Text = System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute
            txtACIKLAMA3.Enabled = False
        End If
        If glb_sFisGenelAciklama1 = "SABIT_DEGER" Then
            txtACIKLAMA1.Text = glb_sFisGenelAciklama1SabitDeger
            txtACIKLAMA1.Enabled = False
        End If
        If glb_sFisGenelAciklama2 = "SABIT_DEGER" Then
            txtACIKLAMA2.Text = glb_sFisGenelAciklama2SabitDeger
            txtACIKLAMA2.Enabled = False
        End If
        If glb_sFisGenelAciklama3 = "SABIT_DEGER" Then
            txtACIKLAMA3.Text = glb_sFisGenelAciklama3SabitDeger
            txtACIKLAMA3.Enabled = False
        End If
        ' Each order flag box is pre-ticked only when remembering the last state is enabled and
        ' that last state was 1. Nothing here unticks a box.
        If glb_bSIPFISREZERVFLAG_SONDURUMGETIR = 1 Then
            If glb_bSIPFISREZERVFLAG = 1 Then
                chkSIPFISREZERVFLAG.Checked = True
            End If
        End If
        If glb_bSIPFISKARSILAFLAG_SONDURUMGETIR = 1 Then
            If glb_bSIPFISKARSILAFLAG = 1 Then
                chkSIPFISKARSILAFLAG.Checked = True
            End If
        End If
        If glb_bSIPFISKESINFLAG_SONDURUMGETIR = 1 Then
            If glb_bSIPFISKESINFLAG = 1 Then
                chkSIPFISKESINFLAG.Checked = True
            End If
        End If

        Return True
hata:
        MsgBox("HATA:(LoadForm) " & Err.Number & " " & Err.Description)
        Return Result

    End Function

End Class
