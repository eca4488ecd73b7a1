' Lets the user keep a list of named print designs for one document type and pick one of them. A
' FormShow overload stores the document type as an integer, fills the list view from
' tbPrintDesigns through lwLoad, then shows the form modally. Every later query filters on that
' stored type, so FormShow must run first. Adding and removing names change only the list view.
' Nothing reaches the database until Kaydet rewrites all rows of the type in one transaction, and
' a choice sets Result to Ok only once its name is stored.
Imports System.Data.SqlServerCe

Public Class frmPrintDesigners

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height


    End Sub

    ''' <summary>
    ''' This is set by FormShow and is concatenated into every SELECT, DELETE and INSERT here, so it
    ''' must be set before lwLoad, Kaydet or IsReportSaved run.
    ''' </summary>
    Dim ana_evrak_turu As Int32
    ''' <summary>
    ''' This stays Cancel unless cmdSec_Click closes the form. Callers read Result and ReportName
    ''' after ShowDialog returns.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public ReportName As String = ""

    ''' <summary>
    ''' The list is loaded before ShowDialog so it is already filled when the modal form appears.
    ''' The call returns only after the form closes.
    ''' </summary>
    Public Function FormShow(ByVal ana_evrak_turu_ As FisTipi)

        Me.ana_evrak_turu = ana_evrak_turu_

        Call lwLoad()
        Me.ShowDialog()

    End Function

    Public Function FormShow(ByVal ana_evrak_turu_ As typYazdirmaSablonu)

        Me.ana_evrak_turu = ana_evrak_turu_

        Call lwLoad()
        Me.ShowDialog()

    End Function

    Private Sub cmdEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEkle.Click
        Call Ekle(Trim(Me.txtEkle.Text))
    End Sub

    Private Sub cmdCikar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCikar.Click
        Call Cikar()
    End Sub

    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        Call Kaydet()
    End Sub

    ''' <summary>
    ''' Returns True when at least one row of the current document type has this name. The return
    ''' value is set to False first, so on an error the message is shown and False is returned.
    ''' </summary>
    Private Function IsReportSaved(ByVal ReportName As String) As Boolean
        On Error GoTo Err_Renamed
        Dim Rtn As Integer
        Dim Cmd As New SqlCeCommand
        Dim rdr As SqlCeDataReader

        IsReportSaved = False

        With Cmd
            .Connection = dbConnCE
            .CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbPrintDesigns WHERE prn_ana_evrak_turu = " & Me.ana_evrak_turu & " AND prn_dizayn_adi = @ReportName"
            .Parameters.AddWithValue("@ReportName", ReportName)

            rdr = .ExecuteReader
            While rdr.Read
                Rtn = IfDBNull(rdr("ToplamKayit"), 0)
            End While

            rdr.Close()
            rdr.Dispose()
            .Dispose()
        End With

        Cmd = Nothing

        If Rtn > 0 Then
            IsReportSaved = True
        End If

        Exit Function
Err_Renamed:
        If Not IsNothing(rdr) Then
            rdr.Close()
        End If
        MsgBox("(IsReportSaved) HATA:" & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Adds one item per stored design: Text holds MID ("0" when null) and SubItems(1) holds the
    ''' name. Ekle, Kaydet and cmdSec_Click all read the name from SubItems(1). Items are added to
    ''' whatever the list already holds.
    ''' </summary>
    Private Function lwLoad()

        On Error GoTo Err_Renamed

        Call Create_tbPrintDesigns(False)

        Dim Cmd As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        Dim item As ListViewItem

        With Cmd
            .Connection = dbConnCE
            .CommandText = "SELECT MID,prn_dizayn_adi,prn_lastup_date FROM tbPrintDesigns WHERE prn_ana_evrak_turu = " & Me.ana_evrak_turu & ""

            rdr = .ExecuteReader
            While rdr.Read
                item = New ListViewItem
                item.Text = IfDBNull(rdr("MID"), "0")
                item.SubItems.Add(IfDBNull(rdr("prn_dizayn_adi"), ""))

                Me.lwList.Items.Add(item)
            End While

            rdr.Close()
            rdr.Dispose()
            .Dispose()
        End With

        Cmd = Nothing

        Exit Function
