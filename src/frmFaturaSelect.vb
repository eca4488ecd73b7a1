' A modal picker that lists invoice headers (FATFIS rows with FATFISGCFLAG = 2) whose customer
' code or name contains the typed text, then loads the chosen invoice's lines and some of its
' totals rows into public fields. The caller runs FormSelect, which sizes the form, builds the
' grid styles and shows the form modally. Afterwards the caller reads Result and, when it is Ok,
' cSIPFIS, clSIPHAR and clSIPFISTOPLAM. The global bOnlineSiparisSevk picks the source: 1 means
' the remote server through dbConn, opened and closed around each query; any other value means the
' local SQL CE tables through dbConnCE, limited to rows with bTransfer = -1. The form-level dt is
' the grid's data source, and both refresh routines refill it.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class frmFaturaSelect

    ''' <summary>
    ''' Only btnSec_Click sets this to Ok, after it has loaded everything. Closing the form in any
    ''' other way, or failing inside btnSec_Click, leaves it at Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' btnSec_Click replaces this header object and the two lists below before filling them. If
    ''' that routine fails partway, they can hold partial data while Result is still Cancel.
    ''' </summary>
    Public cSIPFIS As New clsSIPFIS(True)
    Public clSIPHAR As New ArrayList
    Public clSIPFISTOPLAM As New ArrayList
    ''' <summary>
    ''' The grid's bound table. Its TableName "FATURALAR" is what links it to the table style built
    ''' in Initialize_DataGrid.
    ''' </summary>
    Private dt As DataTable

    ''' <summary>
    ''' Must run before the form is shown, because the grid styles have to exist before the refresh
    ''' routines bind dt to the grid.
    ''' </summary>
    Public Sub FormSelect()
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Call Initialize_DataGrid()
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds one column description per result column. The names must match the aliases in the
    ''' SELECT statements, or a column shows no data.
    ''' </summary>
    Private Sub Initialize_DataGrid()
        On Error GoTo HATA

        dt = New DataTable("FATURALAR")

        Dim cls As clsDataGridColumns
        Dim arr As New ArrayList

        cls = New clsDataGridColumns
        With cls
            .MappingName = "LR"
            .HeaderText = "LR"
            .Type = eType._INTEGER
            ' A width of 0 hides the reference number. The column is still bound, so btnSec_Click
            ' can read it from the row as "LR".
            .Width = 0
        End With
        arr.Add(cls)
        cls = New clsDataGridColumns
        With cls
            .MappingName = "FATFISEVRAKNO1"
            .HeaderText = "EVRAK NO1"
            .Type = eType._STRING
            .Width = 80
        End With
        arr.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "FATFISTAR"
            .HeaderText = "TARİH"
            .Type = eType._DATETIME
            .Width = 60
        End With
        arr.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "FATFISCARKOD"
            .HeaderText = "CARİ KOD"
            .Type = eType._STRING
            .Width = 100
        End With
        arr.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "FATFISCARUNVAN"
            .HeaderText = "CARİ ÜNVAN"
            .Type = eType._STRING
            .Width = 200
        End With
        arr.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "FATFISGENTOPLAM"
            .HeaderText = "TOPLAM"
            .Type = eType._DECIMAL
            .Width = 100
        End With
        arr.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "FATFISANADEPO"
            .HeaderText = "DEPO"
            .Type = eType._STRING
            .Width = 60
        End With
        arr.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "MID"
            .HeaderText = "MID"
            .Type = eType._INTEGER
            ' Hidden like LR. It is constant 0 from the remote query and comes from the local
            ' table's MID column otherwise.
            .Width = 0
        End With
        arr.Add(cls)

        ' The style is keyed by dt.TableName. The grid applies it only when the bound table
        ' carries that same name.
        grList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, arr))

        Exit Sub

HATA:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)

    End Sub
    Private Sub Bul()
        On Error GoTo HATA

        ' The label shows which source was queried for this search.
        If bOnlineSiparisSevk = 1 Then
            lblOnline.Text = "Çevrim içi"
            Call RefreshList_Online()
        Else
            lblOnline.Text = "Çevrim Dışı"
            Call RefreshList_Local()
        End If

        Exit Sub
HATA:
        MsgBox("HATA (Bul): " & Err.Number & " " & Err.Description)

    End Sub
    Private Sub btnBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBul.Click
        ' An empty search box stops here, so this button never lists every invoice. The refresh
        ' routines' unfiltered branch is not reached from this path.
        If txtBul.Text = "" Then
            MsgBox("Lütfen Cari bilgisi giriniz!", MsgBoxStyle.Information)
            Exit Sub
        Else
            Call Bul()
        End If
    End Sub
    Private Sub RefreshList_Online()
        On Error GoTo HATA

        Dim bConnOpen As Boolean
        Dim daSTOK As SqlDataAdapter
        Dim strSQL As String
        Dim strwhere As String = ""

        ' The LIKE clause and its two parameters are added together. The SQL and the parameter
        ' list therefore always agree.
        If txtBul.Text <> "" Then
            strwhere = "  AND (FATFISCARKOD Like @BUL1 OR FATFISCARUNVAN Like @BUL2 ) "
        End If

        ' bConnOpen records whether StartDBConn succeeded. The error handler uses it to close the
        ' connection only when it was really opened.
        bConnOpen = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        End If
        bConnOpen = True

        ' Clears the old results before Fill. Without this, rows from earlier searches would pile
        ' up in dt.
        dt.Rows.Clear()

        strSQL = "SELECT   FATFISREFNO as LR,FATFISEVRAKNO1, FATFISTAR, FATFISANADEPO, FATFISCARKOD, FATFISCARUNVAN, FATFISGENTOPLAM,FATFISANADEPO,0 as MID  FROM         FATFIS WITH (NOLOCK)  WHERE     (FATFISGCFLAG = 2) " & strwhere & "  ORDER BY FATFISTAR DESC, FATFISCARUNVAN"
        daSTOK = New SqlDataAdapter(strSQL, dbConn)
        If txtBul.Text <> "" Then
            ' The text is wrapped in wildcards for a substring match. For example, "ABC" becomes
            ' "%ABC%" and matches codes or names such as "XABCY". Each LIKE gets its own parameter
            ' name.
            daSTOK.SelectCommand.Parameters.Add(New SqlParameter("@BUL1", "%" & txtBul.Text & "%"))
            daSTOK.SelectCommand.Parameters.Add(New SqlParameter("@BUL2", "%" & txtBul.Text & "%"))
        End If

        daSTOK.Fill(dt)
        With grList
            .DataSource = dt
            ' Highlights the current row, and only when there is one, so an empty result does not
            ' try to select a row.
            If dt.Rows.Count > 0 Then .Select(.CurrentRowIndex)
        End With

        daSTOK.Dispose()

        If bConnOpen = True Then Call StopDBConn()

        Exit Sub

HATA:

        If bConnOpen = True Then StopDBConn()
        MsgBox("(RefreshList_Online) Hata:" & Err.Number & "-" & Err.Description)

    End Sub
    ''' <summary>
    ''' Works like RefreshList_Online against the local tables. It uses dbConnCE as it stands,
    ''' without opening or closing it here.
    ''' </summary>
    Private Sub RefreshList_Local()
        On Error GoTo HATA

        Dim daSTOK As SqlCeDataAdapter
        Dim strSQL As String
        Dim strwhere As String = ""

        If txtBul.Text <> "" Then
            strwhere = "  AND (FATFISCARKOD Like @BUL1 OR FATFISCARUNVAN Like @BUL2 ) "
        End If

        dt.Rows.Clear()

        ' Only rows with bTransfer = -1 are listed, and MID is read from the table instead of
        ' being fixed at 0. Newest dates come first, then rows sort by customer name.
        strSQL = "SELECT   FATFISREFNO as LR,FATFISEVRAKNO1, FATFISTAR, FATFISANADEPO, FATFISCARKOD, FATFISCARUNVAN, FATFISGENTOPLAM,FATFISANADEPO,MID  FROM         tbFATFIS WITH (NOLOCK)  WHERE     (FATFISGCFLAG = 2) AND (bTransfer = -1) " & strwhere & "  ORDER BY FATFISTAR DESC, FATFISCARUNVAN"
        daSTOK = New SqlCeDataAdapter(strSQL, dbConnCE)
        If txtBul.Text <> "" Then
            daSTOK.SelectCommand.Parameters.Add(New SqlCeParameter("@BUL1", "%" & txtBul.Text & "%"))
            daSTOK.SelectCommand.Parameters.Add(New SqlCeParameter("@BUL2", "%" & txtBul.Text & "%"))
        End If

        daSTOK.Fill(dt)
        With grList
            .DataSource = dt
            If dt.Rows.Count > 0 Then .Select(.CurrentRowIndex)
        End With

        daSTOK.Dispose()

        Exit Sub

HATA:
        MsgBox("(RefreshList_Local) Hata:" & Err.Number & "-" & Err.Description)

    End Sub
    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
    Private Sub grList_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grList.CurrentCellChanged
        ' Keeps the whole row highlighted as the cursor moves between cells, so the row the user
        ' sees is the one btnSec_Click reads.
        grList.Select(grList.CurrentRowIndex)
    End Sub
    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        On Error GoTo HATA

        Dim cc As DataGridCell
        Dim cSIPHAR As clsSIPHAR
        Dim cSIPFISTOPLAM As clsSIPFISTOPLAM
        Dim dr As DataRow
        ' This local dt hides the form-level field. It is immediately pointed at the grid's bound
        ' table below.
        Dim dt As New DataTable
        Dim ANADEPO, FATFISCARKOD, FATFISCARUNVAN, FATFISEVRAKNO1 As String
        Dim FATFISREFNO, MID As Int64
        Dim irow As Int64
        Dim drdCE As SqlCeDataReader
        Dim drd As SqlDataReader
        Dim bConnOpen As Boolean
        Dim sSortOrder As String

        With grList
            ' Stops when the grid shows no rows, so CurrentCell is read only when a row exists.
            If .VisibleRowCount <= 0 Then Exit Sub

            cc = .CurrentCell
            irow = cc.RowNumber

            dt = .DataSource
            ' The row index comes from the current cell. The lookup assumes grid rows and table
            ' rows share the same order.
            dr = dt.Rows(irow)
        End With


        FATFISREFNO = dr("LR")
        FATFISEVRAKNO1 = dr("FATFISEVRAKNO1")
        FATFISCARKOD = dr("FATFISCARKOD")
        FATFISCARUNVAN = dr("FATFISCARUNVAN")
        ANADEPO = dr("FATFISANADEPO")
        MID = dr("MID")

        ' A reference number of 0 or below is treated as no invoice chosen.
        If FATFISREFNO <= 0 Then
            MsgBox("Lütfen sipariş seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        bConnOpen = False
        cSIPHAR = New clsSIPHAR(True)
        cSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
        cSIPFIS = New clsSIPFIS(True)
        clSIPHAR = New ArrayList
        clSIPFISTOPLAM = New ArrayList

        ' The global flag chooses how the lines are ordered: by stock code descending, or by line
        ' number descending. Both database branches use this order.
        If glb_bSiparisleriStokKodunaGoreSirala = 1 Then
            sSortOrder = " ORDER BY FATHARSTKKOD DESC"
        Else
            sSortOrder = " ORDER BY FATHARSIRANO DESC"
        End If

        If bOnlineSiparisSevk = 1 Then

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Sub
            End If
            bConnOpen = True

            cSIPFIS.SIPFISREFNO = FATFISREFNO
            cSIPFIS.SIPFISCARKOD = FATFISCARKOD
            cSIPFIS.SIPFISCARUNVAN = FATFISCARUNVAN
            cSIPFIS.SIPFISEVRAKNO1 = FATFISEVRAKNO1
            cSIPFIS.SIPFISANADEPO = ANADEPO
            cSIPFIS.bTransfer = -1


            Dim cmdFAT As New SqlCommand
            cmdFAT.Connection = dbConn
            ' The reference number is the Int64 read from the grid, so it is placed straight into
            ' the SQL text. All lines of the invoice are read here, with no quantity filter.
            cmdFAT.CommandText = "SELECT FATHARREFNO,FATHARSIRANO,FATHARSTKKOD,FATHARSTKCINS,FATHARSTKBRM,FATHARMIKTAR FROM FATHAR WHERE FATHARREFNO = " & cSIPFIS.SIPFISREFNO & sSortOrder
            drd = cmdFAT.ExecuteReader
            While drd.Read
                cSIPHAR = New clsSIPHAR(True)
                cSIPHAR.SIPHARREFNO = IfDBNull(drd("FATHARREFNO"), 0)
                cSIPHAR.SIPHARSIRANO = IfDBNull(drd("FATHARSIRANO"), 0)
                cSIPHAR.SIPHARSTKKOD = IfDBNull(drd("FATHARSTKKOD"), "")
                cSIPHAR.SIPHARSTKCINS = IfDBNull(drd("FATHARSTKCINS"), "")
                cSIPHAR.SIPHARSTKBRM = IfDBNull(drd("FATHARSTKBRM"), "")
                ' The invoice quantity is copied into the remaining-quantity field, with a
                ' database null becoming "".
                cSIPHAR.SIPHARKALMIKTAR = IfDBNull(drd("FATHARMIKTAR"), "")
                cSIPHAR.bTransfer = True
                clSIPHAR.Add(cSIPHAR)
            End While
            drd.Close()

            ' Only totals rows with FFTKONU 31 to 35 are loaded, in FFTKONU order. Each row's
            ' SPTREFNO is set from the header, not read from the row.
            cmdFAT.CommandText = "SELECT FFTKONU,FFTORAN FROM FATFISTOPLAM WHERE FFTREFNO = " & cSIPFIS.SIPFISREFNO & " AND (FFTKONU=31 or FFTKONU=32 or FFTKONU=33 or FFTKONU=34 or FFTKONU=35) ORDER BY FFTKONU "
            drd = cmdFAT.ExecuteReader
            While drd.Read
                cSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
                cSIPFISTOPLAM.SPTREFNO = cSIPFIS.SIPFISREFNO
                cSIPFISTOPLAM.SPTKONU = IfDBNull(drd("FFTKONU"), 0)
                cSIPFISTOPLAM.SPTORAN = IfDBNull(drd("FFTORAN"), 0)
                cSIPFISTOPLAM.bTransfer = True
                clSIPFISTOPLAM.Add(cSIPFISTOPLAM)
            End While
            drd.Close()

            ' Closes the connection before the success path ends, so Me.Close runs with the link
            ' already released.
            If bConnOpen = True Then StopDBConn()

        Else

            cSIPFIS.SIPFISREFNO = FATFISREFNO
            cSIPFIS.SIPFISCARKOD = FATFISCARKOD
            cSIPFIS.SIPFISCARUNVAN = FATFISCARUNVAN
            cSIPFIS.SIPFISEVRAKNO1 = FATFISEVRAKNO1
            cSIPFIS.SIPFISANADEPO = ANADEPO
            cSIPFIS.bTransfer = True


            Dim cmdFAT As New SqlCeCommand
            cmdFAT.Connection = dbConnCE
            ' Unlike the remote branch, the local one keeps only lines with FATHARKALMIKTAR > 0
            ' that are still marked bTransfer = -1.
            cmdFAT.CommandText = "SELECT FATFISCARKOD,FATFISCARUNVAN,FATHARREFNO,FATHARSIRANO,FATHARSTKKOD,FATHARSTKCINS,FATHARSTKBRM,FATHARMIKTAR FROM tbFATHAR WHERE FATHARKALMIKTAR > 0 AND FATHARREFNO = " & cSIPFIS.SIPFISREFNO & " AND bTransfer = -1 " & sSortOrder
            drdCE = cmdFAT.ExecuteReader
            While drdCE.Read
                cSIPHAR = New clsSIPHAR(True)
                cSIPHAR.SIPHARREFNO = IfDBNull(drdCE("FATHARREFNO"), 0)
                cSIPHAR.SIPHARSIRANO = IfDBNull(drdCE("FATHARSIRANO"), 0)
                cSIPHAR.SIPHARSTKKOD = IfDBNull(drdCE("FATHARSTKKOD"), "")
                cSIPHAR.SIPHARSTKCINS = IfDBNull(drdCE("FATHARSTKCINS"), "")
                cSIPHAR.SIPHARSTKBRM = IfDBNull(drdCE("FATHARSTKBRM"), "")
                cSIPHAR.SIPHARKALMIKTAR = IfDBNull(drdCE("FATHARMIKTAR"), "")
                cSIPHAR.bTransfer = True
                clSIPHAR.Add(cSIPHAR)
            End While
            drdCE.Close()
            drdCE.Dispose()

            ' Uses the same FFTKONU 31 to 35 filter as the remote branch, also limited to
            ' bTransfer = -1 rows.
            cmdFAT.CommandText = "SELECT FFTKONU,FFTORAN FROM tbFATFISTOPLAM WHERE FFTREFNO = " & cSIPFIS.SIPFISREFNO & " AND (FFTKONU=31 or FFTKONU=32 or FFTKONU=33 or FFTKONU=34 or FFTKONU=35) AND bTransfer = -1 ORDER BY FFTKONU "
            drdCE = cmdFAT.ExecuteReader
            While drdCE.Read
                cSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
                cSIPFISTOPLAM.SPTREFNO = cSIPFIS.SIPFISREFNO
                cSIPFISTOPLAM.SPTKONU = IfDBNull(drdCE("FFTKONU"), 0)
                cSIPFISTOPLAM.SPTORAN = IfDBNull(drdCE("FFTORAN"), 0)
                cSIPFISTOPLAM.bTransfer = True
                clSIPFISTOPLAM.Add(cSIPFISTOPLAM)
            End While
            drdCE.Close()

            cmdFAT.Dispose()
        End If

        ' Result becomes Ok only after both the lines and the totals have loaded without error.
        Result = MsgBoxResult.Ok
        Me.Close()

        Exit Sub

HATA:
        ' Whichever reader was never created is still Nothing and is skipped. The open one is
        ' closed so the connection can be stopped.
        If Not drdCE Is Nothing Then drdCE.Close()
        If Not drd Is Nothing Then drd.Close()
        If bConnOpen = True Then StopDBConn()

        MsgBox("(btnSec_Click) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

End Class
