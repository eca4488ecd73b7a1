' Lists the stock slips in the local SQL Server CE database whose STKFISKAYNAK is 1, and lets the
' user create, edit, delete, print, upload and purge them. Each action that changes data calls
' RefreshList, which rebuilds the list view from a saved column layout and queries the table
' again. Uploads open a remote connection with StartDBConn, run the send routines in a fixed
' order, and close it with StopDBConn before refreshing. The constructor disables buttons
' according to restriction settings. Temizle is Shared, so it can run without a form instance.
Imports System.Data.SqlServerCe
Imports OpenNETCF.Net
Public Class frmStokFisleri

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A button is disabled only when its setting is exactly "0"; a missing setting returns ""
        ' and leaves the button enabled.
        If GetSetting("kisit_StokFisYeni", "") = "0" Then btnYeni.Enabled = False
        If GetSetting("kisit_StokFisDuzelt", "") = "0" Then btnDuzelt.Enabled = False
        If GetSetting("kisit_StokFisSilme", "") = "0" Then btnSil.Enabled = False
        If GetSetting("kisit_StokFisYazdir", "") = "0" Then btnYazdir.Enabled = False
        If GetSetting("kisit_StokFisGIK", "") = "0" Then btnGonderildiIsaretiKaldir.Enabled = False

    End Sub

    ''' <summary>
    ''' The list is filled before ShowDialog so the dialog opens with current data; ShowDialog
    ''' blocks until the form closes.
    ''' </summary>
    Public Sub FormShow()
        RefreshList()
        Me.ShowDialog()
    End Sub
    Private Sub RefreshList()
        ' Any error jumps to LocalError, which closes the reader, shows the list again and reports
        ' the error number and description.
        On Error GoTo LocalError

        Dim dbCmd As New System.Data.SqlServerCe.SqlCeCommand
        Dim aIndexes As New ArrayList

        ' When no saved layout exists, ListeSira creates one from the current list view, so
        ' GetListIndexes always has a layout to read.
        If Not IsListExists(ListDesignStokFis) Then frmListeTasarimEskiStil.ListeSira(ListDesignStokFis, lwList)
        aIndexes = GetListIndexes(ListDesignStokFis)

        lwList.Visible = False
        lwList.Columns.Clear()
        lwList.Items.Clear()
        ' The list view is replaced by a new one built from the layout at the same position and
        ' size. The old control is removed and disposed so only one list stays on the form, and
        ' lwList now refers to the new one.
        Dim eskiListe As ListView = lwList
        lwList = GetListView(ListDesignStokFis, lwList.Left, lwList.Top, lwList.Width, lwList.Height, True, System.Windows.Forms.ColumnHeaderStyle.Nonclickable)
        Me.Controls.Remove(eskiListe)
        eskiListe.Dispose()
        Me.Controls.Add(lwList)

        dbCmd.Connection = dbConnCE
        ' The join adds the slip type description; the newest reference numbers come first.
        dbCmd.CommandText = "SELECT DISTINCT tbSTKFIS.bTransfer, tbSTKFIS.STKFISREFNO, tbSTKFIS.STKFISTAR, tbSTKFISTIP.STKFTNO, tbSTKFISTIP.STKFTKOD, tbSTKFISTIP.STKFTACIKLAMA,tbSTKFIS.STKFISANADEPO,tbSTKFIS.STKFISKARDEPO " & _
                            "FROM         tbSTKFIS INNER JOIN " & _
                            "                      tbSTKFISTIP ON tbSTKFIS.STKFISTIPI = tbSTKFISTIP.STKFTNO " & _
                            " WHERE STKFISKAYNAK=1 ORDER BY tbSTKFIS.STKFISREFNO DESC"

        Dim dR As SqlCeDataReader = dbCmd.ExecuteReader
        Do While dR.Read
            Dim itm As New ListViewItem
            ' The reference number is always the item's Text. The delete, edit, print and unmark
            ' handlers read it back from FocusedItem.Text.
            itm.Text = IfDBNull(dR.Item("STKFISREFNO"), 0)

            Dim i As Integer
            ' aIndexes holds one column code per subitem, in display order: 1 transfer flag, 2
            ' type description, 3 date, 4 main depot, 5 counter depot, 6 total quantity. For
            ' example, {3,2} gives the date, then the description. Codes outside 1 to 6 add no
            ' subitem.
            For i = 0 To aIndexes.Count - 1
                If CInt(aIndexes.Item(i)) = 1 Then
                    itm.SubItems.Add(CStr(IfDBNull(dR.Item("bTransfer"), 0)))
                ElseIf CInt(aIndexes.Item(i)) = 2 Then
                    itm.SubItems.Add(CStr(IfDBNull(dR.Item("STKFTACIKLAMA"), "")))
                ElseIf CInt(aIndexes.Item(i)) = 3 Then
                    itm.SubItems.Add(Format(IfDBNull(dR.Item("STKFISTAR"), 0), TARIH_FORMAT))
                ElseIf CInt(aIndexes.Item(i)) = 4 Then
                    itm.SubItems.Add(CStr(IfDBNull(dR.Item("STKFISANADEPO"), "")))
                ElseIf CInt(aIndexes.Item(i)) = 5 Then
                    itm.SubItems.Add(CStr(IfDBNull(dR.Item("STKFISKARDEPO"), "")))
                ElseIf CInt(aIndexes.Item(i)) = 6 Then
                    ' Code 6 runs a separate scalar query for each row while the reader is still
                    ' open, summing STKHARMIKTAR over the slip's lines. A slip with no lines gives
                    ' NULL, which is shown as 0.
                    Dim TMiktar As Double = 0
                    Dim SqlC As New SqlCeCommand
                    SqlC.Connection = dbConnCE
                    SqlC.CommandText = "SELECT SUM(STKHARMIKTAR) as TMiktar FROM tbSTKHAR WHERE STKHARREFNO = @refno"
                    SqlC.Parameters.AddWithValue("@refno", IfDBNull(dR.Item("STKFISREFNO"), 0))
                    TMiktar = IfDBNull(SqlC.ExecuteScalar, 0)
                    SqlC.Dispose()
                    itm.SubItems.Add(Format(TMiktar, MIKTAR_FORMAT))
                End If
            Next

            lwList.Items.Add(itm)
        Loop
        dR.Close()
        dR.Dispose()
        dbCmd.Dispose()
        lwList.Visible = True
        Exit Sub

