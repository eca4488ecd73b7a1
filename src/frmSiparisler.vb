' Shows the records of tbSIPFIS from the local SQL Server CE connection dbConnCE in a ListView,
' and offers toolbar actions to add, edit, delete, print, clear sent records, send data to a
' remote server and remove the sent mark. The constructor turns buttons off from global permission
' flags, and FormShow fills the list before opening the form modally. Every action that changes
' data ends by calling refreshList, which rebuilds the ListView from a stored column layout.
' Sending always opens the remote link with StartDBConn first and closes it with StopDBConn once
' the send steps finish or fail.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Math

Public Class frmSiparisler

    ''' <summary>
    ''' Each kisit_ flag that equals 0 disables its matching button; any other value leaves the
    ''' button enabled.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If kisit_SiparisYeni = 0 Then
            cmdYeni.Enabled = False
        End If

        If kisit_SiparisDuzelt = 0 Then
            cmdDuzelt.Enabled = False
        End If

        If kisit_SiparisSilme = 0 Then
            cmdSil.Enabled = False
        End If

        If kisit_SiparisYazdir = 0 Then
            cmdYazdir.Enabled = False
        End If

        If kisit_SiparisGIK = 0 Then
            cmdGonderildiIsaretiKaldir.Enabled = False
        End If

    End Sub

#Region "Form"
    ''' <summary>
    ''' refreshList runs before ShowDialog, so the list is already filled when the form appears;
    ''' ShowDialog then blocks until the form closes.
    ''' </summary>
    Public Sub FormShow()
        Call refreshList()
        Me.ShowDialog()
    End Sub
#End Region

#Region "Listeleme"
    ''' <summary>
    ''' Rebuilds the list from the layout stored under ListDesignSiparis. If no layout exists yet,
    ''' ListeSira first creates one from the current lwList. GetListIndexes returns one column code
    ''' per displayed column, in display order. For example, codes {3,5} put the date and then the
    ''' total after the reference number.
    ''' </summary>
    Private Sub refreshList()

        ' On any error the handler at Hata makes the list visible again and shows the error number
        ' and description.
        On Error GoTo Hata


        'Define variables
        Dim cmdText As SqlCeCommand = New SqlCeCommand
        Dim TempList As ArrayList = New ArrayList
        Dim lvItm As ListViewItem
        Dim i As Integer


        If Not IsListExists(ListDesignSiparis) Then frmListeTasarimEskiStil.ListeSira(ListDesignSiparis, lwList)
        TempList = GetListIndexes(ListDesignSiparis)


        ' The list is hidden during the rebuild and shown again on both the success path and the
        ' error path.
        lwList.Visible = False
        lwList.Columns.Clear()
        lwList.Items.Clear()
        'set listview parameters
        Dim eskiListe As ListView = lwList
        ' GetListView builds a new ListView with the same bounds. The old control is removed from
        ' Controls and disposed, and lwList then refers to the new control, which is added in its
        ' place.
        lwList = GetListView(ListDesignSiparis, lwList.Left, lwList.Top, lwList.Width, lwList.Height, True, ColumnHeaderStyle.Nonclickable)
        Me.Controls.Remove(eskiListe)
        eskiListe.Dispose()
        Me.Controls.Add(lwList)


        'Get data
        cmdText.Connection = dbConnCE

        'Bu <- DEĞİŞME 
        cmdText.CommandText = "SELECT DISTINCT " & _
                              "tbSIPFIS.SIPFISREFNO," & _
                              "tbSIPFIS.bTransfer," & _
                              "tbSIPFIS.SIPFISTAR," & _
                              "tbSIPFIS.SIPFISCARKOD," & _
                              "tbSIPFIS.SIPFISCARUNVAN," & _
                              "tbSIPFIS.SIPFISTIPI," & _
                              "tbSIPFIS.SIPFISGENTOPLAM," & _
                              "tbSIPFISTIP.SIPFTACIKLAMA," & _
                              "tbSIPFIS.SIPFISACIKLAMA1  " & _
                              "FROM tbSIPFIS INNER JOIN  tbSIPFISTIP ON tbSIPFISTIP.SIPFTNO =tbSIPFIS.SIPFISTIPI  " & _
                              "WHERE tbSIPFIS.bTransfer>=0  " & _
                              "ORDER BY tbSIPFIS.SIPFISREFNO DESC"

        ' Rows come newest reference first and only where bTransfer >= 0. Because of the inner
        ' join, a record whose SIPFISTIPI has no match in tbSIPFISTIP is not listed.
        Dim oReader As SqlCeDataReader = cmdText.ExecuteReader()

        While oReader.Read()

            lvItm = New ListViewItem
            ' The first column is always the reference number, and a DBNull there becomes 0.
            lvItm.Text = IfDBNull(oReader("SIPFISREFNO"), 0)
            For i = 0 To TempList.Count - 1
                ' Codes outside 1 to 6 add no subitem, so that item has fewer subitems than the
                ' list has columns.
                If TempList(i) = 1 Then
                    lvItm.SubItems.Add(IfDBNull(oReader("bTransfer"), 0))
                ElseIf TempList(i) = 2 Then
                    'SiparişTürü
                    lvItm.SubItems.Add(IfDBNull(oReader("SIPFTACIKLAMA"), ""))

                ElseIf TempList(i) = 3 Then
                    'Tarih
                    lvItm.SubItems.Add(Format(IfDBNull(oReader("SIPFISTAR"), 0), TARIH_FORMAT))
                ElseIf TempList(i) = 4 Then
                    'Cari
                    lvItm.SubItems.Add(IfDBNull(oReader("SIPFISCARKOD"), "") & " - " & IfDBNull(oReader("SIPFISCARUNVAN"), ""))
                ElseIf TempList(i) = 5 Then
                    'Tutar
                    lvItm.SubItems.Add(Format(IfDBNull(oReader("SIPFISGENTOPLAM"), 0), PARA_FORMAT))
                ElseIf TempList(i) = 6 Then
                    'Açıklama
                    lvItm.SubItems.Add(Format(IfDBNull(oReader("SIPFISACIKLAMA1"), ""), ""))
                End If

            Next

            lwList.Items.Add(lvItm)
        End While


        'Close SqlDataReader 
        oReader.Close()
        oReader.Dispose()
        cmdText.Dispose()

        lwList.Visible = True
        Exit Sub
Hata:
        lwList.Visible = True
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

#End Region

#Region "Toolbar"
    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Yeni()
    End Sub

    ''' <summary>
    ''' Opens the type selection form. On Ok, when glb_bSonFisiHemenGonder is 1, customers and then
    ''' orders are sent to the remote server at once. The list is refreshed on every path except a
    ''' failed connection or a cancel.
    ''' </summary>
    Private Sub Yeni()

        Dim frm As New frmFisTipSelect
        Dim dbConnected As Boolean


        With frm
            .FormSelect(ModuleNumber.Siparisler)
            If .Result = MsgBoxResult.Ok Then
                If glb_bSonFisiHemenGonder = 1 Then
                    dbConnected = False
                    ' If the remote connection fails, the method exits without refreshing the
                    ' list.
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                        .Dispose()
                        Exit Sub
                    Else
                        dbConnected = True
                    End If
                    Call versiyon_kontrol_server()
                    ' A failed send jumps to Hata, which closes the connection opened above,
                    ' refreshes the list and reports the failure.
                    If SendCariToServer() = False Then .Dispose() : GoTo Hata
                    If Send_tbSIPFIS() = False Then .Dispose() : GoTo Hata
                    StopDBConn()
                End If
                Call refreshList()
            End If
            .Dispose()
        End With

        frm = Nothing
        Exit Sub
