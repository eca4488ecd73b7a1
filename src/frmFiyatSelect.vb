''' <summary>
''' A modal price picker for one stock code: FormSelect stores the code, sets up the grid columns,
''' loads the price rows and then shows the dialog. Rows come from the local SQL Server CE database
''' or, when bOnlineCariKart is nonzero, from the remote SQL Server, where the latest net purchase
''' price is also shown in a label. Picking a row copies its fields into cSTKFIYAT and sets Result
''' to Ok, while other exits leave Result at Cancel. bListing stays raised while rows load, so the
''' Closing handler refuses to close the form mid-load.
''' </summary>
Public Class frmFiyatSelect

    'Stok fiyatları

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Starts as Cancel, so any close other than a pick reports a cancel to the caller.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' The caller reads this after the dialog returns; it is replaced by a new filled instance only
    ''' when a row is picked.
    ''' </summary>
    Public cSTKFIYAT As New clsSTKFIYAT(False)
    ''' <summary>
    ''' Created in Initialize_DataGrid, so RefreshList must run after it or the Rows.Clear call
    ''' fails into its error handler.
    ''' </summary>
    Private dt As DataTable

    ''' <summary>
    ''' True only while RefreshList runs; checked by the Closing handler.
    ''' </summary>
    Private bListing As Boolean
    Private STKKOD As String

    ''' <summary>
    ''' The order matters: the code must be set before RefreshList builds its filter, and the table
    ''' must exist before it is filled.
    ''' </summary>
    Public Sub FormSelect(ByVal _STKKOD As String)

        STKKOD = _STKKOD
        Initialize_DataGrid()
        RefreshList()

        ' Blocks until the form closes, so Result and cSTKFIYAT are final when this method
        ' returns.
        Me.ShowDialog()

    End Sub

    Private Sub Initialize_DataGrid()

        On Error GoTo hata_

        Dim c As clsDataGridColumns
        Dim colList As New ArrayList

        ' The table style added below is keyed by this table name, so the bound table must keep
        ' the name "STKFIYAT".
        dt = New DataTable("STKFIYAT")

        c = New clsDataGridColumns
        With c
            .MappingName = "STKFIYTUTAR"
            .HeaderText = "Fiyat"
            .Type = eType._STRING           ' Column Glass type (_DATE...)
            .Width = 50                    ' Column Glass Width
        End With
        colList.Add(c)

        c = New clsDataGridColumns
        With c
            .MappingName = "STKFIYDOVKOD"
            .HeaderText = "Döviz cinsi"
            .Type = eType._STRING           ' Column Glass type (_DATE...)
            .Width = 70                    ' Column Glass Width
        End With
        colList.Add(c)

        c = New clsDataGridColumns
        With c
            .MappingName = "STKFTFIYACK"
            .HeaderText = "Fiyat açıklama"
            .Type = eType._STRING           ' Column Glass type (_DATE...)
            .Width = 80                    ' Column Glass Width
        End With
        colList.Add(c)

        c = New clsDataGridColumns
        With c
            .MappingName = "STKFIYKDVNO"
            .HeaderText = "Kdv no"
            .Type = eType._STRING           ' Column Glass type (_DATE...)
            .Width = 60                    ' Column Glass Width
        End With
        colList.Add(c)

        c = New clsDataGridColumns
        With c
            .MappingName = "STKFIYKDVFLAG"
            .HeaderText = "Kdv dahil"
            .Type = eType._STRING           ' Column Glass type (_DATE...)
            .Width = 60                    ' Column Glass Width
        End With
        colList.Add(c)

        c = New clsDataGridColumns
        With c
            .MappingName = "STKFTFIYADI"
            .HeaderText = "Fiyat tipi"
            .Type = eType._STRING           ' Column Glass type (_DATE...)
            .Width = 70                    ' Column Glass Width
        End With
        colList.Add(c)

        c = New clsDataGridColumns
        With c
            .MappingName = "STKFIYNO"
            .HeaderText = "Fiyat No"
            .Type = eType._STRING           ' Column Glass type (_DATE...)
            .Width = 60                    ' Column Glass Width
        End With
        colList.Add(c)

        ' Hides row headers so only the mapped columns show.
        dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, colList))
        dgList.RowHeadersVisible = False


        Exit Sub

hata_:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub RefreshList()

        On Error GoTo hata_


        Dim sSQL As String
        Dim wSTKFIYAT As String = ""
        Dim wSTKFATHAR As String = ""
        Dim bConnFlag As Boolean = False

        ' Raised before any work so a close request during loading is refused.
        bListing = True

        dt.Rows.Clear()

        ' Both filters use the same @STKKOD parameter; "WHERE 1=1" lets them be appended with a
        ' leading AND.
        wSTKFIYAT = " AND STKFIYSTKKOD = @STKKOD"
        wSTKFATHAR = " AND FATHARSTKKOD = @STKKOD"

        If bOnlineCariKart = 0 Then

            ' This method never opens or closes the local connection; it must already be open.
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                GoTo cikis_
            End If

            sSQL = "SELECT     tbSTKFIYAT.STKFIYTUTAR, tbSTKFIYAT.STKFIYDOVKOD, tbSTKFIYAT.STKFIYKDVNO, tbSTKFIYAT.STKFIYKDVFLAG, tbSTKFIYTIP.STKFTFIYADI, " & _
                        " tbSTKFIYTIP.STKFTFIYACK, tbSTKFIYAT.STKFIYDOVTUR " & _
                        " FROM tbSTKFIYAT INNER JOIN " & _
                        "           tbSTKFIYTIP ON tbSTKFIYAT.STKFIYNO = tbSTKFIYTIP.STKFTFIYNO " & _
                        "           WHERE 1=1 " & wSTKFIYAT & ""

            Dim dacomm As New SqlServerCe.SqlCeDataAdapter(sSQL, dbConnCE)
            ' A Nothing code is sent as an empty string rather than left unset.
            dacomm.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", If(STKKOD, "")))
            dacomm.Fill(dt)

        Else

            ' The remote connection is opened for this call only, and bConnFlag records that so
            ' both the normal and the error path close it.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                GoTo cikis_
            End If
            bConnFlag = True

            sSQL = "SELECT     STKFIYAT.STKFIYTUTAR, STKFIYAT.STKFIYDOVKOD, STKFIYAT.STKFIYKDVNO, STKFIYAT.STKFIYKDVFLAG, STKFIYTIP.STKFTFIYADI, " & _
                  " STKFIYTIP.STKFTFIYACK, STKFIYAT.STKFIYDOVTUR " & _
                  " FROM STKFIYAT INNER JOIN " & _
                  "           STKFIYTIP ON STKFIYAT.STKFIYNO = STKFIYTIP.STKFTFIYNO " & _
                  "           WHERE 1=1 " & wSTKFIYAT & ""

            Dim dacomm As New SqlClient.SqlDataAdapter(sSQL, dbConn)
            dacomm.SelectCommand.Parameters.Add(New SqlClient.SqlParameter("@STKKOD", If(STKKOD, "")))
            dacomm.Fill(dt)


            'SON net alış fiyatı
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = dbConn
            ' TOP 1 with date and then reference number descending picks the newest matching
            ' invoice line, with the higher reference number winning on equal dates.
            sSQL = "SELECT TOP 1 FATHARNETFIYAT FROM FATHAR " & _
                  " WHERE FATHARTIPI = 1 AND FATHARGCFLAG = 1 " & wSTKFATHAR & _
                  " ORDER BY FATHARTAR DESC,FATHARREFNO DESC"
            cmd.CommandText = sSQL
            cmd.Parameters.Add(New SqlClient.SqlParameter("@STKKOD", If(STKKOD, "")))
            ' 0 is the fallback passed to IfDBNull, formatted like any other price with
            ' PARA_FORMAT.
            lblSonAlisFiyati.Text = Format(IfDBNull(cmd.ExecuteScalar, 0), PARA_FORMAT)

            If bConnFlag = True Then
                bConnFlag = False
                StopDBConn()
            End If
        End If

        ' Bound only after a successful fill; the jumps to cikis_ skip this.
        dgList.DataSource = dt

' Also reached when a connection check fails; no remote connection is open then, so only the flag
' is cleared.
cikis_:
        bListing = False

        Exit Sub

' Clears the flag and closes any remote connection this call opened before showing the error, so
' the form can still be closed.
hata_:
        bListing = False
        If bConnFlag = True Then
            bConnFlag = False
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        ' Toggles the on-screen keyboard; any failure is ignored.
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        Sec()
    End Sub

    Private Sub Sec()

        Dim workRow As DataRow
        Dim rowList As New DataTable
        Dim nRow As Long

        With dgList
            ' With no rows nothing is picked and the form stays open.
            If .VisibleRowCount <= 0 Then
                Exit Sub
            End If

            ' The current cell's row number is used as the index into the bound table.
            nRow = .CurrentCell.RowNumber
            rowList = .DataSource
            workRow = rowList.Rows(nRow)
        End With

        cSTKFIYAT = New clsSTKFIYAT(True)

        cSTKFIYAT.STKFIYTUTAR = Trim(workRow("STKFIYTUTAR"))
        cSTKFIYAT.STKFIYDOVKOD = Trim(workRow("STKFIYDOVKOD"))
        cSTKFIYAT.STKFIYKDVNO = Trim(workRow("STKFIYKDVNO"))
        cSTKFIYAT.STKFIYKDVFLAG = Trim(workRow("STKFIYKDVFLAG"))
        ' STKFIYDOVTUR is returned by both queries though the grid has no column for it, so it is
        ' still present in the row.
        cSTKFIYAT.STKFIYDOVTUR = Trim(workRow("STKFIYDOVTUR"))

        Result = MsgBoxResult.Ok
        Me.Close()

    End Sub

    Private Sub frmFiyatSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Cancelling the close keeps the dialog open until loading finishes.
        If bListing = True Then
            MsgBox("İşlem devam ediyor. Formdan çıkamazsınız.", MsgBoxStyle.Information)
            e.Cancel = True
        Else

        End If

    End Sub

End Class
