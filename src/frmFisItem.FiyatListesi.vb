' Handles the second-quantity box, local and foreign price entry, and batch selection on the item
' form. Quantity edits feed MiktarHesapla, and Enter commits through Tamam. A price picked from
' frmFiyatSelect has VAT removed when flagged and fills both price boxes. Manual foreign-price
' edits go through txtDOVIZLIFIYAT_TextChanged, which converts them with cCARKART's currency.
' bListeDovizFiyatAtaniyor is shared by these two paths so that a price from the list is not
' converted a second time.
Imports System
Imports System.Data.SqlServerCe

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only while btnFiyatListesi_Click writes txtDOVIZLIFIYAT. The error handler resets it so
    ''' that a failure mid-assignment cannot leave later manual edits ignored.
    ''' </summary>
    Private bListeDovizFiyatAtaniyor As Boolean

    Private Sub txtMIKTAR2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMIKTAR2.GotFocus
        txtMIKTAR2.SelectAll()
    End Sub
    Private Sub txtMIKTAR2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMIKTAR2.KeyPress
        ' KeyPress fires before the typed character reaches the box, so this recalculation uses
        ' the previous text. LostFocus recalculates with the final value.
        If IsNumeric(txtMIKTAR2.Text) Then MiktarHesapla(txtMIKTAR2.Text, 2)
        ' Character code 13 is Enter. The item is committed only when Tamam returns True, and the
        ' form then closes reporting Ok.
        If Asc(e.KeyChar) = 13 Then
            If Tamam() Then
                Result = MsgBoxResult.Ok
                Me.Close()
            End If
        End If
    End Sub

    Private Sub txtMIKTAR2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMIKTAR2.LostFocus
        If IsNumeric(txtMIKTAR2.Text) Then MiktarHesapla(txtMIKTAR2.Text, 2)
    End Sub

    Private Sub txtMIKTAR2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMIKTAR2.TextChanged

    End Sub
    Private Sub cmdMiktar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMiktar2.Click
        On Error GoTo Hata_Renamed
        Dim frm As New frmInputPanel
        With frm
            .Text = "MİKTAR"
            If IsNumeric(txtMIKTAR2.Text) Then
                .Value = txtMIKTAR2.Text
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtMIKTAR2.Text = .Value
            End If
            .Dispose()
        End With
        frm = Nothing
        ' Calling the LostFocus handler directly recalculates even though focus may never have
        ' left the box.
        txtMIKTAR2_LostFocus(Nothing, Nothing)
        Exit Sub
