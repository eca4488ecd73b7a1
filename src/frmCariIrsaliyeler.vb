' Lists the ten most recent documents of one account code and lets the user open the lines of the
' selected one. FormShow stores the code, builds the grid style over a new DataTable, fills it
' from IRSFIS joined with IRSFISTIP and waits in ShowDialog. The Detay button reads IRSFISREFNO
' from the current row and opens frmCariIrsaliyeDetay modally with it. This list closes once the
' detail form returns.
Imports System.Data.SqlClient
Public Class frmCariIrsaliyeler

    Private dt As DataTable
    ''' <summary>
    ''' Account code the query filters on; FormShow sets it.
    ''' </summary>
    Private CARKOD As String

    Public Sub FormShow(ByVal _CARKOD As String)
        CARKOD = _CARKOD
        Initialize_DataGrid()
        RefreshList()
        Me.ShowDialog()
    End Sub

    Private Sub RefreshList()
        On Error GoTo HATA

        Dim bSuc As Boolean = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Exit Sub
        End If
        bSuc = True

        ' The inner join adds the type description from IRSFISTIP, so a document whose IRSFISTIPI
        ' has no matching IRSFTNO is left out. TOP 10 with ORDER BY IRSFISREFNO DESC keeps the ten
        ' highest reference numbers: for 15 documents numbered 1 to 15, it shows 15 down to 6.
        Dim cmdstr As String = "SELECT TOP 10 IRSFIS.IRSFISREFNO,IRSFIS.IRSFISACIKLAMA1 ,IRSFIS.IRSFISTAR,IRSFIS.IRSFISEVRAKNO1,IRSFIS.IRSFISTIPI,ROUND(IRSFIS.IRSFISGENTOPLAM,2) as IRSFISGENTOPLAM,IRSFISTIP.IRSFTACIKLAMA  " & _
                              "FROM IRSFIS WITH (NOLOCK) INNER JOIN  IRSFISTIP WITH (NOLOCK) ON IRSFISTIP.IRSFTNO =IRSFIS.IRSFISTIPI " & _
                              " WHERE IRSFIS.IRSFISCARKOD = @CARKOD ORDER BY IRSFIS.IRSFISREFNO DESC"

        Dim da As New SqlDataAdapter(cmdstr, dbConn)
        ' A Nothing code is passed as an empty string, so the parameter always carries a value and
        ' matches only rows whose account code is empty.
        da.SelectCommand.Parameters.Add(New SqlParameter("@CARKOD", If(CARKOD, String.Empty)))

        da.Fill(dt)

        dgList.DataSource = dt

        dt.Dispose()
        da.Dispose()

        Exit Sub
HATA:
        If bSuc = True Then StopDBConn()
        MsgBox("HATA: " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Registers the column style under the name IRSFIS, matching the DataTable that RefreshList
    ''' later fills; IRSFISREFNO gets width 0, yet Sec still reads it from the bound row.
    ''' </summary>
    Private Sub Initialize_DataGrid()
        On Error GoTo HATA

        dt = New DataTable("IRSFIS")

        Dim dgcol As clsDataGridColumns
        Dim dgcolArray As New ArrayList

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSFISREFNO" : .HeaderText = "IRSFISREFNO" : .Type = eType._INTEGER : .Width = 0
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSFISEVRAKNO1" : .HeaderText = "EVRAK NO" : .Type = eType._STRING : .Width = 80
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSFISTAR" : .HeaderText = "TARİH" : .Type = eType._DATETIME : .Width = 60
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSFISACIKLAMA1" : .HeaderText = "AÇIKLAMA 1" : .Type = eType._STRING : .Width = 120
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSFISGENTOPLAM" : .HeaderText = "TUTAR" : .Type = eType._DECIMAL : .Width = 90
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSFTACIKLAMA" : .HeaderText = "FİŞ TİPİ" : .Type = eType._STRING : .Width = 120
        End With
        dgcolArray.Add(dgcol)


        dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, dgcolArray))
        dgList.RowHeadersVisible = False

        Exit Sub
HATA:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub btnKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub

    Private Sub btnDetay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetay.Click
        Sec()
    End Sub

    ''' <summary>
    ''' Takes the current grid row, reads its reference number and hands it to the detail form.
    ''' </summary>
    Private Sub Sec()
        Dim dr As DataRow

        With dgList
            ' With no rows shown there is no current row to read, so nothing opens.
            If .VisibleRowCount <= 0 Then Exit Sub

            ' The grid row number is used directly as the index into the bound DataTable's Rows.
            Dim RowNumber As Long = .CurrentCell.RowNumber

            Dim gridTable As New DataTable
            gridTable = CType(.DataSource, DataTable)

            dr = gridTable.Rows(RowNumber)

        End With

        Dim sf As New frmCariIrsaliyeDetay
        ' The field comes back as an object; Trim turns it into text and CLng into a Long, so 1234
        ' becomes "1234" and then 1234. FormShow returns only when the detail form closes, because
        ' it ends in ShowDialog.
        sf.FormShow(CLng(Trim(dr("IRSFISREFNO"))))
        sf.Dispose()
        ' The list closes itself once the detail view has been dismissed.
        Me.Close()

    End Sub
End Class
