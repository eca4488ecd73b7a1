' Works out the discount for a receipt line and lets the user edit the ten discount fields behind
' it. IndirimHesapla starts from the subtotal mG_AraToplam and applies up to five percentage rates
' one after another, each on what the earlier rates left. It then adds up to five flat amounts.
' The total is shown in lblTIndirim and stored in mG_IndirimTutar. Each discount button opens a
' frmInputPanel seeded with the field's current value and writes the result back only on Ok. Enter
' in the quantity box confirms through Tamam and closes the form.
Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

    Private Sub IndirimHesapla(Optional ByVal bWaitTimer As Boolean = True)
        On Error GoTo hata
        ' bNoAction is a re-entry guard: a call made while it is already set returns without doing
        ' anything. Both exit paths clear it again.
        If bNoAction Then Exit Sub
        bNoAction = True
        Dim dKalan As Double
        Dim dIndirimTutar As Double
        ' dKalan is the amount still open to discount. Each rate shrinks it, so rates compound:
        ' with a subtotal of 1000 and rates 10 and 10, the discount is 100 + 90 = 190, not 200.
        dKalan = mG_AraToplam
        dIndirimTutar = 0
        'Indirimleri hesapla
        If IsNumeric(txtIndirimOran1.Text) Then
            dIndirimTutar = dIndirimTutar + dKalan * CDbl(txtIndirimOran1.Text) / 100
            dKalan = dKalan - dKalan * CDbl(txtIndirimOran1.Text) / 100
        End If
        If IsNumeric(txtIndirimOran2.Text) Then
            dIndirimTutar = dIndirimTutar + dKalan * CDbl(txtIndirimOran2.Text) / 100
            dKalan = dKalan - dKalan * CDbl(txtIndirimOran2.Text) / 100
        End If
        If IsNumeric(txtIndirimOran3.Text) Then
            dIndirimTutar = dIndirimTutar + dKalan * CDbl(txtIndirimOran3.Text) / 100
            dKalan = dKalan - dKalan * CDbl(txtIndirimOran3.Text) / 100
        End If
        If IsNumeric(txtIndirimOran4.Text) Then
            dIndirimTutar = dIndirimTutar + dKalan * CDbl(txtIndirimOran4.Text) / 100
            dKalan = dKalan - dKalan * CDbl(txtIndirimOran4.Text) / 100
        End If
        If IsNumeric(txtIndirimOran5.Text) Then
            dIndirimTutar = dIndirimTutar + dKalan * CDbl(txtIndirimOran5.Text) / 100
            dKalan = dKalan - dKalan * CDbl(txtIndirimOran5.Text) / 100
        End If
        ' Flat amounts are added after all rates and never reduce dKalan, so they don't change
        ' what any percentage is worked on. Blank or non-numeric fields are skipped.
        If IsNumeric(txtIndirimTutar1.Text) Then dIndirimTutar = dIndirimTutar + CDbl(txtIndirimTutar1.Text)
        If IsNumeric(txtIndirimTutar2.Text) Then dIndirimTutar = dIndirimTutar + CDbl(txtIndirimTutar2.Text)
        If IsNumeric(txtIndirimTutar3.Text) Then dIndirimTutar = dIndirimTutar + CDbl(txtIndirimTutar3.Text)
        If IsNumeric(txtIndirimTutar4.Text) Then dIndirimTutar = dIndirimTutar + CDbl(txtIndirimTutar4.Text)
        If IsNumeric(txtIndirimTutar5.Text) Then dIndirimTutar = dIndirimTutar + CDbl(txtIndirimTutar5.Text)
        'Indirim Görüntüle
        lblTIndirim.Text = Format$(dIndirimTutar, PARA_FORMAT)
        ' The total is stored only when the whole calculation succeeds. On error the label and
        ' mG_IndirimTutar keep their earlier values.
        mG_IndirimTutar = dIndirimTutar
        bNoAction = False
        Exit Sub
' Any runtime error in the conversions or arithmetic lands here. The guard is cleared first, so
' later calls aren't blocked for good, and the error number and text are then shown.
hata:
        bNoAction = False
        MsgBox("Hata:IndirimHesapla" & Err.Number & "-" & Err.Description)
    End Sub


    Private Sub txtMIKTAR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMIKTAR.GotFocus
        ' Selecting the whole text on focus means the first keystroke replaces the old quantity
        ' instead of adding to it.
        txtMIKTAR.SelectAll()
    End Sub

    Private Sub txtMIKTAR_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMIKTAR.KeyPress
        If Asc(e.KeyChar) = 13 Then 'Enter Tuşu
            ' The form closes only when Tamam returns True; otherwise it stays open for
            ' correction.
            If Tamam() Then
                ' Result is set before Close so the code that opened this form can read how it
                ' ended.
                Result = MsgBoxResult.Ok
                Me.Close()
            End If
        End If
    End Sub

    Private Sub cmdIndirimOran1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimOran1.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM 1 %"
            ' The panel starts at the current rate, or at 0 when the box is empty or not numeric.
            If IsNumeric(txtIndirimOran1.Text) Then .Value = CDbl(txtIndirimOran1.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                ' Only Ok writes back; on cancel the text box keeps its old content. The other
                ' nine buttons repeat this pattern for their own field.
                txtIndirimOran1.Text = .Value
            End If
            ' The panel is released only after its Value and Result have been read.
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimOran2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimOran2.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM 2 %"
            If IsNumeric(txtIndirimOran2.Text) Then .Value = CDbl(txtIndirimOran2.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimOran2.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimOran3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimOran3.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM 3 %"
            If IsNumeric(txtIndirimOran3.Text) Then .Value = CDbl(txtIndirimOran3.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimOran3.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimOran4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimOran4.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM 4 %"
            If IsNumeric(txtIndirimOran4.Text) Then .Value = CDbl(txtIndirimOran4.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimOran4.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimOran5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimOran5.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM 5 %"
            If IsNumeric(txtIndirimOran5.Text) Then .Value = CDbl(txtIndirimOran5.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimOran5.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimTutar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimTutar1.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM TUTAR 1"
            ' Flat-amount buttons use the same seed, edit and write-back cycle as the rate
            ' buttons, but their values are added straight to the total rather than taken as a
            ' percentage.
            If IsNumeric(txtIndirimTutar1.Text) Then .Value = CDbl(txtIndirimTutar1.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimTutar1.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimTutar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimTutar2.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM TUTAR 2"
            If IsNumeric(txtIndirimTutar2.Text) Then .Value = CDbl(txtIndirimTutar2.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimTutar2.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimTutar3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimTutar3.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM TUTAR 3"
            If IsNumeric(txtIndirimTutar3.Text) Then .Value = CDbl(txtIndirimTutar3.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimTutar3.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimTutar4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimTutar4.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM TUTAR 4"
            If IsNumeric(txtIndirimTutar4.Text) Then .Value = CDbl(txtIndirimTutar4.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimTutar4.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdIndirimTutar5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIndirimTutar5.Click
        Dim frmInput As New frmInputPanel
        With frmInput
            .Text = "İNDİRİM TUTAR 5"
            If IsNumeric(txtIndirimTutar5.Text) Then .Value = CDbl(txtIndirimTutar5.Text) Else .Value = 0
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtIndirimTutar5.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        ' Errors while switching the on-screen keyboard are ignored, so the click never shows a
        ' message.
        On Error Resume Next
        ' Each click flips InputPanel1 between enabled and disabled.
        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If

    End Sub

End Class
