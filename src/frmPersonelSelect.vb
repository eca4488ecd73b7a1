' Shows a modal list of personnel taken from the local tbSATPLSKART table, limited to rows with a
' nonzero SATPLSCALFLAG and ordered by code. FormSelect fills the list and then shows the dialog.
' The Select button loads the focused record into cSATPLSKART and, when the global password option
' is 1 and the record has a special code, requires a frmSifre check before Result becomes Ok.
' Callers read Result and cSATPLSKART afterward.
Option Explicit On
Public Class frmPersonelSelect
  Public Result As MsgBoxResult = MsgBoxResult.Cancel
  Public cSATPLSKART As New clsSATPLSKART(True)

  Public Sub FormSelect()
    RefreshList()
    Me.ShowDialog()
  End Sub

  Private Sub RefreshList()
    On Error GoTo errHandle
    Dim bOnline As Boolean = False
    Dim dtr As SqlServerCe.SqlCeDataReader
    Dim dtrtemp As SqlClient.SqlDataReader
    Dim cmd As SqlServerCe.SqlCeCommand
    Dim lvi As New ListViewItem
    Me.lwList.Items.Clear()
    cmd = New SqlServerCe.SqlCeCommand
    cmd.Connection = dbConnCE
    cmd.CommandText = "SELECT SATPLSKOD,SATPLSUNVAN" & _
                      " FROM tbSATPLSKART" & _
                      " WHERE SATPLSCALFLAG <> 0" & _
                      " ORDER BY SATPLSKOD "
    dtr = cmd.ExecuteReader
    ' IfDBNull turns null columns into empty strings, so each list item always gets text.
    Do While dtr.Read
      lvi = New ListViewItem
      lvi.Text = IfDBNull(dtr("SATPLSKOD"), "")
      lvi.SubItems.Add(IfDBNull(dtr("SATPLSKOD"), ""))
      lvi.SubItems.Add(IfDBNull(dtr("SATPLSUNVAN"), ""))
      Me.lwList.Items.Add(lvi)
    Loop
    dtr.Close()
    dtr.Dispose()
    cmd.Dispose()
    Exit Sub
errHandle:
    If (IsNothing(dtr) = False) Then
      dtr.Close()
    End If
    If (IsNothing(dtrtemp) = False) Then
      dtrtemp.Close()
    End If
    MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description, 0)
    Exit Sub
  End Sub

  Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
    Result = MsgBoxResult.Cancel
    Me.Close()
  End Sub

  Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
    If (lwList.FocusedItem Is Nothing) Then Exit Sub
    ' Items whose code is not numeric are ignored, and the dialog stays open.
    If Not IsNumeric(Me.lwList.FocusedItem.Text) Then Exit Sub
    With cSATPLSKART
      .SATPLSKOD = lwList.FocusedItem.Text
      ' If the record cannot be loaded, Result stays Cancel and the form stays open.
      If (.Select_Local()) = False Then Exit Sub
      If glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin = 1 Then
        Dim sOZKOD As String = ""
        sOZKOD = .SATPLSOZKOD1
        ' An empty special code skips the password prompt; otherwise any frmSifre result other
        ' than Ok cancels the selection.
        If sOZKOD <> "" Then
          Dim frm As New frmSifre
          With frm
            .FormEnter(sOZKOD)
            If .Result <> MsgBoxResult.Ok Then .Dispose() : Exit Sub
            .Dispose()
          End With
        End If
      End If
    End With
    Result = MsgBoxResult.Ok
    Me.Close()
  End Sub
End Class
