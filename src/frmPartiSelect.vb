' Shows a modal list of PARTI records for one stock code and hands back the one the user picks.
' FormSelect stores the code, builds the grid style and the empty table, fills the table, then
' shows the dialog. RefreshList reads from the local tbPARTI table or the remote PARTI table,
' chosen by bOnlineStokKart, and keeps only rows with PARTIKAYPROG = 1 and a matching PARTIKAYKOD.
' Sec reloads the chosen record into cPARTI from the same source and sets Result to Ok. Callers
' read Result and cPARTI once FormSelect returns.
Option Explicit On
Public Class frmPartiSelect
  ''' <summary>
  ''' Stays Cancel unless Sec finishes, so closing the form any other way reports Cancel.
  ''' </summary>
  Public Result As MsgBoxResult = MsgBoxResult.Cancel
  Public cPARTI As New clsPARTI(True)
  ''' <summary>
  ''' Set to True while RefreshList runs.
  ''' </summary>
  Private bListing As Boolean
  Private bActivated As Boolean
  Private dt As DataTable
  Private STKKOD As String

  Public Sub FormSelect(ByVal STKKOD_ As String)
    ' STKKOD must be set first because RefreshList passes it as the query parameter;
    ' Initialize_DataGrid must run before RefreshList because it creates dt, which RefreshList
    ' clears and fills.
    STKKOD = STKKOD_
    Initialize_DataGrid()
    RefreshList()
    Me.ShowDialog()
  End Sub

  Private Sub Initialize_DataGrid()
    On Error GoTo errHandle
    Dim hList As New ArrayList
    Dim hCol As clsDataGridColumns
    dt = New DataTable("PARTI")
    With dt
      hCol = New clsDataGridColumns
      With hCol
        .MappingName = "PARTIKOD"
        .HeaderText = "Parti Kod"
        .Type = eType._STRING
        .Width = 60
      End With
      hList.Add(hCol)
      hCol = New clsDataGridColumns
      With hCol
        .MappingName = "PARTIACIKLAMA"
        .HeaderText = "Parti Açıklama"
        .Type = eType._STRING
        .Width = 180
      End With
      hList.Add(hCol)
    End With
    ' The table name goes to DataGridColumnsFormat along with the two column definitions, which
    ' ties the grid style to this table.
    Me.dgList.TableStyles.Add(DataGridColumnsFormat((dt.TableName), hList))
    Me.dgList.RowHeadersVisible = False
    Exit Sub
errHandle:
    MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly)
  End Sub

  Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
    Result = MsgBoxResult.Cancel
    Me.Close()
  End Sub

  Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
    Sec()
  End Sub

  Private Sub Sec()
    With Me.dgList
      ' With no visible rows there is nothing to pick, so the dialog stays open.
      If .VisibleRowCount <= 0 Then Exit Sub
      Dim lRow As Long = .CurrentCell.RowNumber
      Dim dt As New DataTable
      dt = .DataSource
      Dim dr As DataRow = dt.Rows(CInt(lRow))
      cPARTI = New clsPARTI(True)
      With cPARTI
        ' Only the key is taken from the grid; Select_Local or Select_Online fill the rest of
        ' cPARTI from the same source RefreshList used.
        .PARTIKOD = Trim(dr("PARTIKOD"))
        If bOnlineStokKart = 0 Then
          .Select_Local()
        Else
          .Select_Online()
        End If
      End With
      Me.Result = MsgBoxResult.Ok
      Me.Close()
    End With
  End Sub

  Private Sub RefreshList()
    On Error GoTo errHandle
    Dim sSQL As String = ""
    Dim bOnlineStarted As Boolean = False
    bListing = True
    Me.dt.Rows.Clear()
    sSQL = ""
    ' The shared filter follows "WHERE 1=1" in both queries, and the stock code is sent as a
    ' parameter rather than joined into the text.
    sSQL = sSQL & " AND PARTIKAYPROG = 1 AND PARTIKAYKOD = @PARTIKAYKOD"
    If bOnlineStokKart = 0 Then
      If dbConnCE.State <> ConnectionState.Open Then
        MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
        GoTo errExit
      End If
      Dim sSQL_SELECT As String = "SELECT PARTIKOD,PARTIACIKLAMA " & _
                                  " FROM tbPARTI " & _
                                  " WHERE 1=1 " & sSQL & "  ORDER BY PARTIKOD"
      Dim adp As New SqlServerCe.SqlCeDataAdapter(sSQL_SELECT, dbConnCE)
      ' If(STKKOD, "") sends an empty string when STKKOD is Nothing.
      adp.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@PARTIKAYKOD", If(STKKOD, "")))
      adp.Fill(dt)
    Else
      If StartDBConn() = False Then
        MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
        Exit Sub
      End If
      ' The remote connection is opened for each refresh; this flag tells the error handler
      ' whether StopDBConn must still be called.
      bOnlineStarted = True
      Dim sSQL_SELECT As String = "SELECT PARTIKOD,PARTIACIKLAMA " & _
                                  " FROM PARTI " & _
                                  " WHERE 1=1 " & sSQL & "  ORDER BY PARTIKOD"
      Dim adp As New SqlClient.SqlDataAdapter(sSQL_SELECT, dbConn)
      adp.SelectCommand.Parameters.Add(New SqlClient.SqlParameter("@PARTIKAYKOD", If(STKKOD, "")))
      adp.Fill(dt)
      If bOnlineStarted Then
        StopDBConn()
        bOnlineStarted = False
      End If
    End If
    ' The grid is bound only after a fill succeeds, because a local connection failure jumps to
    ' errExit past this line.
    Me.dgList.DataSource = dt
errExit:
    bListing = False
    Exit Sub
errHandle:
    bListing = False
    If bOnlineStarted Then StopDBConn()
    MsgBox("Hata:" & Err.Number & "-" & Err.Description, 0)
  End Sub

  Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
    Dim frmPARTI As New frmPartiItem
    frmPARTI.FormNew(STKKOD)
    ' The list is reloaded only when the new-item form reports Ok, so the new record shows up.
    If frmPARTI.Result = MsgBoxResult.Ok Then
      RefreshList()
    End If
    frmPARTI.Dispose()
  End Sub
End Class
