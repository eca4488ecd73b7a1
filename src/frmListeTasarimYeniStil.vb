' Lets the user reorder, show or hide, and resize the columns of a named grid list, then stores
' that layout in the tbDataGridColumnLists table through dbConnCE. FormShow fills the list view
' lw1 either from the stored rows for the list or from the supplied column descriptions, and then
' shows the form modally. Up and Down move the selected row, and the width button edits sub-item
' 1. The save button calls ListeSira, which deletes the list's rows and writes one row per list
' view row. Every lw1 row holds header text as its text and width, mapping name and type as
' sub-items 1 to 3, and all of these methods rely on that order.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe

Partial Public Class frmListeTasarimYeniStil

    ''' <summary>
    ''' Set by FormShow; the save button passes it to ListeSira to choose which stored rows are
    ''' replaced.
    ''' </summary>
    Private ListName As String
    ''' <summary>
    ''' The caller reads this after FormShow returns. It is Cancel if the window is closed some
    ''' other way, Ok after saving and No after the cancel button.
    ''' </summary>
    Public Result As MsgBoxResult

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Fills the primary screen's working area, so the dialog leaves the taskbar visible.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Returns only after the dialog closes, because ShowDialog is modal. A stored layout for the
    ''' list takes priority over DataGridColumns, which is then ignored.
    ''' </summary>
    Public Function FormShow(ByVal _ListName As String, ByVal DataGridColumns As ArrayList)
        ' An error jumps to L1, which reports it and releases the reader and command. If the error
        ' happens before ShowDialog, the dialog never appears.
        On Error GoTo L1

        ListName = _ListName
        Result = MsgBoxResult.Cancel

#Region "Liste sütünlarını yükle"

        'Kolon özellikleri değişeceği için datagrid kolonlarını kullanmıyoruz
        Dim ColumnProperty As New clsDataGridColumns
        Dim lwItem As System.Windows.Forms.ListViewItem

        Dim cmd As SqlCeCommand = Nothing
        Dim drCmd As SqlCeDataReader = Nothing
        If IsDataGridListExists(ListName) = True Then
            cmd = New SqlCeCommand
            With cmd
                .Connection = dbConnCE

                ' Ordering by nColumnPosition makes lw1 show the saved order, and rows mapped to
                ' ID are left out of the editable list.
                .CommandText = "SELECT nColumnWidth,sMappingName,sHeaderText,bVisible,sType FROM tbDataGridColumnLists " & _
                                "WHERE sListName = @sListName AND sMappingName <>'ID' ORDER BY nColumnPosition"
                .Parameters.AddWithValue("@sListName", If(ListName, ""))
                drCmd = .ExecuteReader

                While drCmd.Read = True
                    lwItem = New System.Windows.Forms.ListViewItem
                    lwItem.Text = drCmd("sHeaderText")
                    lwItem.SubItems.Add(drCmd("nColumnWidth"))
                    lwItem.SubItems.Add(drCmd("sMappingName"))
                    lwItem.SubItems.Add(CInt(drCmd("sType")))
                    ' A stored 0 means hidden (unchecked), and any other value means visible.
                    If drCmd("bVisible") = 0 Then
                        lwItem.Checked = False
                    Else
                        lwItem.Checked = True
                    End If
                    lw1.Items.Add(lwItem)
                End While
                drCmd.Close()
                drCmd.Dispose()
                .Dispose()
            End With
        Else
            With DataGridColumns
                ' Starts at index 1, so entry 0 of DataGridColumns is never listed. For example,
                ' with four entries only entries 1 to 3 are added, and with one entry the list
                ' stays empty.
                For i As Integer = 1 To DataGridColumns.Count - 1
                    ColumnProperty = DataGridColumns.Item(i)
                    lwItem = New System.Windows.Forms.ListViewItem
                    lwItem.Text = ColumnProperty.HeaderText
                    lwItem.SubItems.Add(ColumnProperty.Width.ToString)
                    lwItem.SubItems.Add(ColumnProperty.MappingName)
                    lwItem.SubItems.Add(ColumnProperty.Type)
                    If ColumnProperty.Visible = False Then
                        lwItem.Checked = False
                    Else
                        lwItem.Checked = True
                    End If
                    lw1.Items.Add(lwItem)
                Next
            End With
        End If
        ' Shown only after lw1 is fully populated.
        Me.ShowDialog()
#End Region
        Exit Function
