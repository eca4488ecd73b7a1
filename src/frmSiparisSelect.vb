' Shows a modal list of open orders taken either from the remote SQL Server database or from the
' local SQL Server CE store, and loads the chosen order into public fields for the caller. The
' caller sets FTNO and SIPGENFTTIP, calls FormSelect, and reads Result, cSIPFIS, clSIPHAR and
' clSIPFISTOPLAM once the dialog has closed. FormSelect builds the grid style and picks online or
' offline listing from global flags. The search button reruns that same listing. The listing
' methods and btnSec_Click all use the grid's bound DataTable: LR and MID from the selected row
' drive the header, line and totals loads.
Imports prbbutton2
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports Microsoft.WindowsCE.Forms
Imports Bluebird
Imports DataGridCustomColumns
Imports System.XML

Partial Public Class frmSiparisSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stays Cancel unless btnSec_Click reaches its end. Any early exit, or closing the window any
    ''' other way, leaves the caller seeing Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' A value of 1 restricts both listings to SIPFISGCFLAG = 1. Any other value, including the
    ''' default 0, restricts them to SIPFISGCFLAG = 2.
    ''' </summary>
    Public SIPGENFTTIP As Long
    ''' <summary>
    ''' GETSIPFISTIPI writes SIPFTNO into this object and returns it, so the value from an earlier
    ''' lookup stays here between calls.
    ''' </summary>
    Public cSIPFISTIP As New clsSIPFISTIP(True)
    ''' <summary>
    ''' Used only by the online listing, which matches it against the closing slip types and then
    ''' filters on the corresponding opening slip type.
    ''' </summary>
    Public FTNO As SiparisFTNO
    ''' <summary>
    ''' Set by FormSelect. An empty value means the listing is not filtered by this code.
    ''' </summary>
    Private sCariKod As String = ""
    ''' <summary>
    ''' Has no initializer, but VB string comparison treats Nothing as "", so the `&lt;&gt; ""`
    ''' checks still skip the filter when it was never set.
    ''' </summary>
    Private sDepo As String
    ''' <summary>
    ''' These three outputs are replaced with fresh instances on every selection attempt in
    ''' btnSec_Click, so results from an earlier pick never mix with the new one.
    ''' </summary>
    Public cSIPFIS As New clsSIPFIS(True)
    Public clSIPHAR As New ArrayList
    Public clSIPFISTOPLAM As New ArrayList

    ''' <summary>
    ''' Created in Initialize_DataGrid and bound to grList by whichever refresh runs. Each refresh
    ''' clears and refills it.
    ''' </summary>
    Private dt As DataTable

    ''' <summary>
    ''' Defines the grid's table style. LR and MID have width 0, so they are hidden but still
    ''' present in each row for btnSec_Click to read.
    ''' </summary>
    Private Sub Initialize_DataGrid()
        On Error GoTo HATA

        ' The table name SIPARISLER is passed as the style's mapping name at the end, which is
        ' what makes this style apply when dt is bound to the grid.
        dt = New DataTable("SIPARISLER")

        Dim oColumn As clsDataGridColumns
        Dim oColumnsFormat As New ArrayList

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "LR"
            .HeaderText = "LR"
            .Type = eType._INTEGER
            .Width = 0
        End With
        oColumnsFormat.Add(oColumn)


        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISEVRAKNO1"
            .HeaderText = "EVRAK NO1"
            .Type = eType._STRING
            .Width = 80
        End With
        oColumnsFormat.Add(oColumn)

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISTAR"
            .HeaderText = "TARİH"
            .Type = eType._DATETIME
            .Width = 60
        End With
        oColumnsFormat.Add(oColumn)

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISANADEPO"
            .HeaderText = "DEPO"
            .Type = eType._STRING
            .Width = 60
        End With
        oColumnsFormat.Add(oColumn)

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISCARKOD"
            .HeaderText = "CARİ KOD"
            .Type = eType._STRING
            .Width = 100
        End With
        oColumnsFormat.Add(oColumn)

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISCARUNVAN"
            .HeaderText = "CARİ ÜNVAN"
            .Type = eType._STRING
            .Width = 200
        End With
        oColumnsFormat.Add(oColumn)

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISGENTOPLAM"
            .HeaderText = "TOPLAM"
            .Type = eType._DECIMAL
            .Width = 100
        End With
        oColumnsFormat.Add(oColumn)

        ' Online rows carry a constant 0 here; local rows carry tbSIPFIS.MID, which btnSec_Click
        ' passes to Select_Local.
        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "MID"
            .HeaderText = "MID"
            .Type = eType._INTEGER
            .Width = 0
        End With
        oColumnsFormat.Add(oColumn)

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISACIKLAMA1"
            .HeaderText = "AÇIKLAMA 1"
            .Type = eType._STRING
            .Width = 100
        End With
        oColumnsFormat.Add(oColumn)

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISACIKLAMA2"
            .HeaderText = "AÇIKLAMA 2"
            .Type = eType._STRING
            .Width = 100
        End With
        oColumnsFormat.Add(oColumn)

        oColumn = New clsDataGridColumns
        With oColumn
            .MappingName = "SIPFISACIKLAMA3"
            .HeaderText = "AÇIKLAMA 3"
            .Type = eType._STRING
            .Width = 100
        End With
        oColumnsFormat.Add(oColumn)

        ' The column list is turned into a DataGrid table style keyed by the table name and added
        ' to grList.
        grList.TableStyles.Add(modUtility.DataGridColumnsFormat(dt.TableName, oColumnsFormat))
        Exit Sub