Err_Renamed:
        If Not IsNothing(rdr) Then
            rdr.Close()
        End If
        MsgBox("(lwLoad) HATA:" & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' The name is added to the list only. An empty name is ignored. A name equal to an existing
    ''' item is not added again; instead its text is selected so the user can edit it.
    ''' </summary>
    Private Function Ekle(ByVal ItemName As String)
        On Error GoTo Err_Renamed
        If ItemName = "" Then
            Exit Function
        End If

        Dim i As Int32
        Dim item As New ListViewItem

        For i = 0 To Me.lwList.Items.Count - 1
            If Me.lwList.Items(i).SubItems(1).Text = ItemName Then

                Me.txtEkle.SelectionStart = 0
                Me.txtEkle.SelectionLength = Me.txtEkle.MaxLength
                Me.txtEkle.Focus()

                Exit Function
            End If
        Next

        ' "0" marks an item with no database id. Kaydet rebuilds rows by name and never reads this
        ' column.
        item.Text = "0"
        item.SubItems.Add(ItemName)

        Me.lwList.Items.Add(item)

        Me.lwList.Refresh()

        Me.txtEkle.Text = ""
        Me.txtEkle.Focus()
        Exit Function
Err_Renamed:
        MsgBox("(Ekle) HATA:" & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Removes only the focused item from the list and does nothing when no item is focused. The
    ''' database row goes away only when Kaydet next runs.
    ''' </summary>
    Private Function Cikar()

        If Me.lwList.FocusedItem Is Nothing Then
            Exit Function
        End If

        Me.lwList.Items.RemoveAt(Me.lwList.FocusedItem.Index)
        Me.lwList.Refresh()

    End Function

    ''' <summary>
    ''' Rebuilds all rows of the current document type from the list while keeping each surviving
    ''' name's last-update date. The read, the delete and the inserts share one transaction.
    ''' </summary>
    Private Function Kaydet()
        On Error GoTo Err_Renamed

        Dim Kayit_Varmi As Boolean
        Dim i, ID As Int32
        Dim Cmd As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        Dim Dizayn_ismi As String
        Dim Son_degistirme_tarihi As DateTime
        Dim Tx As SqlCeTransaction
        Dim Tarihler As New System.Collections.Generic.Dictionary(Of String, DateTime)

        Kayit_Varmi = False

        With Cmd
            .Connection = dbConnCE
            .CommandText = "SELECT prn_dizayn_adi,prn_lastup_date FROM tbPrintDesigns WHERE prn_ana_evrak_turu = " & Me.ana_evrak_turu & ""

            Tx = dbConnCE.BeginTransaction()
            .Transaction = Tx
            rdr = .ExecuteReader
            While rdr.Read
                Dizayn_ismi = IfDBNull(rdr("prn_dizayn_adi"), "")
                Son_degistirme_tarihi = IfDBNull(rdr("prn_lastup_date"), 0)
                ' If the table holds the same name twice, the date read first is kept.
                If Not Tarihler.ContainsKey(Dizayn_ismi) Then Tarihler.Add(Dizayn_ismi, Son_degistirme_tarihi)
            End While
            rdr.Close()

            ' Every row for this document type is deleted and rebuilt from the list. The old dates
            ' were read into memory above, before this delete.
            .CommandText = "DELETE FROM tbPrintDesigns WHERE prn_ana_evrak_turu = " & Me.ana_evrak_turu & ""
            .ExecuteNonQuery()

            For i = 0 To Me.lwList.Items.Count - 1
                ' Each item is matched against all rows read above, in any order.
                Kayit_Varmi = Tarihler.ContainsKey(Me.lwList.Items(i).SubItems(1).Text)

                If Kayit_Varmi Then
                    Kayit_Varmi = False
                    Dizayn_ismi = Me.lwList.Items(i).SubItems(1).Text
                    Son_degistirme_tarihi = Tarihler(Dizayn_ismi)
                Else
                    Dizayn_ismi = Me.lwList.Items(i).SubItems(1).Text
                    ' A name new to the table gets 1900-01-01. For example, a list with stored "A"
                    ' and newly added "B" inserts A with its stored date and B with 1900-01-01.
                    Son_degistirme_tarihi = DateSerial(1900, 1, 1)
                End If


                .CommandText = "INSERT INTO tbPrintDesigns (prn_lastup_date,prn_dizayn_adi,prn_ana_evrak_turu) VALUES ( " & _
                SQLDateTime(Son_degistirme_tarihi) & ",@Dizayn_ismi," & _
                Me.ana_evrak_turu & ")"
                ' Parameters are cleared on each pass so that only the current name is bound to
                ' @Dizayn_ismi.
                .Parameters.Clear()
                .Parameters.AddWithValue("@Dizayn_ismi", Dizayn_ismi)
                .ExecuteNonQuery()
            Next

            rdr.Close()
            rdr.Dispose()
            rdr.Dispose()

            Tx.Commit()
            Tx = Nothing
            .Dispose()
        End With

        Cmd = Nothing

        Exit Function
Err_Renamed:
        If Not IsNothing(rdr) Then
            rdr.Close()
        End If
        If Not IsNothing(rdr) Then
            rdr.Close()
        End If
        ' Rollback undoes the delete and any inserts made before the error, leaving the old rows
        ' in place.
        If Not IsNothing(Tx) Then
            Tx.Rollback()
        End If
        MsgBox("(Kaydet) HATA:" & Err.Number & " " & Err.Description)
    End Function

    Private Sub txtEkle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEkle.TextChanged
        If Me.txtEkle.Text <> "" Then
            ' Single quotes are removed as they are typed, so names entered here never contain
            ' them.
            Me.txtEkle.Text = Replace(Me.txtEkle.Text, "'", "")
        End If
    End Sub

    Private Sub cmdGeri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGeri.Click
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' If the focused name has no row yet, for example because it was added but not saved, the
    ''' whole list is saved first. The form stays open if the row still cannot be found.
    ''' </summary>
    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        If Me.lwList.FocusedItem Is Nothing Then Exit Sub

        Me.ReportName = Me.lwList.FocusedItem.SubItems(1).Text

        If Not IsReportSaved(Me.ReportName) Then
            Call Kaydet()
            If Not IsReportSaved(Me.ReportName) Then Exit Sub
        End If

        Me.Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        ' Errors raised while switching the input panel are skipped, and the click then does
        ' nothing more.
        On Error Resume Next

        If Me.InputPanel1.Enabled = False Then
            Me.InputPanel1.Enabled = True
        Else
            Me.InputPanel1.Enabled = False
        End If
    End Sub
End Class
