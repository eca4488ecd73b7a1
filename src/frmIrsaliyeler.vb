' Lists waybill records from the local SQL Server CE database in a ListView and lets the user
' create, edit, delete, print and send them to the remote server. It can also clear sent records
' and reset a record's sent flag. The constructor disables buttons according to the modDefinitions
' restriction flags. Callers open the form through FormShow, which fills the list before showing
' it modally. Every action that changes data ends by calling RefreshList, which rebuilds the list
' from the database. Each send path opens the remote connection with StartDBConn, runs
' versiyon_kontrol_server, sends data in a fixed order and closes the connection with StopDBConn.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Public Class frmIrsaliyeler

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

        ' Each restriction flag equal to 0 disables its button, and any other value leaves it
        ' enabled. The flags are read only here, so a change made after the form is built has no
        ' effect on it.
        If modDefinitions.kisit_IrsaliyeYeni = 0 Then
            cmdYeni.Enabled = False
        End If

        If modDefinitions.kisit_IrsaliyeDuzelt = 0 Then
            cmdDuzelt.Enabled = False
        End If

        If modDefinitions.kisit_IrsaliyeSilme = 0 Then
            cmdSil.Enabled = False
        End If

        If modDefinitions.kisit_IrsaliyeYazdir = 0 Then
            cmdYazdir.Enabled = False
        End If

        If modDefinitions.kisit_IrsaliyeGIK = 0 Then
            cmdGonderildiIsaretiKaldir.Enabled = False
        End If

	End Sub

    Public Sub FormShow()
        ' The list is filled before ShowDialog, which blocks until the form closes.
        RefreshList()
        Me.ShowDialog()
    End Sub

    Private Sub RefreshList()
        On Error GoTo HataYakala
        Dim rRead As SqlCeDataReader
        Dim rCmd As New SqlCeCommand, l As Long, i As Integer
        Dim arrList As New ArrayList
        Dim lstItem As ListViewItem
        Dim lwEski As ListView
        ' If no design is stored for ListDesignIrsaliye, one is created from the current lwList
        ' before the column indexes are read from it.
        If IsListExists(ListDesignIrsaliye) = False Then
            frmListeTasarimEskiStil.ListeSira(ListDesignIrsaliye, lwList)
        End If
        arrList = GetListIndexes(ListDesignIrsaliye)

        lwList.Visible = False
        lwList.Columns.Clear()
        lwList.Items.Clear()
        ' The old control is kept so it can be removed and disposed only after the replacement
        ' from GetListView is added at the same bounds.
        lwEski = lwList
        lwList = GetListView(ListDesignIrsaliye, lwList.Left, lwList.Top, lwList.Width, lwList.Height, True, System.Windows.Forms.ColumnHeaderStyle.Nonclickable)
        Me.Controls.Add(lwList)
        Me.Controls.Remove(lwEski) : lwEski.Dispose()

        rCmd.Connection = dbConnCE
        ' Because of the inner join, a waybill whose IRSFISTIPI has no matching tbIRSFISTIP row is
        ' not listed. Sorting by IRSFISREFNO descending puts the highest reference number first.
        rCmd.CommandText = "SELECT DISTINCT tbIRSFIS.IRSFISREFNO,tbIRSFIS.bTransfer,tbIRSFIS.IRSFISTAR,tbIRSFIS.IRSFISCARKOD," & _
            "tbIRSFIS.IRSFISCARUNVAN,tbIRSFIS.IRSFISTIPI,tbIRSFIS.IRSFISGENTOPLAM,tbIRSFISTIP.IRSFTACIKLAMA " & _
            " FROM tbIRSFIS INNER JOIN  tbIRSFISTIP ON tbIRSFISTIP.IRSFTNO =tbIRSFIS.IRSFISTIPI " & _
            " ORDER BY tbIRSFIS.IRSFISREFNO DESC"
        rRead = rCmd.ExecuteReader
        Do While rRead.Read


            lstItem = New ListViewItem
            ' The item text is the reference number, and a null gives 0. The edit, delete, print
            ' and flag-reset handlers parse this text with IsNumeric and CLng, so it must stay the
            ' item text.
            lstItem.Text = IfDBNull(rRead.Item("IRSFISREFNO"), 0)

            ' arrList holds column codes in display order: 1 sent flag, 2 type description, 3
            ' date, 4 account code and title, 5 total. Any other code adds no subitem. For
            ' example, arrList {3, 5} yields the date subitem followed by the total subitem.
            For i = 0 To arrList.Count - 1
                If arrList(i) = 1 Then          'G
                    lstItem.SubItems.Add(IfDBNull(rRead.Item("bTransfer"), 0))
                ElseIf arrList(i) = 2 Then      'Tür
                    lstItem.SubItems.Add(IfDBNull(rRead.Item("IRSFTACIKLAMA"), String.Empty))
                ElseIf arrList(i) = 3 Then      'Tarih
                    lstItem.SubItems.Add(Format(IfDBNull(rRead.Item("IRSFISTAR"), 0), TARIH_FORMAT))
                ElseIf arrList(i) = 4 Then      'Cari
                    ' Null code and title fields give the text " - ".
                    lstItem.SubItems.Add(IfDBNull(rRead.Item("IRSFISCARKOD"), "") & " - " & IfDBNull(rRead.Item("IRSFISCARUNVAN"), ""))
                ElseIf arrList(i) = 5 Then      'Tutar
                    lstItem.SubItems.Add(Format(IfDBNull(rRead.Item("IRSFISGENTOPLAM"), 0), PARA_FORMAT))
                End If
            Next

            lwList.Items.Add(lstItem)
        Loop
        rRead.Close()
        rRead.Dispose()
        rCmd.Dispose()


        lwList.Visible = True
        Exit Sub