L1:
        MsgBox("HATA:(FormShow): " & Err.Number & " " & Err.Description)
        If drCmd IsNot Nothing AndAlso Not drCmd.IsClosed Then
            drCmd.Close()
            drCmd.Dispose()
        End If
        If cmd IsNot Nothing Then
            cmd.Dispose()
        End If
    End Function

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Up()
    End Sub
    ''' <summary>
    ''' Works only on the first selected index. It copies the row into a new item, removes the
    ''' original and inserts the copy one place higher, then reselects it. For example, a row at
    ''' index 3 is removed and reinserted at 2. The top row jumps straight to L1 and nothing
    ''' changes.
    ''' </summary>
    Private Function Up()
        If lw1.SelectedIndices.Count = 0 Then
            Exit Function
        ElseIf lw1.SelectedIndices(0) = 0 Then
            GoTo L1
        End If
        Dim StrColText As String = lw1.Items(lw1.SelectedIndices(0)).Text
        Dim StrColWidth As String = lw1.Items(lw1.SelectedIndices(0)).SubItems(1).Text
        Dim StrColMap As String = lw1.Items(lw1.SelectedIndices(0)).SubItems(2).Text
        Dim StrColType As String = lw1.Items(lw1.SelectedIndices(0)).SubItems(3).Text
        ' Under Option Strict Off a checked row gives -1 here, and assigning it back to Checked
        ' turns any non-zero value into True.
        Dim nChecked As Integer = lw1.Items(lw1.SelectedIndices(0)).Checked
        Dim lwItem As New System.Windows.Forms.ListViewItem
        lwItem.Text = StrColText
        lwItem.SubItems.Add(StrColWidth)
        lwItem.SubItems.Add(StrColMap)
        lwItem.SubItems.Add(StrColType)
        lwItem.Checked = nChecked
        Dim i As Long = lw1.SelectedIndices(0)
        i = i - 1
        ' Removing first does not shift index i, because i lies before the removed position.
        lw1.Items.RemoveAt(lw1.SelectedIndices(0))
        lw1.Items.Insert(i, lwItem)
        lw1.Items(CInt(i)).Selected = True