LocalError:
        If dR IsNot Nothing Then dR.Close()
        lwList.Visible = True
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub
    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        Yeni()
    End Sub
    Private Sub Yeni()
        Dim frmFis As New frmFisTipSelect
        With frmFis

            .FormSelect(ModuleNumber.StokFisleri)

            ' The immediate send and the refresh run only when the type selection ends with OK.
            If .Result = MsgBoxResult.Ok Then
                ' When glb_bSonFisiHemenGonder is 1, the new slip is sent at once. Cari records go
                ' first, then stock slips, and the sequence stops at the first failure.
                If glb_bSonFisiHemenGonder = 1 Then
                    Dim bConn As Boolean = False

                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                        .Dispose()
                        Exit Sub
                    Else
                        bConn = True
                    End If

                    versiyon_kontrol_server()
                    ' The selection form is disposed before the jump because ErrorLoc does not
                    ' dispose it. ErrorLoc closes the remote connection, refreshes the list and
                    ' reports the failure.
                    If Not SendCariToServer() Then .Dispose() : GoTo ErrorLoc
                    If Not Send_tbSTKFIS() Then .Dispose() : GoTo ErrorLoc
                    StopDBConn()
                End If

                RefreshList()
            End If

            .Dispose()
        End With
        Return
ErrorLoc:
        StopDBConn()
        RefreshList()
        MsgBox("Veriler gönderilemedi!", MsgBoxStyle.Information)

    End Sub

    Private Sub btnSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSisGonder.Click
        On Error GoTo LocalError

        ' The wait label covers the whole form, and DoEvents paints it before the blocking upload
        ' starts.
        With lblWait
            .Text = vbCrLf & vbCrLf & "Lütfen bekleyiniz. Stok Fişleri sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        Application.DoEvents()

        Dim bStopConn As Boolean = False

        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            lblWait.Visible = False
            Exit Sub
        Else
            bStopConn = True
        End If

        ' Send order is visits, new barcodes, cari, stock, batches, then stock slips. The results
        ' of the first two are ignored. A failed cari, stock or batch send jumps to bitir and
        ' skips the remaining sends without a message. A stock slip failure shows a message and
        ' then falls through to cleanup.
        versiyon_kontrol_server()

        ' tbZiyaret kayıtlarını gönder
        SendZiyaretToServer()
        GC.Collect()

        ' Yeni verilerimizi gönderiyoruz.
        SendNewBarcodesToServer()
        GC.Collect()

        ' Cari verilerimizi gönderiyoruz
        If Not SendCariToServer() Then GoTo bitir
        GC.Collect()

        ' Stok verilerimizi gönderiyoruz
        If Not SendStokToServer() Then GoTo bitir
        GC.Collect()

        ' Parti verilerimizi gönderiyoruz
        If Not SendPartiToServer() Then GoTo bitir
        GC.Collect()

        ' STK FIS verilerimizi gönderiyoruz
        If Not Send_tbSTKFIS() Then
            MsgBox("Stok Fişleri sisteme gönderilirken hata oluştu!", MsgBoxStyle.Information)
        End If
        GC.Collect()
