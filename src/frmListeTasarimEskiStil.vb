''' <summary>
''' Lets the user reorder a ListView's columns and stores that order, with each column's width, as
''' rows of the tbLists table through dbConnCE. Both FormShow overloads fill lw1 with one row per
''' column (name, width and original column index as text), then show the form modally. The user
''' moves rows with the Up and Down buttons. Kaydet calls ListeSira to rewrite the stored rows and
''' sets Result to Ok. Vazgec sets No, and closing the window any other way leaves Result at Cancel,
''' so callers read Result after FormShow returns.
''' </summary>
Public Class frmListeTasarimEskiStil
    ''' <summary>
    ''' Set only by the two-argument FormShow; if the one-argument overload was used, it stays
    ''' Nothing and ListeSira saves under an empty list name.
    ''' </summary>
    Public ListName As String
    ''' <summary>
    ''' Starts at Cancel in each FormShow, becomes Ok after a save and No after Vazgec.
    ''' </summary>
    Public Result As MsgBoxResult

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmListeTasarim_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Lists the columns straight from the given ListView, without reading saved rows and without
    ''' setting ListName.
    ''' </summary>
    Function FormShow(ByVal lw As ListView)

        Result = MsgBoxResult.Cancel

        Dim Counter As Integer
        Dim lwItem As ListViewItem

        With lw

            ' Column 0 is skipped, so a ListView with 4 columns gives 3 rows carrying original
            ' indexes 1, 2 and 3.
            For Counter = 1 To .Columns.Count - 1
                lwItem = New ListViewItem
                lwItem.Text = .Columns(Counter).Text
                lwItem.SubItems.Add(.Columns(Counter).Width.ToString)
                lwItem.SubItems.Add(CStr(Counter))
                lw1.Items.Add(lwItem)
            Next
        End With

        ' ShowDialog blocks until the form closes, so Result already holds its final value when
        ' this returns.
        Me.ShowDialog()

    End Function

    Function FormShow(ByVal _ListName As String, ByVal lw As ListView)
        ListName = _ListName
        Result = MsgBoxResult.Cancel

        ' Saved rows for this name take precedence; otherwise the ListView's current columns seed
        ' the list.
        If IsListExists(ListName) Then
            Dim cmd As New SqlServerCe.SqlCeCommand

            With cmd
                .Connection = dbConnCE
                ' The nColumnIndex <> 0 filter drops the placeholder row that ListeSira writes
                ' first, and ordering by nColumnPosition restores the saved sequence.
                .CommandText = "SELECT nColumnWidth,nColumnIndex,sColumnName FROM tbLists WHERE sListName = @sListName AND nColumnIndex <>0 ORDER BY nColumnPosition"
                .Parameters.AddWithValue("@sListName", If(ListName, ""))
                Dim dbReader As SqlServerCe.SqlCeDataReader = .ExecuteReader
                Dim ListViewItem As ListViewItem
                Do While dbReader.Read
                    ListViewItem = New ListViewItem
                    ListViewItem.Text = dbReader("sColumnName")
                    ListViewItem.SubItems.Add(CStr(dbReader("nColumnWidth")))
                    ListViewItem.SubItems.Add(CStr(dbReader("nColumnIndex")))
                    lw1.Items.Add(ListViewItem)
                Loop
                ' The reader is closed before the command is disposed, since the reader uses the
                ' command's connection.
                dbReader.Close()
                dbReader.Dispose()
                cmd.Dispose()
            End With
        Else
            'Daha önce bir tasarım yapılmamış
            'grid üzerinde bir tasarımda yok
            '.Net çizgisinde yapılmış bir tasarım vardır
            Dim Counter As Integer

            With lw
                ' Same seeding as the one-argument overload: column 0 is excluded and its position
                ' becomes the stored index.
                For Counter = 1 To .Columns.Count - 1
                    Dim ListViewItem As ListViewItem
                    ListViewItem = New ListViewItem
                    ListViewItem.Text = .Columns(Counter).Text
                    ListViewItem.SubItems.Add(.Columns(Counter).Width.ToString)
                    ListViewItem.SubItems.Add(CStr(Counter))
                    lw1.Items.Add(ListViewItem)
                Next
            End With
        End If

        Me.ShowDialog()
    End Function

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Up()
    End Sub

    ''' <summary>
    ''' Moves only the first selected row by copying its three texts into a new item, removing the
    ''' original and inserting the copy one slot higher, then reselecting it so repeated clicks keep
    ''' moving the same row.
    ''' </summary>
    Private Function Up()

        If lw1.SelectedIndices.Count = 0 Then
            Exit Function
        End If
        ' The top row cannot move up; without this guard the insert index would be -1.
        If lw1.SelectedIndices(0) = 0 Then
            Exit Function
        End If

        Dim Col1 As String
        Dim Col2 As String
        Dim Col3 As String
        With lw1
            Col1 = .Items.Item(.SelectedIndices(0)).Text
            Col2 = .Items.Item(.SelectedIndices(0)).SubItems.Item(1).Text
            Col3 = .Items.Item(.SelectedIndices(0)).SubItems.Item(2).Text

            Dim lstItem As ListViewItem = New ListViewItem
            lstItem.Text = Col1
            lstItem.SubItems.Add(Col2)
            lstItem.SubItems.Add(Col3)

            ' The index is read before RemoveAt, because removing the item clears it from
            ' SelectedIndices; e.g. a selection at 2 is removed and reinserted at 1.
            Dim Count As Integer = .SelectedIndices.Item(0)
            Count = Count - 1
            .Items.RemoveAt(.SelectedIndices(0))
            .Items.Insert(Count, lstItem)
            .Items(Count).Selected = True

        End With

    End Function

    ''' <summary>
    ''' Mirror of Up; for example, with 4 rows and index 1 selected, the item is removed, leaving 3
    ''' rows, and inserted at 2, after the row that had been below it.
    ''' </summary>
    Private Function Down()

        If lw1.SelectedIndices.Count = 0 Then
            Exit Function
        End If
        ' The last row cannot move down, which keeps the insert index within the item count.
        If lw1.SelectedIndices(0) = lw1.Items.Count - 1 Then
            Exit Function
        End If

        Dim Col1 As String
        Dim Col2 As String
        Dim Col3 As String

        With lw1
            Col1 = .Items.Item(.SelectedIndices(0)).Text
            Col2 = .Items.Item(.SelectedIndices(0)).SubItems.Item(1).Text
            Col3 = .Items.Item(.SelectedIndices(0)).SubItems.Item(2).Text

            Dim lstItem As ListViewItem = New ListViewItem
            lstItem.Text = Col1
            lstItem.SubItems.Add(Col2)
            lstItem.SubItems.Add(Col3)

            Dim Count As Integer = .SelectedIndices.Item(0)
            Count = Count + 1
            .Items.RemoveAt(.SelectedIndices.Item(0))
            .Items.Insert(Count, lstItem)
            .Items(Count).Selected = True
        End With
    End Function

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Down()
    End Sub

    ''' <summary>
    ''' Saves before closing so the stored order matches what the user sees in lw1.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        ListeSira(ListName, lw1)
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared, so it can save a layout without an open form. Deletes every row for the list name,
    ''' writes an "ID" placeholder row with position, width and index 0, then one row per column.
    ''' </summary>
    Public Shared Function ListeSira(ByVal ListName As String, ByVal lw As ListView)
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbLists WHERE sListName = @sListName"
            .Parameters.Clear()
            .Parameters.AddWithValue("@sListName", If(ListName, ""))
            .ExecuteNonQuery()
        End With

        ' With items present, each row of lw is one saved column; with none, the ListView's own
        ' columns are saved instead.
        If lw.Items.Count > 0 Then
            Dim sColumnName As String = "ID"
            Dim nColumnWidth As Integer = 0
            Dim nColumnIndex As Integer = 0

            With cmd
                .Connection = dbConnCE
                .CommandText = "INSERT INTO tbLists (sListName,sColumnName,nColumnPosition,nColumnWidth,nColumnIndex) VALUES (@sListName,@sColumnName,@nColumnPosition,@nColumnWidth,@nColumnIndex)"
                .Parameters.Clear()
                .Parameters.AddWithValue("@sListName", If(ListName, ""))
                .Parameters.AddWithValue("@sColumnName", If(sColumnName, ""))
                .Parameters.AddWithValue("@nColumnPosition", 0)
                .Parameters.AddWithValue("@nColumnWidth", nColumnWidth)
                .Parameters.AddWithValue("@nColumnIndex", nColumnIndex)
                .ExecuteNonQuery()
            End With

            Dim i As Integer
            For i = 0 To lw.Items.Count - 1
                sColumnName = lw.Items(i).SubItems(0).Text
                ' CInt expects the numeric text FormShow put in the sub-items and throws if a
                ' value is not numeric.
                nColumnWidth = CInt(lw.Items(i).SubItems(1).Text)
                nColumnIndex = CInt(lw.Items(i).SubItems(2).Text)

                With cmd
                    .Connection = dbConnCE
                    .CommandText = "INSERT INTO tbLists (sListName,sColumnName,nColumnPosition,nColumnWidth,nColumnIndex) VALUES (@sListName,@sColumnName,@nColumnPosition,@nColumnWidth,@nColumnIndex)"
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@sListName", If(ListName, ""))
                    .Parameters.AddWithValue("@sColumnName", If(sColumnName, ""))
                    ' Positions start at 1 because the placeholder holds 0; the third row, for
                    ' example, gets position 3.
                    .Parameters.AddWithValue("@nColumnPosition", i + 1)
                    .Parameters.AddWithValue("@nColumnWidth", nColumnWidth)
                    .Parameters.AddWithValue("@nColumnIndex", nColumnIndex)
                    .ExecuteNonQuery()
                End With
            Next
        Else
            Dim sColumnName As String = "ID"
            Dim nColumnWidth As Integer = 0
            Dim nColumnIndex As Integer = 0
            Dim i As Integer

            With cmd
                .Connection = dbConnCE
                .CommandText = "INSERT INTO tbLists (sListName,sColumnName,nColumnPosition,nColumnWidth,nColumnIndex) VALUES (@sListName,@sColumnName,@nColumnPosition,@nColumnWidth,@nColumnIndex)"
                .Parameters.Clear()
                .Parameters.AddWithValue("@sListName", If(ListName, ""))
                .Parameters.AddWithValue("@sColumnName", If(sColumnName, ""))
                ' i has not been assigned yet, so it is 0 here and the placeholder again gets
                ' position 0.
                .Parameters.AddWithValue("@nColumnPosition", i)
                .Parameters.AddWithValue("@nColumnWidth", nColumnWidth)
                .Parameters.AddWithValue("@nColumnIndex", nColumnIndex)
                .ExecuteNonQuery()
            End With

            ' Column 0 is skipped, and each column's number serves as both its position and its
            ' index, so column 2 gets position 2 and index 2.
            For i = 1 To lw.Columns.Count - 1
                sColumnName = lw.Columns(i).Text
                nColumnWidth = lw.Columns(i).Width
                nColumnIndex = i

                With cmd
                    .Connection = dbConnCE
                    .CommandText = "INSERT INTO tbLists (sListName,sColumnName,nColumnPosition,nColumnWidth,nColumnIndex) VALUES (@sListName,@sColumnName,@nColumnPosition,@nColumnWidth,@nColumnIndex)"
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@sListName", If(ListName, ""))
                    .Parameters.AddWithValue("@sColumnName", If(sColumnName, ""))
                    .Parameters.AddWithValue("@nColumnPosition", i)
                    .Parameters.AddWithValue("@nColumnWidth", nColumnWidth)
                    .Parameters.AddWithValue("@nColumnIndex", nColumnIndex)
                    .ExecuteNonQuery()
                End With
            Next

        End If
        ' One command object is reused for every statement, with its parameters cleared before
        ' each, and is disposed only after all inserts.
        cmd.Dispose()
    End Function

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        ' No marks an explicit cancel, unlike closing the window, which leaves Cancel.
        Result = MsgBoxResult.No
        Me.Close()
    End Sub

    Private Sub lw1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lw1.SelectedIndexChanged

    End Sub
End Class