Hata_Renamed:
        MsgBox("(cmdMiktar2_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub btnFiyatListesi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiyatListesi.Click
        ' Fiyat Listeleri
        Dim dKDVOran As Double
        On Error GoTo Hata
        ' A blank or non-numeric VAT rate leaves dKDVOran at 0, so the divisor below is 1 and the
        ' list price passes through unchanged.
        If IsNumeric(txtKDVORAN.Text) Then dKDVOran = txtKDVORAN.Text
        Dim cSTKFIYAT As New clsSTKFIYAT(True)

        Dim frm As New frmFiyatSelect
        frm.FormSelect(cSTKKART.STKKOD)
        If frm.Result = MsgBoxResult.Ok Then
            cSTKFIYAT = frm.cSTKFIYAT
            ' Flag 1 marks a VAT-inclusive list price, which is divided by (rate/100 + 1). For
            ' example, 118 at 18% gives 118 / 1.18 = 100.
            If cSTKFIYAT.STKFIYKDVFLAG = 1 Then
                If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                    ' The flag makes txtDOVIZLIFIYAT_TextChanged return at once, so that handler
                    ' does not use cCARKART's currency instead of the list's.
                    bListeDovizFiyatAtaniyor = True
                    txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / (dKDVOran / 100 + 1)
                    bListeDovizFiyatAtaniyor = False
                    lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                    lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                    ' txtDOVIZLIFIYAT_TextChanged is skipped for this assignment, so the local
                    ' price is computed here with the price list's currency.
                    txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / (dKDVOran / 100 + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                Else
                    txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / (dKDVOran / 100 + 1)
                    ' Clearing the foreign price raises TextChanged, but empty text is not
                    ' numeric, so the handler exits without touching txtFIYAT.
                    txtDOVIZLIFIYAT.Text = ""
                    lblDOVIZKODU.Text = ""
                    lblDOVIZTURU.Text = ""
                End If
            Else
                ' Without the VAT flag the list amount is used as is. For example, 100 at a
                ' GetDovizKuru rate of 30 gives a local price of 3000.
                If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                    bListeDovizFiyatAtaniyor = True
                    txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                    bListeDovizFiyatAtaniyor = False
                    lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                    lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                    ' The handler is skipped here too, so the price list's currency is used.
                    txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                Else
                    txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                    txtDOVIZLIFIYAT.Text = ""
                    lblDOVIZKODU.Text = ""
                    lblDOVIZTURU.Text = ""
                End If
            End If
        End If
        frm.Dispose()
        Exit Sub
Hata:
        bListeDovizFiyatAtaniyor = False
        MsgBox("HATA(btnFiyatListesi_Click): " & Err.Number & " " & Err.Description)
    End Sub
    Private Sub txtKDVORAN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKDVORAN.TextChanged
        ' Every edit of the VAT rate reruns IndirimliFiyatHesapla.
        IndirimliFiyatHesapla()
    End Sub
    Private Sub btnDOVIZLIFIYAT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDOVIZLIFIYAT.Click
        On Error GoTo Hata_Renamed
        Dim frm As New frmInputPanel
        With frm
            .Text = "DÖVİZLİ FİYAT"
            If IsNumeric(txtDOVIZLIFIYAT.Text) Then
                .Value = txtDOVIZLIFIYAT.Text
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                ' Assigning the text raises txtDOVIZLIFIYAT_TextChanged, which derives the local
                ' price from it.
                txtDOVIZLIFIYAT.Text = .Value
            End If
            .Dispose()
        End With
        frm = Nothing
        Exit Sub
Hata_Renamed:
        MsgBox("(btnDOVIZLIFIYAT_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnPartiSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPartiSelect.Click
        On Error GoTo Hata
        Dim frm As New frmPartiSelect
        frm.FormSelect(cSTKKART.STKKOD)
        If frm.Result = MsgBoxResult.Ok Then
            ' Only a confirmed selection changes the batch code. Cancelling keeps the previous
            ' one.
            txtPARTIKOD.Text = frm.cPARTI.PARTIKOD
        End If
        frm.Dispose()
        Exit Sub
Hata:
        MsgBox("HATA: " & Err.Number & Err.Description)
    End Sub

    Private Sub txtDOVIZLIFIYAT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDOVIZLIFIYAT.TextChanged
        On Error GoTo Hata
        Dim dKDVOran As Double

        ' This is set while btnFiyatListesi_Click assigns the box, and that method computes
        ' txtFIYAT itself.
        If bListeDovizFiyatAtaniyor Then Exit Sub
        If Not IsNumeric(txtDOVIZLIFIYAT.Text) Then Exit Sub
        If IsNumeric(txtKDVORAN.Text) Then dKDVOran = txtKDVORAN.Text
        ' When CARDOVKOD1 is filled, local price = foreign price × GetDovizKuru for that code and
        ' type. For example, 5 × 30 = 150.
        If Trim(cCARKART.CARDOVKOD1) <> "" Then
            lblDOVIZKODU.Text = cCARKART.CARDOVKOD1
            lblDOVIZTURU.Text = cCARKART.CARDOVTUR1
            txtFIYAT.Text = txtDOVIZLIFIYAT.Text * GetDovizKuru(cCARKART.CARDOVKOD1, cCARKART.CARDOVTUR1)
        Else
            ' With no currency code the entry is treated as a local price. It moves to txtFIYAT
            ' and this box is cleared, which re-enters the handler but stops at the IsNumeric
            ' check.
            txtFIYAT.Text = txtDOVIZLIFIYAT.Text
            txtDOVIZLIFIYAT.Text = ""
            lblDOVIZKODU.Text = ""
            lblDOVIZTURU.Text = ""
        End If
        Exit Sub
Hata:
        MsgBox("HATA(txtDOVIZLIFIYAT_TextChanged): " & Err.Number & " " & Err.Description)
    End Sub

    Private Sub frmFisItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
