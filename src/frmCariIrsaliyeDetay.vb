' Shows the line rows (IRSHAR) of one document, picked by its reference number, in a modal grid.
' FormShow stores the number, builds the grid's column style over a new DataTable, fills that
' table from the database and then blocks in ShowDialog until the Kapat button closes the form.
' Both setup steps use the shared DataTable field, so the style setup has to run before the fill.
Imports System.Data.SqlClient
Public Class frmCariIrsaliyeDetay

    Private dt As DataTable
    ''' <summary>
    ''' Reference number of the document whose lines are listed; FormShow sets it before any query
    ''' runs.
    ''' </summary>
    Private REFNO As Long

    Public Sub FormShow(ByVal _REFNO As Long)
        REFNO = _REFNO
        Initialize_DataGrid()
        RefreshList()
        Me.ShowDialog()
    End Sub

    Private Sub RefreshList()
        ' Any runtime error jumps to HATA, which shows the error number and text instead of
        ' passing it to the caller.
        On Error GoTo HATA

        Dim bSuc As Boolean = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Marks that the connection was opened, so the handler at HATA calls StopDBConn only after
        ' a successful StartDBConn.
        bSuc = True

        ' Quantities are rounded to two decimals in SQL, and rows come back in IRSHARSIRANO order.
        ' The Long reference number is written into the text as a plain integer, so 1234 gives
        ' IRSHARREFNO = 1234.
        Dim cmdstr As String = "SELECT     IRSHARREFNO, IRSHARSTKKOD, IRSHARSTKCINS, ROUND(IRSHARMIKTAR,2) as IRSHARMIKTAR, ROUND(IRSHARMIKTAR2,2) as IRSHARMIKTAR2,IRSHARACIKLAMA  " & _
                              "FROM         IRSHAR WITH (NOLOCK) " & _
                              " WHERE     (IRSHARREFNO = " & REFNO & ") ORDER BY IRSHARSIRANO "

        Dim da As New SqlDataAdapter(cmdstr, dbConn)

        ' Fills the table created in Initialize_DataGrid; if that did not run, dt is Nothing and
        ' the error goes to HATA.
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
    ''' Builds the column list and registers it as a table style under the name IRSHAR, which is
    ''' also the name of the DataTable that RefreshList fills and binds.
    ''' </summary>
    Private Sub Initialize_DataGrid()
        On Error GoTo HATA

        dt = New DataTable("IRSHAR")

        Dim dgcol As clsDataGridColumns
        Dim dgcolArray As New ArrayList

        dgcol = New clsDataGridColumns
        With dgcol
            ' The reference column gets width 0, while the other columns get visible widths.
            .MappingName = "IRSHARREFNO" : .HeaderText = "IRSHARREFNO" : .Type = eType._INTEGER : .Width = 0
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSHARSTKKOD" : .HeaderText = "STOK KODU" : .Type = eType._STRING : .Width = 80
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSHARSTKCINS" : .HeaderText = "STOK CİNSİ" : .Type = eType._STRING : .Width = 80
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSHARMIKTAR" : .HeaderText = "MİKTAR 1" : .Type = eType._DECIMAL : .Width = 90
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSHARACIKLAMA" : .HeaderText = "AÇIKLAMA" : .Type = eType._DECIMAL : .Width = 90
        End With
        dgcolArray.Add(dgcol)

        dgcol = New clsDataGridColumns
        With dgcol
            .MappingName = "IRSHARMIKTAR2" : .HeaderText = "MİKTAR 2" : .Type = eType._DECIMAL : .Width = 90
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

End Class