L1:
    End Function
    ''' <summary>
    ''' Mirror of Up for the last row. After removal the copy is inserted at index+1, past the
    ''' former next row. For example, index 2 of 5 is removed, leaving 4 rows, and the copy goes in
    ''' at 3.
    ''' </summary>
    Private Function Down()
        If lw1.SelectedIndices.Count = 0 Then
            Exit Function
        ElseIf lw1.SelectedIndices(0) = lw1.Items.Count - 1 Then
            GoTo L1
        End If

        Dim StrColText As String = lw1.Items(lw1.SelectedIndices(0)).Text
        Dim StrColWidth As String = lw1.Items(lw1.SelectedIndices(0)).SubItems(1).Text
        Dim StrColMap As String = lw1.Items(lw1.SelectedIndices(0)).SubItems(2).Text
        Dim StrColType As String = lw1.Items(lw1.SelectedIndices(0)).SubItems(3).Text
        Dim bChecked As Boolean = lw1.Items(lw1.SelectedIndices(0)).Checked
        Dim lwItem As New System.Windows.Forms.ListViewItem
        lwItem.Text = StrColText
        lwItem.SubItems.Add(StrColWidth)
        lwItem.SubItems.Add(StrColMap)
        lwItem.SubItems.Add(StrColType)
        lwItem.Checked = bChecked

        Dim i As Long = lw1.SelectedIndices(0)
        i = i + 1
        lw1.Items.RemoveAt(lw1.SelectedIndices(0))
        lw1.Items.Insert(i, lwItem)
        lw1.Items(CInt(i)).Selected = True
L1:
    End Function

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Down()
    End Sub

    ''' <summary>
    ''' Saves before setting Ok, so a caller seeing Ok knows the layout was written.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        ListeSira(ListName, lw1)
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces the whole stored layout for ListName. It deletes every row for that list, then
    ''' inserts one row per list view row with nColumnPosition a+1, so positions start at 1. The
    ''' width text is converted implicitly to Integer, so it must be numeric.
    ''' </summary>
    Public Shared Function ListeSira(ByVal ListName As String, ByVal lw As ListView)
        Dim bVisible As Integer = 0
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbDataGridColumnLists WHERE sListName = @sListName"
            .Parameters.Clear()
            .Parameters.AddWithValue("@sListName", If(ListName, ""))
            .ExecuteNonQuery()
        End With
        Dim strText As String
        Dim nWidth As Integer
        Dim strMap As String
        Dim strType As String
        Dim a As Integer
        If lw.Items.Count > 0 Then
            For a = 0 To lw.Items.Count - 1
                strText = lw.Items(a).SubItems.Item(0).Text
                nWidth = lw.Items(a).SubItems.Item(1).Text
                strMap = lw.Items(a).SubItems.Item(2).Text
                strType = lw.Items(a).SubItems.Item(3).Text
                ' CInt(True) is -1, so Abs maps checked to 1 and unchecked to 0.
                bVisible = Math.Abs(CInt(lw.Items(a).Checked))
                With cmd
                    .Connection = dbConnCE
                    .CommandText = "INSERT INTO tbDataGridColumnLists (sListName,sHeaderText,nColumnPosition,nColumnWidth,sMappingName,bVisible,sType) VALUES (@sListName,@sHeaderText,@nColumnPosition,@nColumnWidth,@sMappingName,@bVisible,@sType)"
                    AddColumnParameters(cmd, ListName, strText, a + 1, nWidth, strMap, bVisible, strType)
                    .ExecuteNonQuery()
                End With
            Next
        Else
            ' With no list view rows, a, nWidth, strMap and strType still hold their initial
            ' values of 0 and Nothing. This first insert therefore writes position 0 with empty
            ' strings and width 0.
            With cmd
                .Connection = dbConnCE
                .CommandText = "INSERT INTO tbDataGridColumnLists (sListName,sHeaderText,nColumnPosition,nColumnWidth,sMappingName,bVisible,sType) VALUES (@sListName,@sHeaderText,@nColumnPosition,@nColumnWidth,@sMappingName,@bVisible,@sType)"
                AddColumnParameters(cmd, ListName, strMap, a, nWidth, strMap, bVisible, strType)
                .ExecuteNonQuery()
            End With
            ' Then writes one row per list view column from index 1, taking header text and width
            ' from the column, with empty mapping name and type.
            For a = 1 To lw.Columns.Count - 1
                strText = lw.Columns.Item(a).Text
                nWidth = lw.Columns.Item(a).Width
                With cmd
                    .Connection = dbConnCE
                    .CommandText = "INSERT INTO tbDataGridColumnLists (sListName,sHeaderText,nColumnPosition,nColumnWidth,sMappingName,bVisible,sType) VALUES (@sListName,@sHeaderText,@nColumnPosition,@nColumnWidth,@sMappingName,@bVisible,@sType)"
                    AddColumnParameters(cmd, ListName, strText, a, nWidth, strMap, bVisible, strType)
                    .ExecuteNonQuery()
                End With
            Next
        End If
        cmd.Dispose()
    End Function

    ''' <summary>
    ''' Clearing first lets one command be reused row after row without duplicate parameter names.
    ''' Nothing strings are stored as empty strings.
    ''' </summary>
    Private Shared Sub AddColumnParameters(ByVal cmd As SqlCeCommand, ByVal ListName As String, ByVal HeaderText As String, ByVal ColumnPosition As Integer, ByVal ColumnWidth As Integer, ByVal MappingName As String, ByVal Visible As Integer, ByVal ColumnType As String)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@sListName", If(ListName, ""))
        cmd.Parameters.AddWithValue("@sHeaderText", If(HeaderText, ""))
        cmd.Parameters.AddWithValue("@nColumnPosition", ColumnPosition)
        cmd.Parameters.AddWithValue("@nColumnWidth", ColumnWidth)
        cmd.Parameters.AddWithValue("@sMappingName", If(MappingName, ""))
        cmd.Parameters.AddWithValue("@bVisible", Visible)
        cmd.Parameters.AddWithValue("@sType", If(ColumnType, ""))
    End Sub

    ''' <summary>
    ''' Closes without touching the database.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.No
        Me.Close()
    End Sub
    ''' <summary>
    ''' Does nothing unless an item has focus and its width text is numeric. The new value is
    ''' written back to sub-item 1 only when frmInputPanel's Result is Ok.
    ''' </summary>
    Private Sub btnChangeColumnWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeColumnWidth.Click
        If lw1.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If IsNumeric(lw1.FocusedItem.SubItems(1).Text) = False Then
            Exit Sub
        End If
        On Error GoTo L1
        With New frmInputPanel
            .Text = "Kolon genişliği"
            If IsNumeric(lw1.FocusedItem.SubItems(1).Text) = True Then
                .Value = CDbl(lw1.FocusedItem.SubItems(1).Text)
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                lw1.FocusedItem.SubItems(1).Text = CStr(.Value)
            End If
            .Dispose()
        End With
        Exit Sub
' Any error in the input dialog is reported here, and the width is left unchanged.
L1:
        MsgBox("(btnChangeColumnWidth_Click) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub
End Class