HATA:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Entry point. It stores the filters, fills the list in the mode chosen by the global flags,
    ''' then blocks in ShowDialog until the user picks or cancels.
    ''' </summary>
    Public Sub FormSelect(Optional ByVal sCariKod_ As String = "", Optional ByVal sDepo_ As String = "")
        On Error GoTo HATA

        sCariKod = sCariKod_
        sDepo = sDepo_

        Initialize_DataGrid()

        ' Either flag set to 1 selects online listing, the same test btnBul_Click uses.
        If bOnlineSiparisSevk = 1 Or glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = 1 Then

            Text = "Sipariş seç - Çevrim içi"

            ' Counts local orders from source 17 still marked bTransfer=0. If there are any,
            ' selection is refused before the dialog ever appears, so Result stays Cancel.
            Dim cmd As New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "SELECT COUNT(MID) as TK FROM tbSIPFIS  WHERE bTransfer=0 AND SIPFISKAYNAK=17"

            Dim nEvrakCount As Long = CInt(cmd.ExecuteScalar)
            cmd.Dispose()
            If nEvrakCount > 0 Then
                MsgBox("Siparişseçebilmeniz için önce gönderilmemiş siparişleri göndermeniz gerekmektedir!", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' A failed refresh reports its own error and returns normally, so the dialog is still
            ' shown, possibly with an empty or stale list.
            RefreshList_Online()

        Else

            Text = "Sipariş seç - Çevrim dışı"

            RefreshList_Local()

        End If

        ' Modal: control returns here only after Close is called by one of the buttons or the user
        ' closes the window.
        ShowDialog()
        Exit Sub
HATA:
        MsgBox("HATA (FormSelect): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Reads the slip-type row for the given module and type number, joined to its general slip
    ''' type. Only SIPFTNO is kept. If no row matches, it returns whatever cSIPFISTIP.SIPFTNO
    ''' already held; on error it returns 0.
    ''' </summary>
    Private Function GETSIPFISTIPI(ByVal ModulNo As ModuleNumber, ByVal FTNO As SiparisFTNO) As Long
        On Error GoTo HATA
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim varHID As Long = 0
        cmd = New SqlServerCe.SqlCeCommand
        Dim reader As SqlCeDataReader

        With cmd
            .Connection = dbConnCE
            ' The module and type numbers are concatenated straight into the SQL text, not passed
            ' as parameters.
            .CommandText = "SELECT     tbSIPFISTIP.SIPFTMODUL, tbSIPFISTIP.SIPFTNO, tbSIPFISTIP.SIPFTKOD, tbSIPFISTIP.SIPFTACIKLAMA, " & _
                            "tbSIPFISTIP.SIPFTONAY, tbSIPFISTIP.SIPFTEVRAKNO,  " & _
                            "                     tbSIPFISTIP.SIPFTIRSFTNO, tbSIPFISTIP.SIPFTFATFTNO, tbSIPFISTIP.SIPFTKDVDAHIL, " & _
                            "tbSIPFISTIP.SIPFTOTVFLAG, tbSIPFISTIP.SIPFTKDVOTVBLOKAJ,  " & _
                            "                     tbSIPFISTIP.SIPFTREZERVAYIR, tbSIPFISTIP.SIPFTTESLIMKARSILA, tbSIPFISTIP.SIPFTKESINSIP, " & _
                            "  " & _
                            "                     tbSIPGENFISTIP.SIPGENFTNO, tbSIPGENFISTIP.SIPGENFTKOD, " & _
                            " " & _
                            "                     tbSIPGENFISTIP.SIPGENFTACIKLAMA, tbSIPGENFISTIP.SIPGENFTKAYONC,  " & _
                            "                     tbSIPGENFISTIP.SIPGENFTTIP, tbSIPGENFISTIP.SIPGENFTACKAPA, tbSIPFISTIP.SIPFTMAXSATIR" & _
                            " FROM         tbSIPFISTIP INNER JOIN " & _
                            "                      tbSIPGENFISTIP ON tbSIPFISTIP.SIPFTNO = tbSIPGENFISTIP.SIPGENFTNO" & _
                            " WHERE     (tbSIPFISTIP.SIPFTMODUL = " & ModulNo & ") AND tbSIPFISTIP.SIPFTNO = " & FTNO
            reader = .ExecuteReader
        End With

        ' Only the first matching row is read; any further rows are ignored.
        If reader.Read Then
            With cSIPFISTIP
                .SIPFTNO = reader("SIPFTNO")
            End With
        End If

        reader.Close()

        reader.Dispose()
        cmd.Dispose()

        ' Returning here keeps the success path from falling through into the HATA handler below.
        Return cSIPFISTIP.SIPFTNO
HATA:

        ' reader is still Nothing if the failure happened before ExecuteReader, hence the check.
        If Not reader Is Nothing Then reader.Close()

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return varHID
    End Function

    ''' <summary>
    ''' Fills dt from the remote SIPFIS table with the same filters as the local listing, plus a
    ''' slip-type filter derived from FTNO. The remote connection is opened and closed around the
    ''' query.
    ''' </summary>
    Private Sub RefreshList_Online()
        Dim nSiparisFTNO As Long

        On Error GoTo HATA
        Dim bDBStarted As Boolean

        Dim cmd As SqlClient.SqlDataAdapter
        Dim sWhere As String

        If SIPGENFTTIP = 1 Then
            sWhere = "  AND (SIPFISGCFLAG = 1) "
        Else
            sWhere = "  AND (SIPFISGCFLAG = 2) "
        End If

        ' Maps a closing slip type to its opening type. For example, FTNO = AlisSiparisKapamaFisi
        ' looks up AlisSiparisAcmaFisi. If FTNO matches none of these, nSiparisFTNO stays 0 and
        ' the filter below becomes SIPFISTIPI = 0.
        If SiparisFTNO.AlisSiparisKapamaFisi = FTNO Then
            nSiparisFTNO = GETSIPFISTIPI(ModuleNumber.Siparisler, SiparisFTNO.AlisSiparisAcmaFisi)
        ElseIf SiparisFTNO.KonsinyeAlisSiparisKapamaFisi = FTNO Then
            nSiparisFTNO = GETSIPFISTIPI(ModuleNumber.Siparisler, SiparisFTNO.KonsinyeAlisSiparisAcmaFisi)
        ElseIf SiparisFTNO.KonsinyeSatisSiparisKapamaFisi = FTNO Then
            nSiparisFTNO = GETSIPFISTIPI(ModuleNumber.Siparisler, SiparisFTNO.KonsinyeSatisSiparisAcmaFisi)
        ElseIf SiparisFTNO.UretimdenCikisSiparisKapamaFisi = FTNO Then
            nSiparisFTNO = GETSIPFISTIPI(ModuleNumber.Siparisler, SiparisFTNO.UretimdenCikisSiparisAcmaFisi)
        ElseIf SiparisFTNO.UretimeGirisSiparisKapamaFisi = FTNO Then
            nSiparisFTNO = GETSIPFISTIPI(ModuleNumber.Siparisler, SiparisFTNO.UretimeGirisSiparisAcmaFisi)
        ElseIf SiparisFTNO.UretimeGirisSiparisKapamaFisi = FTNO Then
            nSiparisFTNO = GETSIPFISTIPI(ModuleNumber.Siparisler, SiparisFTNO.UretimeGirisSiparisAcmaFisi)
        ElseIf SiparisFTNO.YurtDisiSatisSiparisKapamaFisi = FTNO Then
            nSiparisFTNO = GETSIPFISTIPI(ModuleNumber.Siparisler, SiparisFTNO.YurtDisiSatisSiparisAcmaFisi)
        ElseIf SiparisFTNO.YurtIciSatisSiparisKapamaFisi = FTNO Then
            nSiparisFTNO = GETSIPFISTIPI(ModuleNumber.Siparisler, SiparisFTNO.YurtIciSatisSiparisAcmaFisi)

        End If

        ' Appended unconditionally, so online listing always filters by slip type.
        sWhere = sWhere & " AND SIPFISTIPI = " & nSiparisFTNO

        ' Every placeholder added to sWhere needs a matching parameter added further down under
        ' the same condition. Changing one test without the other leaves the query with an
        ' undefined parameter.
        If sCariKod <> "" Then
            sWhere = sWhere & " AND SIPFISCARKOD = @CariKod "
        End If

        If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And sDepo <> "" Then
            sWhere = sWhere & " AND SIPFISANADEPO = @Depo "
        End If

        ' The name search wins: the document-number box is used only when the name box is empty.
        If txtBul.Text <> "" Then
            sWhere = sWhere & "  AND (SIPFISCARKOD Like @Bul1 OR SIPFISCARUNVAN Like @Bul2 ) "
        ElseIf txtEvrakNoBul.Text <> "" Then
            sWhere = sWhere & "  AND (SIPFISEVRAKNO1 = @EvrakNo ) "
        End If

        ' bDBStarted records whether the remote connection was opened, so the error handler closes
        ' it only in that case.
        bDBStarted = False
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        End If
        bDBStarted = True


        ' If the connection fails above, the method returns before this point and the grid keeps
        ' its previous rows.
        dt.Rows.Clear()
        Dim sOrderBy As String
        ' The ascending flag is checked first, so if both sort flags are 1 the list is sorted
        ' oldest first.
        If glb_bSiparisleriTariheGoreKucuktenBuyugeSirala = 1 Then
            sOrderBy = " ORDER BY SIPFISTAR ASC, SIPFISCARUNVAN"
        ElseIf glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala = 1 Then
            sOrderBy = " ORDER BY SIPFISTAR DESC, SIPFISEVRAKNO1 DESC"
        Else
            sOrderBy = " ORDER BY SIPFISTAR DESC, SIPFISCARUNVAN"
        End If
        ' MID is returned as a constant 0 because remote rows have no local id. The fixed filters
        ' keep only source-17, approved (KAYONC 1, AKFLAG 1), not-delivered orders.
        Dim sSQL As String = "SELECT   SIPFISREFNO as LR,SIPFISEVRAKNO1, SIPFISTAR, SIPFISANADEPO, SIPFISCARKOD, SIPFISCARUNVAN, SIPFISGENTOPLAM,0 as MID,SIPFISACIKLAMA1,SIPFISACIKLAMA2,SIPFISACIKLAMA3 " & _
        " FROM         SIPFIS WITH (NOLOCK) " & _
        " WHERE     (SIPFISKAYNAK = 17) AND (SIPFISKAYONC = 1) AND (SIPFISAKFLAG = 1) AND (SIPFISTESLIMFLAG = 0) " & sWhere & " "

        sSQL = sSQL & sOrderBy

        cmd = New SqlClient.SqlDataAdapter(sSQL, dbConn)
        With cmd.SelectCommand.Parameters
            If sCariKod <> "" Then .AddWithValue("@CariKod", sCariKod)
            If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And sDepo <> "" Then .AddWithValue("@Depo", sDepo)
            If txtBul.Text <> "" Then
                ' Wrapping in % makes LIKE a contains match: typing ABC searches '%ABC%' in both
                ' the code and the title.
                .AddWithValue("@Bul1", "%" & txtBul.Text & "%")
                .AddWithValue("@Bul2", "%" & txtBul.Text & "%")
            ElseIf txtEvrakNoBul.Text <> "" Then
                .AddWithValue("@EvrakNo", txtEvrakNoBul.Text)
            End If
        End With
        ' The first Fill creates dt's columns from the result set, and later fills reuse them.
        cmd.Fill(dt)

        With grList
            .DataSource = dt
            lblCount.Text = dt.Rows.Count
            If dt.Rows.Count > 0 Then
                ' Highlights the current row so a selection is visible without a tap.
                .Select(.CurrentRowIndex)
            End If
        End With
        cmd.Dispose()

        If bDBStarted Then StopDBConn()
        Exit Sub
HATA:

        If bDBStarted Then StopDBConn()

        MsgBox("(RefreshList_Online) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Same filters and sorting as the online listing, but against local tbSIPFIS. It is limited to
    ''' bTransfer = -1 rows, does not filter by slip type, and returns the real MID.
    ''' </summary>
    Private Sub RefreshList_Local()
        On Error GoTo HATA

        Dim cmd As SqlServerCe.SqlCeDataAdapter
        Dim sWhere As String

        If SIPGENFTTIP = 1 Then
            sWhere = "  AND (SIPFISGCFLAG = 1) "
        Else
            sWhere = "  AND (SIPFISGCFLAG = 2) "
        End If

        If sCariKod <> "" Then
            sWhere = sWhere & " AND SIPFISCARKOD = @CariKod "
        End If

        If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And sDepo <> "" Then
            sWhere = sWhere & " AND SIPFISANADEPO = @Depo "
        End If

        If txtBul.Text <> "" Then
            sWhere = sWhere & "  AND (SIPFISCARKOD Like @Bul1 OR SIPFISCARUNVAN Like @Bul2 ) "
        ElseIf txtEvrakNoBul.Text <> "" Then
            sWhere = sWhere & "  AND (SIPFISEVRAKNO1 = @EvrakNo) "
        End If

        Dim sOrderBy As String
        If glb_bSiparisleriTariheGoreKucuktenBuyugeSirala = 1 Then
            sOrderBy = " ORDER BY SIPFISTAR ASC, SIPFISCARUNVAN"
        ElseIf glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala = 1 Then
            sOrderBy = " ORDER BY SIPFISTAR DESC, SIPFISEVRAKNO1 DESC"
        Else
            sOrderBy = " ORDER BY SIPFISTAR DESC, SIPFISCARUNVAN"
        End If


        ' Unlike the online query there is no SIPFISTIPI condition here, so FTNO has no effect
        ' offline.
        Dim sSQL As String = "SELECT  SIPFISREFNO as LR,SIPFISEVRAKNO1,SIPFISTAR, SIPFISANADEPO, SIPFISCARKOD, " & _
        "SIPFISCARUNVAN, SIPFISGENTOPLAM,MID,SIPFISACIKLAMA1,SIPFISACIKLAMA2,SIPFISACIKLAMA3 " & _
        " FROM         tbSIPFIS  " & _
        "WHERE     SIPFISTESLIMFLAG = 0 AND (SIPFISKAYNAK = 17) AND (SIPFISKAYONC = 1)" & _
        " AND (SIPFISAKFLAG = 1) AND (bTransfer = -1) " & sWhere & " "
        sSQL = sSQL & sOrderBy

        ' Rows are cleared just before the refill, so an error in the fill leaves the grid empty
        ' rather than stale.
        dt.Rows.Clear()

        cmd = New SqlServerCe.SqlCeDataAdapter(sSQL, dbConnCE)
        With cmd.SelectCommand.Parameters
            If sCariKod <> "" Then .AddWithValue("@CariKod", sCariKod)
            If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And sDepo <> "" Then .AddWithValue("@Depo", sDepo)
            If txtBul.Text <> "" Then
                .AddWithValue("@Bul1", "%" & txtBul.Text & "%")
                .AddWithValue("@Bul2", "%" & txtBul.Text & "%")
            ElseIf txtEvrakNoBul.Text <> "" Then
                .AddWithValue("@EvrakNo", txtEvrakNoBul.Text)
            End If
        End With
        cmd.Fill(dt)

        With grList
            .DataSource = dt
            lblCount.Text = dt.Rows.Count
            If dt.Rows.Count > 0 Then
                .Select(.CurrentRowIndex)
            End If
        End With
        cmd.Dispose()

        Exit Sub
HATA:
        MsgBox("(RefreshList_Local) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Leaves the caller with Cancel and the outputs as they were.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Re-selecting the current row keeps the whole row highlighted as the focused cell moves.
    ''' </summary>
    Private Sub grSiparis_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grList.CurrentCellChanged
        grList.Select(grList.CurrentRowIndex)
    End Sub

    ''' <summary>
    ''' Loads the highlighted order into cSIPFIS, clSIPHAR and clSIPFISTOPLAM, reading from the
    ''' remote or local database depending on bOnlineSiparisSevk. On success it sets Result to Ok
    ''' and closes.
    ''' </summary>
    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        On Error GoTo HATA

        Dim bDBStarted As Boolean
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim cmd1 As SqlClient.SqlCommand
        Dim cSIPFISTOPLAM As clsSIPFISTOPLAM
        Dim cSIPHAR As clsSIPHAR
        Dim row As DataRow
        ' This local dt hides the form's field of the same name and is immediately pointed at the
        ' grid's bound table.
        Dim dt As New DataTable
        Dim i As Integer
        Dim nMID As Long
        Dim LR As Long
        Dim varRowNo As Long
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim readers As SqlClient.SqlDataReader
        Dim sOrderBy As String

        With grList
            If .VisibleRowCount <= 0 Then Exit Sub

            Dim cCell As DataGridCell = .CurrentCell
            ' The grid row number is used directly as an index into the bound table's Rows.
            varRowNo = cCell.RowNumber
            dt = CType(.DataSource, DataTable)
            row = dt.Rows(varRowNo)

        End With

        LR = row("LR")
        ' For lists filled online this is always 0.
        nMID = row("MID")

        ' LR is the order reference number; a non-positive value means no usable row was picked.
        If LR <= 0 Then
            MsgBox("Lütfen sipariş seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        bDBStarted = False

        cSIPHAR = New clsSIPHAR(True)
        cSIPFISTOPLAM = New clsSIPFISTOPLAM(True)

        Me.cSIPFIS = New clsSIPFIS(True)
        Me.clSIPHAR = New System.Collections.ArrayList()
        Me.clSIPFISTOPLAM = New System.Collections.ArrayList()

        ' With this flag on, SiparisSevkIndirTenSiparis must return True for LR before anything is
        ' read. On False the dialog stays open for another try. If bOnlineSiparisSevk is 0, the
        ' local branch below then runs with MID 0 taken from the online list.
        If glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = 1 Then
            If Not SiparisSevkIndirTenSiparis(LR) Then
                MsgBox("Sipariş seçilemedi lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ' Line order for the lines query: by stock code or by line number, both descending.
        If glb_bSiparisleriStokKodunaGoreSirala = 1 Then
            sOrderBy = " ORDER BY SIPHARSTKKOD DESC"
        Else
            sOrderBy = " ORDER BY SIPHARSIRANO DESC"
        End If

        If bOnlineSiparisSevk = 1 Then
            If Not modUtility.StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Sub

            End If

            bDBStarted = True

            ' The reference number has to be set before Select_Online, which loads the header for
            ' it.
            cSIPFIS.SIPFISREFNO = LR
            cSIPFIS.Select_Online()

            cmd1 = New SqlClient.SqlCommand
            cmd1.Connection = dbConn

            ' First pass collects only reference and line-number pairs. The reader is closed
            ' before each line loads its own details in the loop below.
            cmd1.CommandText = "SELECT SIPHARREFNO,SIPHARSIRANO FROM SIPHAR WHERE SIPHARTESFLAG = 0 AND SIPHARREFNO = " & cSIPFIS.SIPFISREFNO & sOrderBy

            readers = cmd1.ExecuteReader
            While readers.Read
                cSIPHAR = New clsSIPHAR(True)
                cSIPHAR.SIPHARREFNO = modUtility.IfDBNull(readers("SIPHARREFNO"), 0)
                cSIPHAR.SIPHARSIRANO = modUtility.IfDBNull(readers("SIPHARSIRANO"), 0)
                Me.clSIPHAR.Add(cSIPHAR)
            End While
            readers.Close()

            ' Each line object fills in the rest of its fields by itself, keyed by the reference
            ' and line number already set.
            For i = 0 To clSIPHAR.Count - 1
                With CType(clSIPHAR(i), clsSIPHAR)
                    .Select_Online()
                End With
            Next

            ' Only totals topics 31 to 35 are copied, in ascending topic order.
            cmd1.CommandText = "SELECT SPTKONU,SPTORAN FROM SIPFISTOPLAM WHERE SPTREFNO = " & cSIPFIS.SIPFISREFNO & " AND (SPTKONU=31 or SPTKONU=32 or SPTKONU=33 or SPTKONU=34 or SPTKONU=35) ORDER BY SPTKONU "
            readers = cmd1.ExecuteReader
            While readers.Read
                cSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
                cSIPFISTOPLAM.SPTREFNO = cSIPFIS.SIPFISREFNO
                cSIPFISTOPLAM.SPTKONU = modUtility.IfDBNull(readers("SPTKONU"), 0)
                cSIPFISTOPLAM.SPTORAN = modUtility.IfDBNull(readers("SPTORAN"), 0)
                ' Marked -1, the same marker the local queries use to pick rows.
                cSIPFISTOPLAM.bTransfer = -1

                Me.clSIPFISTOPLAM.Add(cSIPFISTOPLAM)
            End While
            readers.Close()

            ' Closed here on success; on failure the HATA handler closes it.
            If bDBStarted Then modUtility.StopDBConn()

        Else

            cSIPFIS.SIPFISREFNO = LR
            ' Local header load is keyed by MID as well as the reference number.
            cSIPFIS.Select_Local(nMID)

            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE

            'KALAN MİKTAR SIFIRDAN BÜYÜKSE
            cmd.CommandText = "SELECT SIPHARREFNO,SIPHARSIRANO FROM tbSIPHAR WHERE SIPHARTESFLAG = 0 AND SIPHARKALMIKTAR > 0 AND SIPHARREFNO = " & cSIPFIS.SIPFISREFNO & " AND bTransfer = -1 " & sOrderBy

            reader = cmd.ExecuteReader
            While reader.Read
                cSIPHAR = New clsSIPHAR(True)
                cSIPHAR.SIPHARREFNO = modUtility.IfDBNull(reader("SIPHARREFNO"), 0)
                cSIPHAR.SIPHARSIRANO = modUtility.IfDBNull(reader("SIPHARSIRANO"), 0)
                Me.clSIPHAR.Add(cSIPHAR)
            End While
            reader.Close()
            reader.Dispose()

            For i = 0 To Me.clSIPHAR.Count - 1
                With CType(clSIPHAR(i), clsSIPHAR)
                    .Select_Local()
                End With
            Next

            ' Same topic range as the online query, restricted to rows marked bTransfer = -1.
            cmd.CommandText = "SELECT SPTKONU,SPTORAN FROM tbSIPFISTOPLAM WHERE SPTREFNO = " & cSIPFIS.SIPFISREFNO & " AND (SPTKONU=31 or SPTKONU=32 or SPTKONU=33 or SPTKONU=34 or SPTKONU=35) AND bTransfer = -1 ORDER BY SPTKONU "
            reader = cmd.ExecuteReader
            While reader.Read
                cSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
                cSIPFISTOPLAM.SPTREFNO = cSIPFIS.SIPFISREFNO
                cSIPFISTOPLAM.SPTKONU = modUtility.IfDBNull(reader("SPTKONU"), 0)
                cSIPFISTOPLAM.SPTORAN = modUtility.IfDBNull(reader("SPTORAN"), 0)
                cSIPFISTOPLAM.bTransfer = -1

                Me.clSIPFISTOPLAM.Add(cSIPFISTOPLAM)
            End While
            reader.Close()
            cmd.Dispose()

        End If

        ' Reached only when every load above succeeded without raising an error.
        Result = MsgBoxResult.Ok
        Close()

        Exit Sub
HATA:
        ' Each reader is Nothing if its branch never ran, so only readers actually opened are
        ' closed.
        If Not reader Is Nothing Then reader.Close()
        If Not readers Is Nothing Then readers.Close()

        If bDBStarted Then modUtility.StopDBConn()

        MsgBox("(btnSec_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Reruns the listing with the current search boxes. Unlike FormSelect, it does not repeat the
    ''' check for unsent local orders.
    ''' </summary>
    Private Sub btnBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBul.Click
        If bOnlineSiparisSevk = 1 Or glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = 1 Then
            RefreshList_Online()
        Else
            RefreshList_Local()
        End If
    End Sub

    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnKlavye.Click
        ' Toggles the Windows CE soft input panel so text can be typed into the search boxes.
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub

End Class
