' A modal dialog that lists the addresses tied to one account code and lets the user pick one. A
' caller runs FormSelect or FormShow. Each stores the code in m_cari_kod and builds the grid
' layout before showing the form, and FormShow also fills the list at once. RefreshList queries
' either the local SQL Server CE database or the remote SQL Server, as bOnlineCariKart decides. It
' filters by the account code and by a LIKE match on the search text. Sec loads the highlighted
' row into cADRESLER, stores its BASKOD in sAdresKod and sets Result to OK, so callers read these
' public fields after ShowDialog returns.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Public Class frmAdresSelect
    ''' <summary>
    ''' Stays Cancel unless Sec runs to its end; closing through cmdVazgec or hitting an error in
    ''' Sec leaves it unchanged.
    ''' </summary>
    Public Result As DialogResult = DialogResult.Cancel
    ''' <summary>
    ''' Sec replaces this with a new instance loaded for the chosen address, so its contents mean
    ''' something only when Result is OK.
    ''' </summary>
    Public cADRESLER As New clsADRESLER(True)
    Public sAdresKod As String

    Private m_cari_kod As String
    ''' <summary>
    ''' Created by Initialize_DataGrid and cleared and refilled by RefreshList, so
    ''' Initialize_DataGrid must run first or RefreshList falls into its error handler.
    ''' </summary>
    Private dt As DataTable
    Private bListing As Boolean

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Sizes the form to the primary screen's working area, which excludes the taskbar.
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height

    End Sub

#Region "Form Specific Code"
    ''' <summary>
    ''' No RefreshList call here, so the grid starts empty until the user presses btnBul.
    ''' </summary>
    Public Sub FormSelect(ByVal cari_kod As String)
        m_cari_kod = cari_kod
        Initialize_DataGrid()
        Me.ShowDialog()
    End Sub

    Public Sub FormShow(ByVal cari_kod As String)
        m_cari_kod = cari_kod
        Initialize_DataGrid()
        ' With cmdSec disabled, the button cannot start Sec, so a dialog opened this way returns
        ' with Result still Cancel.
        Me.cmdSec.Enabled = False
        RefreshList()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each call creates a new dt and adds one more table style to grList. Each column's
    ''' MappingName has to match a column name returned by RefreshList's query for that column to
    ''' show data.
    ''' </summary>
    Private Sub Initialize_DataGrid()
        On Error GoTo ErrorHandler
        dt = New DataTable("ADRESLER")
        Dim aColumns As New ArrayList

        Dim col As New clsDataGridColumns
        With col
            .MappingName = "BASKOD"
            .HeaderText = "Kod"
            .Type = eType._STRING
            .Width = 120
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRADRES1"
            .HeaderText = "Adres 1"
            .Type = eType._STRING
            .Width = 180
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRYETKILI"
            .HeaderText = "Yetkili"
            .Type = eType._STRING
            .Width = 100
        End With
        aColumns.Add(col)


        col = New clsDataGridColumns
        With col
            .MappingName = "ADRADRES2"
            .HeaderText = "Adres 2"
            .Type = eType._STRING
            .Width = 180
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRADRES3"
            .HeaderText = "Adres 3"
            .Type = eType._STRING
            .Width = 180
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRPOSTAKOD"
            .HeaderText = "Posta kodu"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRULKE"
            .HeaderText = "Ülke"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "CARTEMINATTUT"
            .HeaderText = "Teminat"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRIL"
            .HeaderText = "İl"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRILCE"
            .HeaderText = "İlçe"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRTEL1"
            .HeaderText = "Tel 1"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRTEL2"
            .HeaderText = "Tel 2"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRTEL3"
            .HeaderText = "Tel 3"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRFAX1"
            .HeaderText = "Fax 1"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRFAX2"
            .HeaderText = "Fax 2"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        col = New clsDataGridColumns
        With col
            .MappingName = "ADRITEMNO"
            .HeaderText = "Adres no"
            .Type = eType._STRING
            .Width = 80
        End With
        aColumns.Add(col)

        ' The table name "ADRESLER" is passed along with the columns so the style can match dt
        ' once dt is bound as DataSource.
        grList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, aColumns))
        grList.RowHeadersVisible = False
        Exit Sub
