Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class frmEtiketler

    Dim cEtiketPrint As New clsEtiketPrint(False)

    ''' <summary>
    ''' Fills the list before the modal dialog opens, so the rows are already there when the form
    ''' appears; ShowDialog blocks until the form is closed.
    ''' </summary>
    Public Sub FormShow()
        RefreshList()
        Me.ShowDialog()
    End Sub

    Private Sub btnKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Once FormNew returns, the editor form is disposed and the list is reloaded so any label just
    ''' added to tbEtiketPrint shows up.
    ''' </summary>
    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        Dim frm As New frmEtiketPrint
        frm.FormNew()
        frm.Dispose()
        RefreshList()
    End Sub

    ''' <summary>
    ''' Rebuilds lwList from every tbEtiketPrint row over the shared dbConnCE connection. Column
    ''' order matters: the item text is the ID, and SubItems(2) is the barcode, which
    ''' btnYazdir_Click reads to choose a template. IfDBNull swaps null values for "" or 0. On error
    ''' the reader is closed and a message is shown, so the list may be left partly filled.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo hata
        lwList.Items.Clear()

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim r As SqlServerCe.SqlCeDataReader
        cmd.CommandText = "SELECT nEtiketPrintID, bTransfer,sBarkod,sKod,sIsim,mFiyat,sFiyat " & _
        "FROM tbEtiketPrint "
        cmd.Connection = dbConnCE

        Dim li As ListViewItem
        r = cmd.ExecuteReader
        Do While r.Read()
            li = New ListViewItem
            li.Text = IfDBNull(r("nEtiketPrintID"), "")
            li.SubItems.Add(IfDBNull(r("bTransfer"), 0))
            li.SubItems.Add(IfDBNull(r("sBarkod"), ""))
            ' Code and name are joined with a dash, so "A1" and "Shirt" become "A1-Shirt"; if both
            ' are null the cell shows just "-".
            li.SubItems.Add(IfDBNull(r("sKod"), "") & "-" & IfDBNull(r("sIsim"), ""))
            li.SubItems.Add(IfDBNull(r("mFiyat"), 0))
            li.SubItems.Add(IfDBNull(r("sFiyat"), ""))
            lwList.Items.Add(li)
        Loop

        r.Close()
        r.Dispose()
        Exit Sub
hata:
        If Not r Is Nothing Then r.Close()
        MsgBox("HATA(RefreshList): " & Err.Number & Err.Description, 0)
    End Sub

    ''' <summary>
    ''' Acts only on the focused row and only when its ID text is numeric. The barcode length is
    ''' passed on, so a 13-character barcode can select EAN13.PRN.
    ''' </summary>
    Private Sub btnYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYazdir.Click
        Dim nEtiketPrintID As Long
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        Dim barkodUzunlugu As Integer
        nEtiketPrintID = CLng(lwList.FocusedItem.Text)
        barkodUzunlugu = Len(lwList.FocusedItem.SubItems(2).Text)
        Yazdir(nEtiketPrintID, barkodUzunlugu)
    End Sub

    ''' <summary>
    ''' Reads the full label row by ID and hands the open reader, already on that row, to
    ''' FormEtiketPrint. The reader is closed only after that call returns. If no row matches, the
    ''' method exits without a message.
    ''' </summary>
    Private Sub Yazdir(ByVal nEtiketPrintID As Long, ByVal nBarkodUzunlugu As Integer)
        On Error GoTo hata

        Dim frm As frmPrintPreview
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim bPreView As Boolean

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT sKod,sIsim,sAciklama1,sAciklama2,mFiyat,sBarkod,nPrintCount,sBirimKod,sBirimIsim,dtTarih,mMiktar,sFiyat,sBirimKod2,sBirimIsim2,sRenkKod,sBedenKod,sRenkAciklama,sBedenAciklama,mKdvOran " & _
        " FROM tbEtiketPrint WHERE nEtiketPrintID = " & nEtiketPrintID
        If cmd.CommandText = "" Then
            cmd.Dispose()
            MsgBox("Etiket Sorgusunda hata var!", 64)
            Exit Sub
        End If

        Dim r As SqlServerCe.SqlCeDataReader
        r = cmd.ExecuteReader()
        If Not r.Read() Then
            r.Close()
            r.Dispose()
            cmd.Dispose()
            Exit Sub
        End If

        frm = New frmPrintPreview

        ' Only a value of 1 turns on preview; any other value prints directly.
        If glb_bPrintPreview = 1 Then bPreView = True Else bPreView = False

        ' When automatic selection is off (0), the global template is always used. Otherwise the
        ' barcode length decides: 13 gives EAN13.PRN, 8 gives EAN8.PRN, and any other length, such
        ' as 12, falls back to glb_sPrnEtiket.
        If glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin = 0 Then

            frm.FormEtiketPrint(glb_sPrnEtiket, r, bPreView, False)

        Else

            If nBarkodUzunlugu = 13 Then
                frm.FormEtiketPrint("EAN13.PRN", r, bPreView, False)
            ElseIf nBarkodUzunlugu = 8 Then
                frm.FormEtiketPrint("EAN8.PRN", r, bPreView, False)
            Else
                frm.FormEtiketPrint(glb_sPrnEtiket, r, bPreView, False)
            End If

        End If

        frm.Dispose()

        frm = Nothing
        r.Close()
        r.Dispose()
        Exit Sub

' Releases whatever was created before the failure, then reports the error number and text.
hata:
        If Not r Is Nothing Then r.Close()
        If Not frm Is Nothing Then frm.Dispose()
        cmd.Dispose()
        MsgBox("HATA(Yazdir): " & Err.Number & " " & Err.Description)
    End Sub

    Private Sub btnSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSil.Click
        Sil()
        RefreshList()
    End Sub

    ''' <summary>
    ''' Deletes only the focused row, without asking for confirmation, and does nothing when no row
    ''' is focused or its ID is not numeric.
    ''' </summary>
    Private Sub Sil()
        On Error GoTo hata
        Dim nEtiketPrintID As Long
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        nEtiketPrintID = CLng(lwList.FocusedItem.Text)

        Dim cmd As New SqlServerCe.SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "DELETE FROM tbEtiketPrint WHERE nEtiketPrintID = " & nEtiketPrintID
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Exit Sub
hata:
        MsgBox("HATA(Sil): " & Err.Number & " " & Err.Description, 0)
    End Sub

    Private Sub btnTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTemizle.Click
        Temizle()
        RefreshList()
    End Sub

    ''' <summary>
    ''' Deletes every row in tbEtiketPrint after the user confirms.
    ''' </summary>
    Private Sub Temizle()
        On Error GoTo hata

        Dim cmd As New SqlServerCe.SqlCeCommand

        Dim nResult As Integer

        nResult = MsgBox("Etiketleri temizlemek istediğinizden eminmisini? ", 32 & 4)
        ' A result of 7 means the user chose No, so nothing is deleted.
        If nResult = 7 Then Exit Sub

        cmd.Connection = dbConnCE
        cmd.CommandText = "DELETE FROM tbEtiketPrint "
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Exit Sub
hata:
        MsgBox("HATA(Temizle): " & Err.Number & " " & Err.Description, 0)
    End Sub

End Class