HataYakala:
        ' On error the reader is closed if it was opened, and the list is made visible again so it
        ' is not left hidden. The error number and description are then shown.
        If Not rRead Is Nothing Then rRead.Close()
        lwList.Visible = True
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub cmdKapat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    Private Sub cmdYeni_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdYeni.Click
        Yeni()
    End Sub

    Private Sub Yeni()
        Dim fFormFisselect As New frmFisTipSelect, bConn As Boolean
        With fFormFisselect
            ' Nothing happens unless the type selection returns Ok.
            .FormSelect(ModuleNumber.Irsaliyeler)
            If .Result = MsgBoxResult.Ok Then
                ' When glb_bSonFisiHemenGonder is 1, the new record is sent at once. If the
                ' connection fails, the method exits without refreshing the list.
                If glb_bSonFisiHemenGonder = 1 Then
                    bConn = False
                    If Not (StartDBConn()) Then
                        MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                        .Dispose()
                        Exit Sub
                    Else : bConn = True
                    End If

                    versiyon_kontrol_server()

                    ' Accounts are sent before waybills. If the account send fails, the waybill
                    ' send is skipped, and HataYakala closes the connection, refreshes the list
                    ' and reports the failure.
                    If Not SendCariToServer() Then .Dispose() : GoTo HataYakala
                    If Not Send_tbIRSFIS() Then .Dispose() : GoTo HataYakala
                    StopDBConn()
                End If
                RefreshList()
            End If
            .Dispose()
        End With
        Exit Sub
HataYakala:
        If bConn Then StopDBConn()
        RefreshList()
        MsgBox("Veriler gönderilemedi!", MsgBoxStyle.Information)

    End Sub
    Private Sub cmdDuzelt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDuzelt.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        Dim fFormFis As New frmFis, lngFisRefNo As Long
        lngFisRefNo = CLng(lwList.FocusedItem.Text)
        With fFormFis
            .FormEdit_Irsaliye(lngFisRefNo)
            ' The list is reloaded only when the edit form returns Ok.
            If .Result = MsgBoxResult.Ok Then RefreshList()
            .Dispose()
        End With
    End Sub


    Private Sub cmdSil_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSil.Click
        On Error GoTo HataYakala
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        If MsgBox("Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Sil?") = MsgBoxResult.Yes Then
            ' The list is refreshed only when Delete_IRSFIS returns True.
            If Delete_IRSFIS(CLng(lwList.FocusedItem.Text)) Then RefreshList()
        End If
        Exit Sub
