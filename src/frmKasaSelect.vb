Public Class frmKasaSelect
    ''' <summary>
    ''' Set to True while RefreshList is filling the grid and reset to False on both its normal and
    ''' its error exit.
    ''' </summary>
    Dim bListing As Boolean
    ''' <summary>
    ''' Stays Cancel unless Sec picks a row, so closing by any other route reports Cancel to the
    ''' caller.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cKASAKART As New clsKASAKART(True)
    Dim dt As New DataTable


    ''' <summary>
    ''' The list is loaded before the modal dialog opens; after ShowDialog returns, the caller reads
    ''' Result and cKASAKART.
    ''' </summary>
    Public Sub FormSelect()
        RefreshList()
        Me.ShowDialog()
    End Sub

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    Private Sub btnBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBul.Click
        RefreshList()
    End Sub

    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        Sec()
    End Sub

    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        txtFiltre.Text = LoadKeyboard(txtFiltre.Text, "")
    End Sub

    Private Sub RefreshList()
        '*************************************************************
        '*DESC     : Refresh List
        '*************************************************************

        On Error GoTo RefreshList_Error
        Dim strSQL As String = ""
        Dim cmd As SqlServerCe.SqlCeDataAdapter
        bListing = True
        ' Rows are cleared on the same table instance, so the grid stays bound to dt across
        ' refreshes.
        dt.Rows.Clear()

        strSQL = ""
        'Filtre
        If Trim(txtFiltre.Text) <> "" Then
            ' The filter is a prefix match on code or name: typing "KA" gives the pattern "KA%".
            strSQL = strSQL & " AND (KASKOD Like @KOD OR KASADI Like @AD) "
        End If
        ' Value 1 is ConnectionState.Open; any other state shows a message and leaves the grid
        ' empty.
        If dbConnCE.State <> 1 Then
            MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
        Else
            ' "WHERE 1=1" lets the optional filter clause always begin with AND.
            strSQL = "SELECT KASKOD,KASADI  FROM tbKASAKART " & _
                     " WHERE 1=1 " & strSQL & " " & _
                     " ORDER BY KASADI"
            cmd = New SqlServerCe.SqlCeDataAdapter(strSQL, dbConnCE)
            ' Parameters are added under the same non-blank test that added the clause, so the
            ' placeholders and values always match.
            If Trim(txtFiltre.Text) <> "" Then
                cmd.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@KOD", Trim(txtFiltre.Text) & "%"))
                cmd.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@AD", Trim(txtFiltre.Text) & "%"))
            End If
            cmd.Fill(dt)
            dgList.DataSource = dt
        End If

        bListing = False
        Return
RefreshList_Error:
        bListing = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub Sec()
        '*************************************************************
        '*DESC     : Give result
        '*************************************************************

        Dim dr As DataRow
        Dim dt As New DataTable
        Dim lCurr As Long
        With dgList
            ' With no rows, Result stays Cancel and the form stays open.
            If .VisibleRowCount <= 0 Then Exit Sub
            lCurr = .CurrentCell.RowNumber                  'Grid satır noyu aldık
            dt = .DataSource                                'Datasourcetan datatable aldık
            ' The grid's current row number is used directly as the index into its bound table.
            dr = dt.Rows(lCurr)
        End With

        ' A fresh instance is made so no earlier values carry over, and KASKOD is set before
        ' Select_Local is called.
        cKASAKART = New clsKASAKART(True)
        cKASAKART.KASKOD = Trim(dr("KASKOD"))
        cKASAKART.Select_Local()

        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

End Class
