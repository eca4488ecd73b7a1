''' <summary>
''' Lets the user search customer account cards ("cari") and pick one, returning the choice to the
''' caller through the public Result and cCARKART fields. FormSelect sets up the grid columns and
''' shows the form modally. cmdBul or Enter in txtCariKod runs RefreshList, which fills the shared
''' DataTable dt from the local SQL CE database or, when bOnlineCariKart is nonzero, the remote SQL
''' Server. Sec and the other row buttons read CARKOD from the grid's current row. bListing blocks
''' closing while a query runs, and pnlAdresDetay overlays the form with address details for the
''' selected row.
''' </summary>
Public Class frmCariKartSelect

    ''' <summary>
    ''' Stays Cancel unless Sec completes a selection, so a caller reading it after ShowDialog sees
    ''' Cancel for Vazgec, the window close box, or a declined warning.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    ''' <summary>
    ''' Filled by Sec with the chosen card's data; the caller reads it once Result is Ok.
    ''' </summary>
    Public cCARKART As New clsCARKART(True)

    ''' <summary>
    ''' True while RefreshList is querying; the Closing handler refuses to close the form while it
    ''' is set.
    ''' </summary>
    Dim bListing As Boolean
    ''' <summary>
    ''' Makes the Activated handler set the initial focus only once, not every time the form regains
    ''' activation.
    ''' </summary>
    Dim bActivated As Boolean
    ''' <summary>
    ''' Created in Initialize_DataGrid and reused by every RefreshList, so FormSelect must run
    ''' before any search or RefreshList has no table to clear.
    ''' </summary>
    Dim dt As DataTable

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' When kisit_CariDokum is 0 the statement button is disabled for the whole life of the
        ' form.
        If kisit_CariDokum = 0 Then
            cmdDokum.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Entry point for callers: the grid styles must exist before the modal loop starts, and
    ''' ShowDialog blocks until Vazgec or Sec closes the form.
    ''' </summary>
    Public Sub FormSelect()
        Call Initialize_DataGrid()
        Me.ActiveControl = Me.txtCariKod
        Me.ShowDialog()
    End Sub

    Private Sub Initialize_DataGrid()
        On Error GoTo HataVar
        Dim clm As clsDataGridColumns
        Dim tblcols As New ArrayList
        ' The table name "CARKART" is what the table style built below is matched against, so the
        ' styles apply only while the grid is bound to this table.
        dt = New DataTable("CARKART")

        'CARKOD,CARUNVAN,CARBAKIYE,CARKREDILIMIT,CARRISKLIMIT,CARTEMINATTUT,CARSIPSATIMLIMIT 
        clm = New clsDataGridColumns
        With clm
            .MappingName = "CARKOD"
            .HeaderText = "Cari Kod "
            .Type = eType._STRING
            .Width = 60
        End With
        tblcols.Add(clm)

        clm = New clsDataGridColumns
        With clm
            .MappingName = "CARUNVAN"
            .HeaderText = "Cari Ünvan"
            .Type = eType._STRING
            .Width = 180
        End With
        tblcols.Add(clm)


        clm = New clsDataGridColumns
        With clm
            .MappingName = "CARBAKIYE"
            .HeaderText = "Cari Bakiye"
            .Type = eType._STRING
            .Width = 180
        End With
        tblcols.Add(clm)


        clm = New clsDataGridColumns
        With clm
            .MappingName = "CARKREDILIMIT"
            .HeaderText = "Kredi Limiri"
            .Type = eType._STRING
            .Width = 80
        End With
        tblcols.Add(clm)


        clm = New clsDataGridColumns
        With clm
            .MappingName = "CARRISKLIMIT"
            .HeaderText = "Risk Limiti"
            .Type = eType._STRING
            .Width = 80
        End With
        tblcols.Add(clm)

        clm = New clsDataGridColumns
        With clm
            .MappingName = "CARTEMINATTUT"
            .HeaderText = "Teminat"
            .Type = eType._STRING
            .Width = 80
        End With
        tblcols.Add(clm)


        clm = New clsDataGridColumns
        With clm
            .MappingName = "CARSIPSATIMLIMIT"
            .HeaderText = "Sip.Mal Satım Limit"
            .Type = eType._STRING
            .Width = 80
        End With
        tblcols.Add(clm)

        ' Registered once per form instance; calling this again would add a second style with the
        ' same mapping name.
        Me.dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, tblcols))
        Me.dgList.RowHeadersVisible = False
        Exit Sub
HataVar:
        ' Errors are only reported; the form still opens without custom column styles.
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid contents from scratch: clears dt, builds AND conditions plus named
    ''' parameters, then fills dt from the local or remote source. Every condition hangs off "WHERE
    ''' 1=1", so any combination, including none, gives valid SQL.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo HataVar
        Dim dbAdapter As SqlServerCe.SqlCeDataAdapter
        Dim sConditions As String = ""
        Dim sFilter As String
        Dim bServerCon As Boolean
        Dim dbAdapterSrv As SqlClient.SqlDataAdapter
        Dim dicParams As New Dictionary(Of String, String)

        bListing = True

        ' Rows are cleared before the connection checks, so a failed connection leaves an empty
        ' list.
        dt.Rows.Clear()

        sConditions = ""

        ' When glb_bKullanilmayanCarileriGoster is 0, rows with CARCALFLAG = 0 are excluded; the
        ' remote query below also requires CARCALFLAG=1 whatever this setting is.
        If glb_bKullanilmayanCarileriGoster = 0 Then
            sConditions &= " AND CARCALFLAG <> 0 "
        End If

        If Trim(Me.txtCariKod.Text) <> "" Then
            ' sFilter is only assigned here; otherwise it stays Nothing, which concatenates as an
            ' empty string. Example with text "ab": flag 0 gives the pattern "%ab%" (anywhere in
            ' the value), nonzero gives "ab%" (start only).
            If glb_bCariFiltreyiTekstinBasinaUygula = 0 Then
                sFilter = "%"
            End If
            ' Both code and title are matched against the same pattern; separate parameter names
            ' keep each placeholder bound once.
            sConditions &= " AND (CARKOD Like @pAra1 OR CARUNVAN Like @pAra2) "
            dicParams.Add("@pAra1", sFilter & Trim(Me.txtCariKod.Text) & "%")
            dicParams.Add("@pAra2", sFilter & Trim(Me.txtCariKod.Text) & "%")
        End If

        ' sStartCariKod and sEndCariKod bound an inclusive CARKOD range, and either end may be
        ' used alone.
        If sStartCariKod <> "" Then
            sConditions &= " AND CARKOD>=@pStartKod "
            dicParams.Add("@pStartKod", sStartCariKod)
        End If

        If sEndCariKod <> "" Then
            sConditions &= " AND CARKOD<=@pEndKod "
            dicParams.Add("@pEndKod", sEndCariKod)
        End If

        ' Each non-empty glb_sCAROZKOD1..5 adds an exact-match condition on its column, so several
        ' filters narrow the result together.
        If glb_sCAROZKOD1 <> "" Then
            sConditions &= " AND CAROZKOD1 = @pOzKod1"
            dicParams.Add("@pOzKod1", glb_sCAROZKOD1)
        End If

        If glb_sCAROZKOD2 <> "" Then
            sConditions &= " AND CAROZKOD2 = @pOzKod2"
            dicParams.Add("@pOzKod2", glb_sCAROZKOD2)
        End If

        If glb_sCAROZKOD3 <> "" Then
            sConditions &= " AND CAROZKOD3 = @pOzKod3"
            dicParams.Add("@pOzKod3", glb_sCAROZKOD3)
        End If

        If glb_sCAROZKOD4 <> "" Then
            sConditions &= " AND CAROZKOD4 = @pOzKod4"
            dicParams.Add("@pOzKod4", glb_sCAROZKOD4)
        End If

        If glb_sCAROZKOD5 <> "" Then
            sConditions &= " AND CAROZKOD5 = @pOzKod5"
            dicParams.Add("@pOzKod5", glb_sCAROZKOD5)
        End If

        ' Same conditions and parameters for both sources; only the table name, adapter type and
        ' the extra CARCALFLAG=1 on the server differ.
        If bOnlineCariKart = 0 Then
            ' The local connection is expected to be open already; it is checked but never opened
            ' here.
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                GoTo L0
            End If

            Dim sSQLCE As String = "SELECT CARKOD,CARUNVAN,CARBAKIYE,CARKREDILIMIT,CARRISKLIMIT,CARTEMINATTUT,CARSIPSATIMLIMIT " & _
                " FROM tbCARKART " & _
                " WHERE 1=1 " & sConditions & _
                "  ORDER BY CARUNVAN"

            dbAdapter = New SqlServerCe.SqlCeDataAdapter(sSQLCE, dbConnCE)
            For Each kvParam As KeyValuePair(Of String, String) In dicParams
                dbAdapter.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter(kvParam.Key, kvParam.Value))
            Next

            dbAdapter.Fill(dt)
        Else
            bServerCon = False
            ' The remote connection is opened per query and closed again after the fill;
            ' bServerCon records whether it must be closed on the error path.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                GoTo L0
            End If

            bServerCon = True

            Dim sSQL As String = "SELECT CARKOD,CARUNVAN,CARBAKIYE,CARKREDILIMIT,CARRISKLIMIT,CARTEMINATTUT,CARSIPSATIMLIMIT " & _
              " FROM CARKART " & _
              " WHERE 1=1 AND CARCALFLAG=1 " & sConditions & _
              "  ORDER BY CARUNVAN"

            dbAdapterSrv = New SqlClient.SqlDataAdapter(sSQL, dbConn)
            For Each kvParam As KeyValuePair(Of String, String) In dicParams
                dbAdapterSrv.SelectCommand.Parameters.Add(New SqlClient.SqlParameter(kvParam.Key, kvParam.Value))
            Next

            dbAdapterSrv.Fill(dt)

            If bServerCon = True Then
                bServerCon = False
                StopDBConn()
            End If
        End If

        ' Skipped when a connection fails, so the grid keeps whatever binding it had before.
        Me.dgList.DataSource = dt
L0:
        bListing = False
        Exit Sub
HataVar:
        ' Clears the flag on errors too, so the form can still be closed after a failed query.
        bListing = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If bServerCon = True Then
            StopDBConn()
        End If
    End Sub

    Private Sub frmCariKartSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Cancelling Closing here stops both the buttons' Me.Close calls and the window close box
        ' while a query runs.
        If bListing = True Then
            MsgBox("İşlem devam ediyor. Formdan çıkamazsınız.", MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        Call Sec()
    End Sub

    ''' <summary>
    ''' Confirms the current grid row: loads the full card by CARKOD into a new clsCARKART, shows
    ''' its warning if it has one, then closes the form with Result set to Ok.
    ''' </summary>
    Private Sub Sec()
        Dim dtr As DataRow
        Dim dt As New DataTable
        Dim intRow As Long
        Dim command As SqlServerCe.SqlCeCommand
        Dim commandSrv As SqlClient.SqlCommand

        With Me.dgList
            If .VisibleRowCount <= 0 Then
                Exit Sub
            End If

            intRow = .CurrentCell.RowNumber

            dt = .DataSource
            ' The grid's current row number is used directly as an index into the bound table,
            ' which assumes the grid shows rows in table order.
            dtr = dt.Rows.Item(intRow)

            ' A fresh object each time keeps fields from an earlier selection from carrying over.
            Me.cCARKART = New clsCARKART(True)
            Me.cCARKART.CARKOD = Trim(CType(dtr("CARKOD"), String))

            ' The full card comes from the same source that RefreshList listed from.
            If bOnlineCariKart = 0 Then
                cCARKART.Select_Local()
            Else
                cCARKART.Select_Online()
            End If

            ' A non-blank CARUYARI must be shown and confirmed with Yes; any other answer leaves
            ' the form open and Result unchanged.
            If Trim(Me.cCARKART.CARUYARI) <> "" Then
                MsgBox(Me.cCARKART.CARUYARI, MsgBoxStyle.Critical, "UYARI")
                If MsgBox("Uyarıyı okudunuz mu?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "?") <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            Me.Result = MsgBoxResult.Ok
            Me.Close()

        End With


    End Sub

    Private Sub frmCariKartSelect_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires again whenever the form regains focus (for example after a child form
        ' closes); focus is forced onto the search box only on the first activation.
        If bActivated = True Then Exit Sub
        bActivated = True

        txtCariKod.Focus()
    End Sub

    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        Call RefreshList()
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        ' LoadKeyboard receives the current text and its return value replaces it; any error is
        ' ignored and the text stays as it was.
        Me.txtCariKod.Text = LoadKeyboard(Me.txtCariKod.Text, "")
    End Sub

    Private Sub txtCariKod_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCariKod.KeyPress
        ' Character 13 is Enter: it hides the input panel, runs the search, and empties the box
        ' for the next entry, so the box text does not persist after a search.
        If Asc(e.KeyChar) = 13 Then
            If InputPanel1.Enabled = True Then InputPanel1.Enabled = False
            Call cmdBul_Click(sender, e)
            txtCariKod.Text = ""
            txtCariKod.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the statement form for the selected row's CARKOD; the button stays disabled when
    ''' kisit_CariDokum is 0.
    ''' </summary>
    Private Sub cmdDokum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDokum.Click
        On Error GoTo HataVar
        Dim sCarKod As String
        Dim dtr As DataRow
        Dim dt As New DataTable
        Dim intRow As Long
        With Me.dgList
            If .VisibleRowCount <= 0 Then
                MsgBox("Lütfen bir cari seçiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If

            intRow = .CurrentCell.RowNumber

            dt = .DataSource
            dtr = dt.Rows.Item(intRow)

            sCarKod = Trim(CStr(dtr("CARKOD")))
        End With

        Dim cForm As New frmCariHareket

        With cForm
            ' FormShow is called before Dispose and is assumed to return only after the child form
            ' is finished.
            .FormShow(sCarKod)
            .Dispose()
        End With

        Exit Sub
HataVar:
        MsgBox("HATA(cmdDokum_Click): " & Err.Number & " " & Err.Description)
    End Sub

    Private Sub txtCariKod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCariKod.GotFocus
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Opens the selected card for editing and reloads the list only when the edit form reports Ok,
    ''' so unsaved edits cost no query.
    ''' </summary>
    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        On Error GoTo HataVar
        Dim dtr As DataRow
        Dim dt As New DataTable
        Dim dgc As DataGridCell
        Dim intRow As Long

        With Me.dgList
            If .VisibleRowCount <= 0 Then
                Exit Sub
            End If

            dgc = .CurrentCell
            intRow = dgc.RowNumber

            dt = .DataSource
            dtr = dt.Rows.Item(intRow)
        End With

        Dim cForm As New frmCariKartItem

        With cForm
            ' The code is read from the row before the edit, so a changed code only appears once
            ' the list is refreshed.
            .FormEdit(Trim(CStr(dtr("CARKOD"))))

            If .Result = MsgBoxResult.Ok Then
                Call RefreshList()
            End If

            .Dispose()
        End With

        Exit Sub
HataVar:
        MsgBox("(cmdDuzelt) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' After a new card is saved its code is placed in the search box before refreshing, so the
    ''' list is narrowed to match the new card.
    ''' </summary>
    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        On Error GoTo HataVar

        Dim cForm As New frmCariKartItem
        With cForm
            .FormNew()
            If .Result = MsgBoxResult.Ok Then
                Me.txtCariKod.Text = .cCARKART.CARKOD
                RefreshList()
            End If

            .Dispose()
        End With

        Exit Sub
HataVar:
        MsgBox("(cmdYeni) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Double-clicking a row works the same as the select button.
    ''' </summary>
    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        Call Sec()
    End Sub

    ''' <summary>
    ''' Same row lookup as cmdDokum_Click, but opens the delivery-note form for the selected CARKOD.
    ''' </summary>
    Private Sub cmdIrsaliyeler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIrsaliyeler.Click
        On Error GoTo HataVar
        Dim sCarKod As String
        Dim dtr As DataRow
        Dim dt As New DataTable
        Dim intRow As Long
        With Me.dgList
            If .VisibleRowCount <= 0 Then
                MsgBox("Lütfen bir cari seçiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If

            intRow = .CurrentCell.RowNumber

            dt = .DataSource
            dtr = dt.Rows.Item(intRow)

            sCarKod = Trim(CStr(dtr("CARKOD")))
        End With

        Dim cForm As New frmCariIrsaliyeler

        With cForm
            .FormShow(sCarKod)
            .Dispose()
        End With

        Exit Sub

HataVar:
        MsgBox("(cmdIrsaliyeler_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Shows the address panel for the selected card. The query joins addresses to headers, fixes
    ''' BASKONU and BASMODUL to constant values, and matches ADRKOD1 to the row's CARKOD. Local and
    ''' remote branches differ only in table prefix, command type and connection handling.
    ''' </summary>
    Private Sub btnDetay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetay.Click
        On Error GoTo L1
        Dim bServerOK As Boolean
        Dim command As New SqlServerCe.SqlCeCommand
        Dim commandSrv As New SqlClient.SqlCommand
        Dim dtr As DataRow
        Dim dt As New DataTable
        Dim intRow As Long
        With Me.dgList
            If .VisibleRowCount <= 0 Then
                Exit Sub
            End If
            intRow = .CurrentCell.RowNumber

            dt = .DataSource
            dtr = dt.Rows.Item(intRow)
        End With

        Dim dataread As SqlServerCe.SqlCeDataReader
        Dim dataReadSrv As SqlClient.SqlDataReader
        Dim sSQL As String

        If bOnlineCariKart = 0 Then
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                Exit Sub
            End If
            sSQL = "SELECT     tbBASLIKTAN.BASKOD,tbADRESLER.ADRYETKILI, tbADRESLER.ADRADRES1, tbADRESLER.ADRADRES2, tbADRESLER.ADRADRES3, " & _
                                "tbADRESLER.ADRPOSTAKOD, tbADRESLER.ADRULKE,  tbADRESLER.ADRIL, tbADRESLER.ADRILCE, " & _
                                "tbADRESLER.ADRTEL1, tbADRESLER.ADRTEL2, tbADRESLER.ADRTEL3, tbADRESLER.ADRFAX1, tbADRESLER.ADRFAX2," & _
                                "tbADRESLER.ADRITEMNO " & _
                                "FROM         tbADRESLER WITH (NOLOCK)  " & _
                                "INNER JOIN tbBASLIKTAN WITH (NOLOCK) ON tbADRESLER.ADRITEMNO = tbBASLIKTAN.BASITEMNO  " & _
                                "WHERE 1 =1  AND (tbBASLIKTAN.BASKONU = 41) AND (tbBASLIKTAN.BASMODUL = 2)  " & _
                                "AND tbADRESLER.ADRKOD1 = @pKod " & _
                                "ORDER BY tbADRESLER.ADRADRES1 "

            command = New SqlServerCe.SqlCeCommand
            With command
                .Connection = dbConnCE
                .CommandText = sSQL
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@pKod", Trim(CStr(dtr("CARKOD")))))
                dataread = .ExecuteReader
            End With

            ' The panel is stretched over the whole working area and shown before any rows are
            ' read, so with no matching address it appears with its previous label values.
            Me.pnlAdresDetay.Top = 0
            Me.pnlAdresDetay.Left = 0
            Me.pnlAdresDetay.Width = Screen.PrimaryScreen.WorkingArea.Width
            Me.pnlAdresDetay.Height = Screen.PrimaryScreen.WorkingArea.Height
            Me.pnlAdresDetay.Visible = True
            Me.pnlAdresDetay.BringToFront()

            ' Each row overwrites the same labels, so with several addresses the last one in
            ' ADRADRES1 order is the one left on screen.
            While dataread.Read()
                ' A NULL column is shown as an empty label.
                Me.lblKod.Text = dataread("BASKOD").ToString()
                Me.lblAdr1.Text = dataread("ADRADRES1").ToString()
                Me.lblYetkili.Text = dataread("ADRYETKILI").ToString()
                Me.lblAdr2.Text = dataread("ADRADRES2").ToString()
                Me.lblAdr3.Text = dataread("ADRADRES3").ToString()
                Me.lblIl.Text = dataread("ADRIL").ToString()
                Me.lblIlce.Text = dataread("ADRILCE").ToString()
                Me.lblTel1.Text = dataread("ADRTEL1").ToString()
                Me.lblTel2.Text = dataread("ADRTEL2").ToString()
            End While

            dataread.Close()
            dataread.Dispose()

        Else

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Set just after a successful StartDBConn so the error handler knows the remote
            ' connection must be closed.
            bServerOK = True


            sSQL = "SELECT     BASLIKTAN.BASKOD,ADRESLER.ADRYETKILI, ADRESLER.ADRADRES1, ADRESLER.ADRADRES2, ADRESLER.ADRADRES3, ADRPOSTAKOD, " & _
                                        "ADRESLER.ADRULKE,  ADRESLER.ADRIL, ADRESLER.ADRILCE, ADRESLER.ADRTEL1, " & _
                                        "ADRESLER.ADRTEL2, ADRESLER.ADRTEL3, ADRESLER.ADRFAX1, ADRFAX2,ADRESLER.ADRITEMNO " & _
                                        "FROM         ADRESLER WITH (NOLOCK)  " & _
                                        "INNER JOIN BASLIKTAN WITH (NOLOCK) ON ADRESLER.ADRITEMNO = BASLIKTAN.BASITEMNO  " & _
                                        "WHERE 1 =1  AND (BASLIKTAN.BASKONU = 41) AND (BASLIKTAN.BASMODUL = 2)  " & _
                                        "AND ADRESLER.ADRKOD1 = @pKod " & _
                                        "ORDER BY ADRESLER.ADRADRES1 "

            commandSrv = New SqlClient.SqlCommand

            With commandSrv
                .Connection = dbConn
                .CommandText = sSQL
                .Parameters.Add(New SqlClient.SqlParameter("@pKod", Trim(CStr(dtr("CARKOD")))))
                dataReadSrv = .ExecuteReader
            End With

            Me.pnlAdresDetay.Top = 0
            Me.pnlAdresDetay.Left = 0
            Me.pnlAdresDetay.Width = Screen.PrimaryScreen.WorkingArea.Width
            Me.pnlAdresDetay.Height = Screen.PrimaryScreen.WorkingArea.Height
            Me.pnlAdresDetay.Visible = True
            Me.pnlAdresDetay.BringToFront()

            While dataReadSrv.Read()
                Me.lblKod.Text = dataReadSrv("BASKOD").ToString()
                Me.lblAdr1.Text = dataReadSrv("ADRADRES1").ToString()
                Me.lblYetkili.Text = dataReadSrv("ADRYETKILI").ToString()
                Me.lblAdr2.Text = dataReadSrv("ADRADRES2").ToString()
                Me.lblAdr3.Text = dataReadSrv("ADRADRES3").ToString()
                Me.lblIl.Text = dataReadSrv("ADRIL").ToString()
                Me.lblIlce.Text = dataReadSrv("ADRILCE").ToString()
                Me.lblTel1.Text = dataReadSrv("ADRTEL1").ToString()
                Me.lblTel2.Text = dataReadSrv("ADRTEL2").ToString()
            End While

            dataReadSrv.Close()
            bServerOK = False
            StopDBConn()
        End If

        Exit Sub

' Shared error path: reports the error, closes whichever reader was opened, and closes the remote
' connection if it was opened.
L1:
        MsgBox("(btnDetay_Click) Hata:" & Err.Number & "-" & Err.Description)
        If Not dataread Is Nothing Then
            dataread.Close()
            dataread.Dispose()
        End If
        If Not dataReadSrv Is Nothing Then
            dataReadSrv.Close()
        End If
        If bServerOK = True Then
            StopDBConn()
        End If
    End Sub

    ''' <summary>
    ''' Only hides the address panel; the labels keep their values until the next detail query.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.pnlAdresDetay.Visible = False
    End Sub

    Private Sub txtCariKod_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCariKod.TextChanged

    End Sub

    Private Sub frmCariKartSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
    End Sub

End Class