Hata:
        If dbConnected Then StopDBConn()
        Call refreshList()
        Call MsgBox("Veriler gönderilemedi!", MsgBoxStyle.Information)
    End Sub


    ''' <summary>
    ''' The focused item's text is the reference number; empty or non-numeric text does nothing. The
    ''' list is reloaded only when the edit form returns Ok.
    ''' </summary>
    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        Dim fisRef As Long

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        Dim frm As New frmFis
        fisRef = lwList.FocusedItem.Text

        With frm
            .FormEdit_Siparis(fisRef)

            If .Result = MsgBoxResult.Ok Then
                Call refreshList()
            End If
            .Dispose()
        End With

        frm = Nothing

    End Sub

    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click

        On Error GoTo Hata
        Dim result As Microsoft.VisualBasic.MsgBoxResult


        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        'Ask user to confirm
        result = MsgBox("Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Sil?")


        If result <> MsgBoxResult.Yes Then Exit Sub

        ' The list is reloaded only when Delete_SIPFIS reports success.
        If Delete_SIPFIS(lwList.FocusedItem.Text) = True Then Call refreshList()


        Exit Sub
Hata:
        MsgBox("(cmdSil) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub cmdTemizle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click

        On Error GoTo Hata:
        Dim result As Microsoft.VisualBasic.MsgBoxResult

        'Ask user to confirm
        result = MsgBox("Sistem gönderilmiş fişler temizlenecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Temizle?")
        If result <> MsgBoxResult.Yes Then Exit Sub

        'Place a Lbl on the form with a message
        'to indicate that db work is proceeding
        With lblWait
            ' The label covers the whole form, and DoEvents lets it paint before Temizle blocks
            ' the UI thread.
            .Text = ControlChars.NewLine & ControlChars.NewLine & "Lütfen bekleyiniz. Sisteme gönderilmiş fişler siliniyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        Application.DoEvents()

        Call Temizle()
        lblWait.Visible = False

        refreshList()

        Exit Sub
Hata:
        lblWait.Visible = False
        MsgBox("(cmdTemizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without a form instance. It deletes each record with bTransfer =
    ''' 1 and SIPFISKAYNAK = 17 through Delete_SIPFIS while the reader is still open. It sets no
    ''' return value, so callers get Nothing.
    ''' </summary>
    Public Shared Function Temizle()

        On Error GoTo Hata
        Dim cmdText As SqlCeCommand = New SqlCeCommand


        cmdText.Connection = dbConnCE

        cmdText.CommandText = "SELECT SIPFISREFNO FROM tbSIPFIS WHERE bTransfer =1 AND SIPFISKAYNAK=17  "
        Dim oReader As SqlCeDataReader = cmdText.ExecuteReader()

        While oReader.Read()
            ' A NULL reference number is passed as 0.
            Delete_SIPFIS(IfDBNull(oReader("SIPFISREFNO"), 0))
        End While


        'Close SqlDataReader 
        oReader.Close()
        oReader.Dispose()
        cmdText.Dispose()


        Exit Function
Hata:
        If oReader Is Nothing = False Then oReader.Close()
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' Sends data in a fixed order: version check, visits, new barcodes, then parties, customers
    ''' and stock. A False from any of these last three skips every later step and goes straight to
    ''' bitir. A failed order send only shows a message. GC.Collect runs between steps.
    ''' </summary>
    Private Sub btnSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSisGonder.Click

        On Error GoTo Hata:
        Dim dbConnected As Boolean
        'Place a Lbl on the form with a message
        'to indicate that db work is proceeding
        With lblWait
            .Text = ControlChars.NewLine & ControlChars.NewLine & "Lütfen bekleyiniz. Sipariş Fişleri sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        Application.DoEvents()


        'Connect to database
        dbConnected = False
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Exclamation)
            lblWait.Visible = False
            Exit Sub
        Else
            dbConnected = True
        End If

        Call versiyon_kontrol_server()
        Call SendZiyaretToServer()
        GC.Collect()
        Call SendNewBarcodesToServer()
        GC.Collect()
        If SendPartiToServer() = False Then GoTo bitir
        GC.Collect()
        If SendCariToServer() = False Then GoTo bitir
        GC.Collect()
        If SendStokToServer() = False Then GoTo bitir
        GC.Collect()
        If Send_tbSIPFIS() = False Then MsgBox("Sipariş Fişleri sisteme gönderilirken hata oluştu!", MsgBoxStyle.Exclamation)
        GC.Collect()
' Reached after success or after an early stop. It closes the remote connection only if this
' method opened it, then reloads the list.
bitir:
        If dbConnected = True Then Call StopDBConn()

        refreshList()
        lblWait.Visible = False

        Exit Sub
Hata:
        ' The error path closes the connection only if it was opened here and dbConn is still
        ' open.
        If dbConnected = True And dbConn.State = ConnectionState.Open Then Call StopDBConn()
        lblWait.Visible = False
        MsgBox("(cmdSisGonder_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Sets bTransfer back to 0 for the focused record, so it counts as unsent again. Only a No
    ''' answer cancels.
    ''' </summary>
    Private Sub cmdGonderildiIsaretiKaldir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGonderildiIsaretiKaldir.Click

        Dim ref As Long
        Dim cmdText As SqlCeCommand

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        If MsgBox("Gönderildi işaretini kaldırmak istediğinizden eminmisiniz?", MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.No Then Exit Sub

        ' The text is converted to Long before it goes into the SQL string, so only the numeric
        ' value is concatenated.
        ref = CType(lwList.FocusedItem.Text, Long)

        cmdText = New SqlCeCommand
        With cmdText
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSIPFIS SET bTransfer =0 WHERE SIPFISREFNO =  " & ref
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmdText = Nothing

        refreshList()
    End Sub

    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        Dim SiparisRef As Long

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        SiparisRef = lwList.FocusedItem.Text
        ' Printing changes no data, so the list is not reloaded.
        modPrint.PrintSiparis(SiparisRef)

    End Sub

#End Region


End Class