bitir:
        If bStopConn Then StopDBConn()

        RefreshList()
        lblWait.Visible = False
        Application.DoEvents()

        Exit Sub

LocalError:
        ' The connection is closed here only if this handler opened it and dbConn is still open.
        If bStopConn And dbConn.State = ConnectionState.Open Then StopDBConn()
        lblWait.Visible = False
        Application.DoEvents()
        MsgBox("(btnSisGonder_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSil.Click
        On Error GoTo LocalError

        ' Only the focused item counts, and its text must be numeric, so rows without a reference
        ' number are ignored.
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        If MsgBox("Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Sil?") <> MsgBoxResult.Yes Then Exit Sub

        ' The list is refreshed only when Delete_STKFIS returns True.
        If Delete_STKFIS(lwList.FocusedItem.Text) Then RefreshList()

        Exit Sub

LocalError:
        MsgBox("(cmdSil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTemizle.Click
        On Error GoTo LocalError

        If MsgBox("Sistem gönderilmiş fişler temizlenecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        With lblWait
            .Text = vbCrLf & vbCrLf & "Lütfen bekleyiniz. Sisteme gönderilmiş fişler siliniyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        Application.DoEvents()

        Temizle()
        lblWait.Visible = False

        RefreshList()

        Exit Sub

LocalError:
        lblWait.Visible = False
        MsgBox("(cmdTemizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Deletes every local slip with bTransfer = 1 and STKFISKAYNAK = 1, one Delete_STKFIS call per
    ''' row while the reader is still open. Errors are shown in a message box, and no return value
    ''' is set.
    ''' </summary>
    Public Shared Function Temizle()
        On Error GoTo LocalError

        Dim dbCmd As New System.Data.SqlServerCe.SqlCeCommand
        dbCmd.Connection = dbConnCE
        dbCmd.CommandText = "SELECT STKFISREFNO FROM tbSTKFIS WHERE bTransfer =1 AND STKFISKAYNAK=1  "
        Dim dR As SqlCeDataReader = dbCmd.ExecuteReader
        Do While dR.Read

            ' A NULL reference number is passed as 0.
            Delete_STKFIS(IfDBNull(dR.Item("STKFISREFNO"), 0))

        Loop
        dR.Close()
        dR.Dispose()
        dbCmd.Dispose()

        Exit Function

LocalError:
        If dR IsNot Nothing Then dR.Close()
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuzelt.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        Dim Frm As New frmFis
        Dim refno As Long

        ' The numeric text is converted implicitly to Long.
        refno = lwList.FocusedItem.Text

        With Frm
            ' FormEdit_StokFisi shows the editor for this reference number; the list is refreshed
            ' only when the editor's Result is OK.
            .FormEdit_StokFisi(refno)
            If .Result = MsgBoxResult.Ok Then
                RefreshList()
            End If

            .Dispose()
        End With
    End Sub
    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYazdir.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        Dim refno As Long = lwList.FocusedItem.Text

        PrintStokFis(refno)
    End Sub

    Private Sub cmdGonderildiIsaretiKaldir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGonderildiIsaretiKaldir.Click
        Dim res As MsgBoxResult
        Dim refno As Long

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        res = MsgBox("Gönderildi işaretini kaldırmak istediğinizden eminmisiniz?", MsgBoxStyle.YesNo)

        ' Only an explicit No cancels, since a YesNo box returns Yes or No.
        If res = MsgBoxResult.No Then Exit Sub

        refno = lwList.FocusedItem.Text

        Dim dbCmd As New System.Data.SqlServerCe.SqlCeCommand
        With dbCmd
            .Connection = dbConnCE
            ' Resetting bTransfer to 0 makes the transfer column show 0 and keeps Temizle from
            ' deleting this slip. The reference number is passed as a parameter.
            .CommandText = "UPDATE tbSTKFIS SET bTransfer =0 WHERE STKFISREFNO = @refno"
            .Parameters.AddWithValue("@refno", refno)
            .ExecuteNonQuery()
            .Dispose()
        End With

        RefreshList()
    End Sub
End Class