ErrorHandler:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub RefreshList()
        On Error GoTo ErrorHandler
        Dim B_Result As Boolean
        Dim da As SqlClient.SqlDataAdapter
        Dim da_ce As SqlServerCe.SqlCeDataAdapter
        Dim sFilter As String = ""
        Dim sSQL As String
        bListing = True
        ' Clearing the rows makes a repeated search replace the list rather than append to it.
        dt.Rows.Clear()
        ' Zero selects the local CE database; any other value takes the remote branch.
        If bOnlineCariKart = 0 Then
            ' The local tables carry a "tb" prefix, so each branch builds its own filter and query
            ' text.
            sFilter = " AND tbADRESLER.ADRADRES1 LIKE @bul"
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                bListing = False

                Exit Sub
            End If

            ' The join with the header table supplies BASKOD, and the fixed BASKONU and BASMODUL
            ' values narrow which header rows match. WHERE 1 =1 lets every following clause begin
            ' with AND. Rows come back ordered by the first address line.
            sSQL = "SELECT     tbBASLIKTAN.BASKOD,tbADRESLER.ADRYETKILI, tbADRESLER.ADRADRES1, tbADRESLER.ADRADRES2, tbADRESLER.ADRADRES3, " & _
                "tbADRESLER.ADRPOSTAKOD, tbADRESLER.ADRULKE,  tbADRESLER.ADRIL, tbADRESLER.ADRILCE, tbADRESLER.ADRTEL1, " & _
                "tbADRESLER.ADRTEL2, tbADRESLER.ADRTEL3, tbADRESLER.ADRFAX1, tbADRESLER.ADRFAX2,tbADRESLER.ADRITEMNO " & _
                 "FROM         tbADRESLER WITH (NOLOCK) " & _
                 " INNER JOIN tbBASLIKTAN WITH (NOLOCK) ON tbADRESLER.ADRITEMNO = tbBASLIKTAN.BASITEMNO " & _
                 " WHERE 1 =1 " & _
                 " AND (tbBASLIKTAN.BASKONU = 41) AND (tbBASLIKTAN.BASMODUL = 2) " & sFilter & _
                 " AND tbADRESLER.ADRKOD1 = @carikod " & _
                 "ORDER BY tbADRESLER.ADRADRES1 "

            da_ce = New SqlServerCe.SqlCeDataAdapter(sSQL, dbConnCE)
            ' Wrapping the search text in % matches it anywhere in ADRADRES1; "Cad" becomes
            ' "%Cad%". An empty box gives "%%", which matches every non-null address.
            da_ce.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@bul", "%" & txtBul.Text & "%"))
            ' Appending "" turns a Nothing account code into an empty string, so the parameter
            ' always carries a string value.
            da_ce.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@carikod", m_cari_kod & ""))
            da_ce.Fill(dt)

            With grList
                .DataSource = dt
                ' After a fill that returns rows, the grid's current row is highlighted.
                If dt.Rows.Count > 0 Then .Select(.CurrentRowIndex)
            End With
            da_ce.Dispose()
        Else
            sFilter = " AND ADRESLER.ADRADRES1 LIKE @bul"

            ' StartDBConn reports whether the remote connection could be used. When it returns
            ' False, a message is shown and nothing is queried.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Sub
            Else : B_Result = True
            End If

            sSQL = "SELECT     BASLIKTAN.BASKOD,ADRESLER.ADRYETKILI, ADRESLER.ADRADRES1, ADRESLER.ADRADRES2, ADRESLER.ADRADRES3, " & _
                    "ADRPOSTAKOD, ADRESLER.ADRULKE,  ADRESLER.ADRIL, ADRESLER.ADRILCE, ADRESLER.ADRTEL1, " & _
                    "ADRESLER.ADRTEL2, ADRESLER.ADRTEL3, ADRESLER.ADRFAX1, ADRFAX2,ADRESLER.ADRITEMNO " & _
                     "FROM         ADRESLER WITH (NOLOCK) " & _
                     " INNER JOIN BASLIKTAN WITH (NOLOCK) ON ADRESLER.ADRITEMNO = BASLIKTAN.BASITEMNO " & _
                     " WHERE 1 =1 " & _
                     " AND (BASLIKTAN.BASKONU = 41) AND (BASLIKTAN.BASMODUL = 2) " & sFilter & _
                     " AND ADRESLER.ADRKOD1 = @carikod " & _
                     "ORDER BY ADRESLER.ADRADRES1 "

            da = New SqlClient.SqlDataAdapter(sSQL, dbConn)
            da.SelectCommand.Parameters.Add(New SqlClient.SqlParameter("@bul", "%" & txtBul.Text & "%"))
            da.SelectCommand.Parameters.Add(New SqlClient.SqlParameter("@carikod", m_cari_kod & ""))
            da.Fill(dt)

            With grList
                .DataSource = dt
                If dt.Rows.Count > 0 Then .Select(.CurrentRowIndex)
            End With
            da.Dispose()
        End If
        bListing = False
        Exit Sub
' Any runtime error in either branch lands here, and the error number and description are shown.
ErrorHandler:
        bListing = False
        MsgBox("HATA:RefreshList " & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub cmdSec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSec.Click
        Sec()
    End Sub

    Private Function Sec() As Object
        On Error GoTo ErrorHandler
        Dim cross As DataGridCell
        Dim row_index As Integer
        Dim clickedRows As DataTable
        Dim dr As DataRow

        With grList
            ' With no visible rows, Sec exits at once and leaves Result and sAdresKod untouched.
            If .VisibleRowCount <= 0 Then Exit Function
            cross = .CurrentCell
            row_index = cross.RowNumber
            ' The current cell's row number is used directly as an index into the rows of the
            ' bound DataTable.
            clickedRows = .DataSource()
            dr = clickedRows.Rows(row_index)
        End With

        cADRESLER = New clsADRESLER(True)
        cADRESLER.ADRKOD1 = m_cari_kod
        ' The key fields are trimmed before being handed to clsADRESLER to load the full address
        ' record.
        cADRESLER.ADRITEMNO = Trim(dr("ADRITEMNO"))

        sAdresKod = Trim(dr("BASKOD"))
        ' The value 1 loads through Select_Online and every other value through Select_Local.
        If bOnlineCariKart = 1 Then
            cADRESLER.Select_Online()
        Else
            cADRESLER.Select_Local()
        End If

        ' OK is set only after the record has loaded. An error in the load jumps to the handler,
        ' so the form stays open with Result still Cancel.
        Result = Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Function
ErrorHandler:
        MsgBox("HATA:Sec " & Err.Number & " " & Err.Description)
    End Function

    Private Sub btnBul_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBul.Click
        ' Reruns the query with the current text of txtBul as the address filter.
        RefreshList()
    End Sub

    Private Sub txtBul_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBul.TextChanged

    End Sub
#End Region

End Class
