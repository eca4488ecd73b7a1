' A modal picker that lists the document types of one module and either returns the chosen type
' number or opens the entry form for it. FormSelect or FormSelectShortcut stores the module,
' LoadForm fills lwList from that module's table in the local SQL CE database, or with fixed rows
' for DigerIslemler, and then ShowDialog blocks. The Devam button runs Sec on the focused row.
' After ShowDialog returns, callers read Result and FTNO.
Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms

Partial Public Class frmFisTipSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stays Cancel unless Sec sets it, either to Ok in shortcut mode or to the Result of the entry
    ''' form it opened.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Dim ModulNo As ModuleNumber
    ''' <summary>
    ''' Takes the first column of the focused row when that text is numeric; otherwise it keeps its
    ''' earlier value, starting at 0.
    ''' </summary>
    Public FTNO As Long = 0
    ''' <summary>
    ''' Set only by FormSelectShortcut and never cleared, so the same instance stays in shortcut
    ''' mode.
    ''' </summary>
    Dim bShortcut As Boolean = False
    ''' <summary>
    ''' ModulNo must be set before LoadForm, since the table choice, the query filter and the
    ''' caption all depend on it.
    ''' </summary>
    Public Sub FormSelect(ByVal ModulNo_ As ModuleNumber)
        Me.ModulNo = ModulNo_
        Call LoadForm()
        Me.ShowDialog()
    End Sub
    Public Sub FormSelectShortcut(ByVal ModulNo_ As ModuleNumber)
        'Fiş No alınmak için kullanılır ekrana yansımaz
        bShortcut = True
        Me.ModulNo = ModulNo_
        Call LoadForm()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each list row has the type number in column 0, the description in column 1 and the document
    ''' number in column 2; Sec reads them by these positions.
    ''' </summary>
    Private Sub LoadForm()
        ' Any runtime error jumps to hata, so the list can be left partly filled and the caption
        ' unchanged.
        On Error GoTo hata
        Dim clsStkFisTip As New clsSTKFISTIP(True), clsFatFisTip As New clsFATFISTIP(True), _
          clsIrsFisTip As New clsIRSFISTIP(True), clsSipFisTip As New clsSIPFISTIP(True), clsKasFisTip As New clsKASFISTIP(True)
        Dim objLI As ListViewItem, cmd As New SqlCeCommand, dtr As SqlCeDataReader
        'Yerel Veritananı Bağlantı Kontrolu Yapılıyor...
        If dbConnCE.State <> ConnectionState.Open Then
            ' With no open connection the list stays empty and the caption keeps its designer
            ' text.
            MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Each case reads its own table, filtered by the module's numeric value joined into the
        ' SQL text. A module with no case, such as TahsilatOdeme, gets an empty list but still
        ' receives its caption.
        Select Case ModulNo
            Case ModuleNumber.StokFisleri
                With cmd
                    .Connection = dbConnCE
                    .CommandText = "SELECT DISTINCT STKFTNO,STKFTACIKLAMA,STKFTEVRAKNO FROM tbSTKFISTIP WHERE STKFTMODUL=" & ModulNo & " ORDER BY STKFTNO"
                    dtr = .ExecuteReader()
                End With
                ' Column reads follow the list order, so the type number becomes the item text
                ' that Sec checks with IsNumeric.
                While dtr.Read
                    objLI = New ListViewItem
                    objLI.Text = dtr("STKFTNO")
                    objLI.SubItems.Add(dtr("STKFTACIKLAMA"))
                    objLI.SubItems.Add(dtr("STKFTEVRAKNO"))
                    Me.lwList.Items.Add(objLI)
                End While
                dtr.Close()
                dtr.Dispose()
                cmd.Dispose()
            Case ModuleNumber.Faturalar
                With cmd
                    .Connection = dbConnCE
                    .CommandText = "SELECT DISTINCT FATFTNO,FATFTACIKLAMA,FATFTEVRAKNO FROM tbFATFISTIP WHERE FATFTMODUL=" & ModulNo & " ORDER BY FATFTNO"
                    dtr = .ExecuteReader()
                End With

                While dtr.Read
                    objLI = New ListViewItem
                    objLI.Text = dtr("FATFTNO")
                    objLI.SubItems.Add(dtr("FATFTACIKLAMA"))
                    objLI.SubItems.Add(dtr("FATFTEVRAKNO"))
                    Me.lwList.Items.Add(objLI)
                End While
                dtr.Close()
                dtr.Dispose()
                cmd.Dispose()
            Case ModuleNumber.Irsaliyeler
                With cmd
                    .Connection = dbConnCE
                    .CommandText = "SELECT DISTINCT IRSFTNO,IRSFTACIKLAMA,IRSFTEVRAKNO FROM tbIRSFISTIP WHERE IRSFTMODUL=" & ModulNo & " ORDER BY IRSFTNO"
                    dtr = .ExecuteReader()
                End With

                While dtr.Read
                    objLI = New ListViewItem
                    objLI.Text = dtr("IRSFTNO")
                    objLI.SubItems.Add(dtr("IRSFTACIKLAMA"))
                    objLI.SubItems.Add(dtr("IRSFTEVRAKNO"))
                    Me.lwList.Items.Add(objLI)
                End While
                dtr.Close()
                dtr.Dispose()
                cmd.Dispose()
            Case ModuleNumber.Siparisler
                With cmd
                    .Connection = dbConnCE
                    .CommandText = "SELECT DISTINCT SIPFTNO,SIPFTACIKLAMA,SIPFTEVRAKNO FROM tbSIPFISTIP WHERE SIPFTMODUL=" & ModulNo & " ORDER BY SIPFTNO"
                    dtr = .ExecuteReader()
                End With
                While dtr.Read
                    objLI = New ListViewItem
                    objLI.Text = dtr("SIPFTNO")
                    objLI.SubItems.Add(dtr("SIPFTACIKLAMA"))
                    objLI.SubItems.Add(dtr("SIPFTEVRAKNO"))
                    Me.lwList.Items.Add(objLI)
                End While
                dtr.Close()
                dtr.Dispose()
                cmd.Dispose()
            Case ModuleNumber.KasaFisi
                With cmd
                    .Connection = dbConnCE
                    .CommandText = "SELECT DISTINCT KASFTNO,KASFTACIKLAMA,KASFTEVRAKNO FROM tbKASFISTIP WHERE KASFTMODUL= " & ModulNo & " ORDER BY KASFTNO"
                    dtr = .ExecuteReader()
                End With
                While dtr.Read
                    objLI = New ListViewItem
                    objLI.Text = dtr("KASFTNO")
                    objLI.SubItems.Add(dtr("KASFTACIKLAMA"))
                    objLI.SubItems.Add(dtr("KASFTEVRAKNO"))
                    Me.lwList.Items.Add(objLI)
                End While
                dtr.Close()
                dtr.Dispose()
                cmd.Dispose()
            ' No table is read here; the three rows take their type numbers from DigerFTNO, and
            ' the third column is a literal.
            Case ModuleNumber.DigerIslemler

                objLI = New ListViewItem
                objLI.Text = DigerFTNO.SendToserverAll
                objLI.SubItems.Add("Tüm fişteri gönder")
                objLI.SubItems.Add(1)
                Me.lwList.Items.Add(objLI)

                objLI = New ListViewItem
                objLI.Text = DigerFTNO.ClearAll
                objLI.SubItems.Add("Tüm fişleri temizle")
                objLI.SubItems.Add(2)
                lwList.Items.Add(objLI)

                objLI = New ListViewItem
                objLI.Text = DigerFTNO.StokSorgu
                objLI.SubItems.Add("Stok Sorgu")
                objLI.SubItems.Add(2)
                lwList.Items.Add(objLI)

        End Select
        ' Reached after every case, including ones that returned no rows.
        Me.Text = GetModulName(ModulNo) & " Fiş Türleri"
        Exit Sub
hata:
        ' dtr is still Nothing when the error happens before ExecuteReader, so it is tested first.
        If Not dtr Is Nothing Then dtr.Close()
        If Not cmd Is Nothing Then cmd.Dispose()
        MsgBox("HATA(FormLoad): " & Err().Number & " " & Err().Description)

    End Sub

    ''' <summary>
    ''' Setting Cancel again makes the caller see a cancel even if Result was set earlier.
    ''' </summary>
    Private Sub cmdCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCikis.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdDevam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDevam.Click
        Call Sec()
    End Sub

    ''' <summary>
    ''' If no row is focused, a message is shown and the form stays open. For example, with a
    ''' focused row "3" in shortcut mode, FTNO becomes 3, Result becomes Ok and the form closes
    ''' before any entry form opens.
    ''' </summary>
    Private Sub Sec()
        Dim Evrakno As Long
        If lwList.FocusedItem Is Nothing Then
            MsgBox("Lütfen bir fiş türü seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        If IsNumeric(lwList.FocusedItem.Text) Then FTNO = lwList.FocusedItem.Text
        If bShortcut Then
            Result = MsgBoxResult.Ok
            Me.Close()
            Exit Sub
        End If
        If IsNumeric(lwList.FocusedItem.SubItems(2).Text) Then Evrakno = lwList.FocusedItem.SubItems(2).Text

        ' These five modules share frmFis; FTNO and the row description are passed to it, and its
        ' Result is copied after FormNew returns.
        If ModulNo = ModuleNumber.StokFisleri Or ModulNo = ModuleNumber.Faturalar Or ModulNo = ModuleNumber.Irsaliyeler Or ModulNo = ModuleNumber.TahsilatOdeme Or ModulNo = ModuleNumber.Siparisler Then
            With New frmFis
                .ModulNo = ModulNo
                .FTNO = FTNO
                .Text = lwList.FocusedItem.SubItems(1).Text
                .FormNew()
                Result = .Result
                .Dispose()
            End With
        End If

        ' KasaFisi opens frmKasaFis with the same settings, and its Result is copied back the same
        ' way.
        If ModulNo = ModuleNumber.KasaFisi Then
            With New frmKasaFis
                .ModulNo = ModulNo
                .FTNO = FTNO
                .Text = lwList.FocusedItem.SubItems(1).Text
                .FormNew()
                Result = .Result
                .Dispose()

            End With
        End If

        ' DigerIslemler also opens frmKasaFis, and FTNO holds one of the DigerFTNO values from its
        ' fixed rows.
        If ModulNo = ModuleNumber.DigerIslemler Then
            With New frmKasaFis
                .ModulNo = ModulNo
                .FTNO = FTNO
                .Text = lwList.FocusedItem.SubItems(1).Text
                .FormNew()
                Result = .Result
                .Dispose()
            End With
        End If

        ' Runs on every non-shortcut path, so a module that matches none of the checks above
        ' closes with Result still Cancel.
        Me.Close()
    End Sub


End Class