HataYakala:
        MsgBox("(cmdSil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

   
    Private Sub cmdSisGonder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSisGonder.Click
        On Error GoTo HataYakala
        ' lblWait covers the whole form. DoEvents lets it paint before the blocking sends start.
        With Me.lblWait
            .Text = vbCrLf & vbCrLf & "Lütfen bekleyiniz. İrsaliyeler sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        System.Windows.Forms.Application.DoEvents()
        Dim bConnected As Boolean = False
        If Not (StartDBConn()) Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Me.lblWait.Visible = False
            Exit Sub
        Else : bConnected = True
        End If
        versiyon_kontrol_server()

        ' The results of the visit and barcode sends are ignored. A failed account, stock or lot
        ' send closes the connection and exits without refreshing the list. A failed waybill send
        ' only shows a message, and the method still closes the connection and refreshes.
        SendZiyaretToServer() : GC.Collect()
        SendNewBarcodesToServer() : GC.Collect()
        If Not SendCariToServer() Then
            StopDBConn()
            Me.lblWait.Visible = False
            Exit Sub
        End If
        GC.Collect()
        If Not SendStokToServer() Then
            StopDBConn()
            Me.lblWait.Visible = False
            Exit Sub
        End If
        GC.Collect()
        If Not SendPartiToServer() Then
            StopDBConn()
            Me.lblWait.Visible = False
            Exit Sub
        End If
        GC.Collect()
        If Not Send_tbIRSFIS() Then MsgBox("İrsaliyeler sisteme gönderilirken hata oluştu!", MsgBoxStyle.Information)
        GC.Collect()
        If bConnected = True Then StopDBConn()
        RefreshList()
        Me.lblWait.Visible = False
        Exit Sub
HataYakala:
        ' On error, the connection is closed only if it was opened here and is still open.
        If bConnected = True And dbConn.State = ConnectionState.Open Then StopDBConn()
        Me.lblWait.Visible = False
        MsgBox("(cmdSisGonder_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdTemizle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTemizle.Click
        On Error GoTo HataYakala
        ' Any answer other than Yes cancels the clearing.
        If MsgBox("Sistem gönderilmiş fişler temizlenecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") <> MsgBoxResult.Yes Then Exit Sub
        With Me.lblWait
            .Text = vbCrLf & vbCrLf & "Lütfen bekleyiniz. Sisteme gönderilmiş fişler siliniyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        System.Windows.Forms.Application.DoEvents()
        Temizle()
        Me.lblWait.Visible = False
        RefreshList()
        Exit Sub
HataYakala:
        Me.lblWait.Visible = False
        MsgBox("(cmdTemizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Being Shared, this can run without a form instance. It reads every tbIRSFIS reference number
    ''' whose bTransfer is 1 and calls Delete_IRSFIS for each one, using 0 when the value is null.
    ''' </summary>
    Public Shared Function Temizle()
        On Error GoTo HataYakala
        Dim rCmd As New SqlCeCommand
        Dim rRead As SqlCeDataReader
        rCmd.Connection = dbConnCE
        rCmd.CommandText = "SELECT IRSFISREFNO FROM tbIRSFIS WHERE bTransfer =1 "
        rRead = rCmd.ExecuteReader
        Do While rRead.Read
            Delete_IRSFIS(IfDBNull(rRead.Item("IRSFISREFNO"), 0))
        Loop
        rRead.Close()
        rRead.Dispose()
        rCmd.Dispose()

        Exit Function
HataYakala:
        If Not rRead Is Nothing Then rRead.Close()
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Private Sub cmdYazdir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdYazdir.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        Dim nID As Long
        nID = CLng(lwList.FocusedItem.Text)
        PrintIrsaliye(nID)

    End Sub

    ''' <summary>
    ''' Sets bTransfer back to 0 for the focused record. After that, Temizle no longer selects the
    ''' record for deletion.
    ''' </summary>
    Private Sub cmdGonderildiIsaretiKaldir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGonderildiIsaretiKaldir.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        Dim lngIRSFISREFNO As Long
        Dim rCmd As SqlCeCommand
        Dim Donecek As MsgBoxResult
        Donecek = MsgBox("Gönderildi işaretini kaldırmak istediğinizden eminmisiniz?", MsgBoxStyle.YesNo)
        ' Only No cancels, which is the sole alternative the YesNo dialog offers.
        If Donecek = MsgBoxResult.No Then Exit Sub
        ' The item text is converted to Long implicitly under Option Strict Off. The IsNumeric
        ' check above rejects non-numeric text before this point.
        lngIRSFISREFNO = lwList.FocusedItem.Text

        rCmd = New SqlCeCommand
        With rCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbIRSFIS SET bTransfer =0 WHERE IRSFISREFNO = @IRSFISREFNO"
            ' The reference number is passed as a parameter instead of being concatenated into the
            ' SQL text.
            .Parameters.AddWithValue("@IRSFISREFNO", lngIRSFISREFNO)
            .ExecuteNonQuery()
            .Dispose()
        End With
        RefreshList()
    End Sub

End Class
