''' <summary>
''' Modal picker that lets the user search stock cards and return one to the caller. FormSelect sets
''' up the grid style and the five special-code combo boxes, then blocks in ShowDialog. While the
''' dialog is open, the Bul button or Enter in txtKod runs RefreshList, which builds a SQL filter
''' from the combos, a global code and the typed text, then fills the shared table from either the
''' local SQL CE database or the remote SQL Server. Which database is used depends on
''' bOnlineStokKart. Choosing a row loads it into cSTKKART and sets Result to Ok, and the caller
''' reads both after FormSelect returns.
''' </summary>
Public Class frmStokKartSelect

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    '**********************************************************************************************************************************
    'OBJECT VARIABLES
    '**********************************************************************************************************************************
    Public Result As Microsoft.VisualBasic.MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Output for the caller; Sec replaces it with a new instance holding the chosen card.
    ''' </summary>
    Public cSTKKART As clsSTKKART = New clsSTKKART(True)
    ''' <summary>
    ''' Each of these holds the current selection of the matching cmbOzelKod combo; RefreshList
    ''' reads its OZKODKODU to build the filter.
    ''' </summary>
    Public cOZELKOD1 As clsOZELKOD = New clsOZELKOD(True)
    Public cOZELKOD2 As clsOZELKOD = New clsOZELKOD(True)
    Public cOZELKOD3 As clsOZELKOD = New clsOZELKOD(True)
    Public cOZELKOD4 As clsOZELKOD = New clsOZELKOD(True)
    Public cOZELKOD5 As clsOZELKOD = New clsOZELKOD(True)


    '**********************************************************************************************************************************
    'MODULE VARIABLES
    '**********************************************************************************************************************************

    Dim dt As DataTable
    ''' <summary>
    ''' True while RefreshList runs; the Closing handler uses it to refuse closing mid-listing,
    ''' which is possible because RefreshList calls DoEvents.
    ''' </summary>
    Private bListing As Boolean
    ''' <summary>
    ''' Makes the Activated handler set focus only the first time the form activates.
    ''' </summary>
    Private bActivated As Boolean
    '**********************************************************************************************************************************
    'MODULE PROCEDURES
    '**********************************************************************************************************************************


    Public Sub FormSelect()

        ' The grid style must exist before ShowDialog, because it is keyed to the name of the
        ' table that RefreshList later binds.
        Initialize_DataGrid()
        cmbOzelKod1 = LoadComboOZELKOD(cmbOzelKod1, 1, 1)
        cmbOzelKod2 = LoadComboOZELKOD(cmbOzelKod2, 1, 2)
        cmbOzelKod3 = LoadComboOZELKOD(cmbOzelKod3, 1, 3)
        cmbOzelKod4 = LoadComboOZELKOD(cmbOzelKod4, 1, 4)
        cmbOzelKod5 = LoadComboOZELKOD(cmbOzelKod5, 1, 5)
        ' Blocks until the form closes, so Result and cSTKKART are final when FormSelect returns.
        Me.ShowDialog()
    End Sub

    Private Sub Initialize_DataGrid()
        On Error GoTo Error_

        Dim cDataGridColumns As clsDataGridColumns
        Dim clDataGridColumns As ArrayList

        '****************************************************************************************************************
        'Create Table
        '****************************************************************************************************************
        dt = New DataTable("STKKART")

        '****************************************************************************************************************
        'Create Grid Styles
        '****************************************************************************************************************
        clDataGridColumns = New ArrayList
        '****************************************************************************************************************
        'Here we create a couple column specifications
        '****************************************************************************************************************
        cDataGridColumns = New clsDataGridColumns
        ' Each MappingName must equal a column name selected in RefreshList, or that column is not
        ' shown by this style.
        With cDataGridColumns
            .MappingName = "STKKOD"
            .HeaderText = "Stok Kodu"
            .Type = eType._STRING
            .Width = 80
        End With
        clDataGridColumns.Add(cDataGridColumns)

        cDataGridColumns = New clsDataGridColumns
        With cDataGridColumns
            .MappingName = "STKCINSI"
            .HeaderText = "Stok İsim"
            .Type = eType._STRING
            .Width = 200
        End With
        clDataGridColumns.Add(cDataGridColumns)


        cDataGridColumns = New clsDataGridColumns
        With cDataGridColumns
            .MappingName = "STKBIRIM"
            .HeaderText = "Birim"
            .Type = eType._STRING
            .Width = 60
        End With
        clDataGridColumns.Add(cDataGridColumns)

        cDataGridColumns = New clsDataGridColumns
        With cDataGridColumns
            .MappingName = "STKBAKIYE"
            .HeaderText = "Bikiye"
            .Type = eType._DECIMAL
            .Width = 60
        End With
        clDataGridColumns.Add(cDataGridColumns)

        cDataGridColumns = New clsDataGridColumns
        With cDataGridColumns
            .MappingName = "STKREZGIRSIPMIK"
            .HeaderText = "Sip.Miktar Artı"
            .Type = eType._DECIMAL
            .Width = 100
        End With
        clDataGridColumns.Add(cDataGridColumns)

        cDataGridColumns = New clsDataGridColumns
        With cDataGridColumns
            .MappingName = "STKREZCIKSIPMIK"
            .HeaderText = "Sip.Miktar Eksi"
            .Type = eType._DECIMAL
            .Width = 100
        End With
        clDataGridColumns.Add(cDataGridColumns)


        '****************************************************************************************************************
        'Assign the columns to the grid through the DataGridTableStyle class
        '****************************************************************************************************************
        grList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, clDataGridColumns))

        Exit Sub
Error_:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub RefreshList()
        On Error GoTo ErrorHandle

        Dim bOk As Boolean
        Dim bFirst As Boolean = True
        Dim bConnected As Boolean

        bListing = True
        Application.DoEvents()


' Jumping back here re-runs the Dim initializers, so each pass rebuilds sFilter from an empty
' string.
TryAgain:

        Dim sFilter As String = ""
        Dim sSQL As String
        Dim da As SqlClient.SqlDataAdapter
        Dim daCE As SqlServerCe.SqlCeDataAdapter

        '****************************************************************************************************************
        'ComboBox Filter :
        '****************************************************************************************************************

        If cmbOzelKod1.Text <> "" And cmbOzelKod1.Text <> "<Özel Kod 1>" Then
            ' The code value comes from cOZELKOD1, set in the combo handler; the combo text only
            ' decides whether the filter applies. Doubling quotes keeps the value inside the SQL
            ' literal, so O'Neil becomes O''Neil.
            sFilter = sFilter & " AND STKOZKOD1 = '" & Replace(cOZELKOD1.OZKODKODU, "'", "''") & "'"
        End If
        If cmbOzelKod2.Text <> "" And cmbOzelKod2.Text <> "<Özel Kod 2>" Then
            sFilter = sFilter & " AND STKOZKOD2 =  '" & Replace(cOZELKOD2.OZKODKODU, "'", "''") & "'"
        End If
        If cmbOzelKod3.Text <> "" And cmbOzelKod3.Text <> "<Özel Kod 3>" Then
            sFilter = sFilter & " AND STKOZKOD3 =  '" & Replace(cOZELKOD3.OZKODKODU, "'", "''") & "'"
        End If
        If cmbOzelKod4.Text <> "" And cmbOzelKod4.Text <> "<Özel Kod 4>" Then
            sFilter = sFilter & " AND STKOZKOD4 =  '" & Replace(cOZELKOD4.OZKODKODU, "'", "''") & "'"
        End If
        If cmbOzelKod5.Text <> "" And cmbOzelKod5.Text <> "<Özel Kod 5>" Then
            sFilter = sFilter & " AND STKOZKOD5 =  '" & Replace(cOZELKOD5.OZKODKODU, "'", "''") & "'"
        End If

        ' Combined with AND, so if combo 1 also selects a different code, no rows can match.
        If glb_sSTKOZKOD1 <> "" Then
            sFilter = sFilter & " AND STKOZKOD1 = '" & Replace(glb_sSTKOZKOD1, "'", "''") & "'"
        End If


        'Searching Criteriums
        If optKod.Checked Then

            ' On the first pass a code search is an exact match; the retry widens it to a
            ' substring. For example, "AB12" first gives STKKOD ='AB12', then STKKOD Like
            ' '%AB12%'. A name search uses LIKE on both passes, so its retry repeats the same
            ' query.
            If bFirst Then
                If Trim(txtKod.Text) <> "" Then sFilter = sFilter & " AND STKKOD ='" & Replace(Trim(txtKod.Text), "'", "''") & "' "

            Else
                If Trim(txtKod.Text) <> "" Then sFilter = sFilter & " AND STKKOD Like '%" & Replace(Trim(txtKod.Text), "'", "''") & "%' "

            End If

        Else
            If Trim(txtKod.Text) <> "" Then sFilter = sFilter & " AND STKCINSI Like '%" & Replace(Trim(txtKod.Text), "'", "''") & "%' "

        End If
        ' Clearing before Fill keeps a retry from adding to the rows of the first pass.
        dt.Rows.Clear()

        If bOnlineStokKart = 0 Then

            If dbConnCE.State <> ConnectionState.Open Then

                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                ' Error_ is also the normal exit, so this only resets bListing and leaves the grid
                ' unchanged.
                GoTo Error_
            End If


            ' WHERE 1=1 lets every filter piece start with AND, including when sFilter is empty.
            sSQL = "SELECT " & "    STKKOD , " & _
                                "STKCINSI, " & _
                                "STKBIRIM, " & _
                                "STKBAKIYE, " & _
                                "STKREZGIRSIPMIK, " & _
                                "STKREZCIKSIPMIK " & _
                                "FROM tbSTKKART " & _
                         " WHERE 1=1 " & sFilter & _
                         "  ORDER BY STKKOD,STKCINSI"

            daCE = New SqlServerCe.SqlCeDataAdapter(sSQL, dbConnCE)
            daCE.Fill(dt)

            With grList
                .DataSource = dt
                If dt.Rows.Count > 0 Then
                    ' Highlights the grid's current row so Sec has a row to read.
                    .Select(.CurrentRowIndex)
                    bOk = True
                End If

            End With
            ' bFirst is cleared before jumping, so there is at most one retry.
            If Not bOk And bFirst Then
                bFirst = False
                GoTo TryAgain

            End If
            grList.DataSource = dt

        Else
            ' Each pass drops and reopens the remote connection, so the retry reconnects too.
            StopDBConn()
            bConnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                GoTo Error_
            End If


            bConnected = True

            ' Only the remote query adds the STKCALFLAG condition; the local query has no such
            ' restriction.
            sFilter += " AND STKCALFLAG =1 "

            ' NOLOCK reads STKKART without taking shared locks, so the listing does not wait on
            ' other writers.
            sSQL = "SELECT " & "    STKKOD , " & _
                          "STKCINSI , " & _
                          "STKBIRIM , " & _
                          "STKBAKIYE , " & _
                          "STKREZGIRSIPMIK , " & _
                          "STKREZCIKSIPMIK " & _
                          "FROM STKKART " & _
                      "WITH (NOLOCK) " & _
                      "WHERE 1=1 " & sFilter & _
                      "  ORDER BY STKKOD,STKCINSI"

            da = New SqlClient.SqlDataAdapter(sSQL, dbConn)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then bOk = True

            ' bConnected was set True above, so this branch does not run here and the remote
            ' connection stays open after the listing.
            If Not bConnected Then
                StopDBConn()
            End If
            If Not bOk And bFirst Then
                bFirst = False
                GoTo TryAgain

            End If
            grList.DataSource = dt
        End If


' Reached by falling through after a successful listing and by the connection-failure jumps, so
' bListing is reset on every exit.
Error_:
        bListing = False
        Exit Sub
' Runtime errors from the On Error at the top land here.
ErrorHandle:
        bListing = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
    End Sub

    Private Sub cmdSec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSec.Click
        Sec()
    End Sub

    Private Sub Sec()

        With grList
            ' With no visible rows there is nothing to pick, so Result stays Cancel and the form
            ' stays open.
            If grList.VisibleRowCount <= 0 Then Exit Sub
            Dim nRow As Integer = .CurrentCell.RowNumber
            ' This local dt shadows the form field and reads back whatever table is bound to the
            ' grid.
            Dim dt As DataTable = CType(.DataSource, DataTable)
            ' The grid's row number indexes the table directly, which holds because the rows are
            ' bound in query order.
            Dim dr As DataRow = dt.Rows(nRow)


            ' Only the trimmed key is set; the Select call chosen by the same bOnlineStokKart flag
            ' as RefreshList loads the rest from the matching database.
            cSTKKART = New clsSTKKART(True)
            cSTKKART.STKKOD = Trim(CStr(dr.Item("STKKOD")))
            If bOnlineStokKart = 0 Then
                cSTKKART.Select_Local()
            Else
                cSTKKART.Select_Online()
            End If

            Result = MsgBoxResult.Ok
            Me.Close()
            Application.DoEvents()
        End With
    End Sub

    Private Sub frmStokKartSelect_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bActivated Then Exit Sub
        bActivated = True
        Application.DoEvents()
        txtKod.Focus()
    End Sub

    Private Sub frmStokKartSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancelling here also blocks the Vazgec button and Sec, since both call Close.
        If bListing Then
            MsgBox("İşlem devam ediyor. Formdan çıkamazsınız.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            e.Cancel = True

        End If

    End Sub

    Private Sub btnBul_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBul.Click

        ' An empty search would list every card allowed by the combos, so the user must confirm
        ' it.
        If Trim(txtKod.Text) = "" Then
            Dim nResult As MsgBoxResult
            nResult = MsgBox("Filtre boş işleme devam edilsin mi?", MsgBoxStyle.YesNo)
            If nResult = MsgBoxResult.No Then Exit Sub
        End If
        RefreshList()

    End Sub

    Private Sub txtKod_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKod.KeyPress
        ' Code 13 is Enter. The soft input panel is hidden before searching, then the box is
        ' cleared after the search has already used its text.
        If Asc(e.KeyChar) = 13 Then
            If InputPanel1.Enabled = True Then
                InputPanel1.Enabled = False
            End If
            btnBul_Click(sender, e)

            txtKod.Text = ""
            txtKod.Focus()
        End If
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        ' LoadKeyboard receives the current text and returns the new one; with Resume Next, a
        ' failure leaves the text unchanged.
        txtKod.Text = LoadKeyboard(txtKod.Text, "")
    End Sub

    Private Sub txtKod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKod.GotFocus
        On Error Resume Next
    End Sub

    Private Sub cmbOzelKod1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOzelKod1.SelectedIndexChanged
        ' SelectedItem is treated as a clsCombo; its three fields are copied into cOZELKOD1 for
        ' RefreshList to use.
        Dim cItem As clsCombo = Me.cmbOzelKod1.SelectedItem

        cOZELKOD1.OZKODITEMNO = cItem.nID
        cOZELKOD1.OZKODKODU = cItem.sKod
        cOZELKOD1.OZKODACIKLAMA = cItem.sAciklama

    End Sub

    Private Sub cmbOzelKod2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOzelKod2.SelectedIndexChanged
        Dim cItem As clsCombo = Me.cmbOzelKod2.SelectedItem

        cOZELKOD2.OZKODITEMNO = cItem.nID
        cOZELKOD2.OZKODKODU = cItem.sKod
        cOZELKOD2.OZKODACIKLAMA = cItem.sAciklama

    End Sub

    Private Sub cmbOzelKod3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOzelKod3.SelectedIndexChanged
        Dim cItem As clsCombo = Me.cmbOzelKod3.SelectedItem

        cOZELKOD3.OZKODITEMNO = cItem.nID
        cOZELKOD3.OZKODKODU = cItem.sKod
        cOZELKOD3.OZKODACIKLAMA = cItem.sAciklama

    End Sub

    Private Sub cmbOzelKod4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOzelKod4.SelectedIndexChanged
        Dim cItem As clsCombo = Me.cmbOzelKod4.SelectedItem

        cOZELKOD4.OZKODITEMNO = cItem.nID
        cOZELKOD4.OZKODKODU = cItem.sKod
        cOZELKOD4.OZKODACIKLAMA = cItem.sAciklama

    End Sub

    Private Sub cmbOzelKod5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOzelKod5.SelectedIndexChanged
        Dim cItem As clsCombo = Me.cmbOzelKod5.SelectedItem

        cOZELKOD5.OZKODITEMNO = cItem.nID
        cOZELKOD5.OZKODKODU = cItem.sKod
        cOZELKOD5.OZKODACIKLAMA = cItem.sAciklama

    End Sub

    Private Sub grList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grList.DoubleClick
        Sec()
    End Sub

    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click

        ' Opens the new-card form and disposes it after FormNew returns; the list is not
        ' refreshed, so a new card appears only after another search.
        Dim frm As New frmStokKartItem
        frm.FormNew()

        frm.Dispose()

    End Sub

    Private Sub frmStokKartSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
