' Fills an item-detail form from the current line record cFisSatir and lets the user edit
' quantity, price and VAT rate. LoadForm copies the line's fields into the controls and loads the
' stock card from the local or online database. It fills the color and size combos when a global
' setting allows, selects the entries matching the line's codes, and then recalculates totals. The
' key handler swaps a typed '.' or ',' in the price box for the separator from
' WhatToUseDecimalPointer(). Three buttons open a numeric input panel seeded with the box's
' current value.
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe


Partial Public Class frmFisItem

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when it reaches the end. Any early Exit Function or error leaves the
    ''' default False, with bNoAction still True and later controls unfilled.
    ''' </summary>
    Private Function LoadForm() As Boolean
        On Error GoTo vbErrHandler
        Dim i As Long
        bNoAction = True

        Dim sTemp As String

        With cFisSatir
            txtSTKKOD.Text = .STKKOD
            txtMIKTAR.Text = CType(.MIKTAR, String)
            txtMIKTAR2.Text = CType(.MIKTAR2, String)
            txtPARTIKOD.Text = .PARTIKOD
            txtSTKCINSI.Text = .STKCINSI
            cSTKKART.STKKOD = .STKKOD
            txtOZELKOD.Text = .OZELKOD

            'Load the full clsSTKKART() class from the local or the online database:
            If bOnlineStokKart = 0 Then
                If cSTKKART.Select_Local() = False Then Exit Function
            Else
                If cSTKKART.Select_Online() = False Then Exit Function
            End If

            cboSTKBIRIM.Text = .STKBIRIM
            lblSTKACIKLAMA.Text = cSTKKART.STKACIK1

            'Renk combo:
            If glb_bFisDetaydaTumRenkBedenlerGelsin = 0 Then
                'Load color combo
                If LoadComboRenk() = False Then Exit Function

                'Load size combo
                If LoadComboBeden() = False Then Exit Function
            End If

            txtFIYAT.Text = CType(.FIYAT, String)

            txtKDVORAN.Text = CType(.KDVYUZ, String)

            ' A zero foreign-currency price leaves the box's current text as it is.
            If .DOVIZLIFIYAT <> 0 Then
                txtDOVIZLIFIYAT.Text = CType(.DOVIZLIFIYAT, String)
            End If
            lblDOVIZKODU.Text = .DOVIZKODU
            lblDOVIZTURU.Text = .DOVIZTURU

            txtACIKLAMA1.Text = .ACIKLAMA1
            txtACIKLAMA2.Text = .ACIKLAMA2
            txtACIKLAMA3.Text = .ACIKLAMA3


            txtIndirimOran1.Text = CType(.INDIRIMYUZ1, String)
            txtIndirimOran2.Text = CType(.INDIRIMYUZ2, String)
            txtIndirimOran3.Text = CType(.INDIRIMYUZ3, String)
            txtIndirimOran4.Text = CType(.INDIRIMYUZ4, String)
            txtIndirimOran5.Text = CType(.INDIRIMYUZ5, String)

            txtIndirimTutar1.Text = CType(.INDIRIMTUTAR1, String)
            txtIndirimTutar2.Text = CType(.INDIRIMTUTAR2, String)
            txtIndirimTutar3.Text = CType(.INDIRIMTUTAR3, String)
            txtIndirimTutar4.Text = CType(.INDIRIMTUTAR4, String)
            txtIndirimTutar5.Text = CType(.INDIRIMTUTAR5, String)


            'Selected RENK:
            If .RB1 > 0 Then
                For i = 0 To cboRENK.Items.Count - 1
                    sTemp = Split(Trim(CType(cboRENK.Items(CType(i, Integer)), String)), "-")(0)
                    If CType(sTemp, Long) = .RB1 Then
                        cboRENK.SelectedIndex = CType(i, Integer)
                        Exit For
                    End If
                Next i
            End If

            'Selected BEDEN:
            If .RB2 > 0 Then
                For i = 0 To cboBEDEN.Items.Count - 1
                    sTemp = Split(Trim(CType(cboBEDEN.Items(CType(i, Integer)), String)), "-")(0)
                    If CType(sTemp, Long) = .RB2 Then
                        cboBEDEN.SelectedIndex = CType(i, Integer)
                        Exit For
                    End If
                Next i
            End If

        End With

        ' The flag is cleared before ToplamHesapla runs, so the totals are computed after all
        ' fields are in place.
        bNoAction = False

        ToplamHesapla(True)

        LoadForm = True
        Exit Function

' Shows the error and returns False, since LoadForm was never set.
vbErrHandler:
        MsgBox("(LoadForm) Hata:" & CType(Err.Number, String) & "-" & Err.Description)
    End Function

    Private Sub txtFIYAT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFIYAT.KeyPress
        On Error GoTo vbErrHandler

        ' The typed key is inserted at the caret as WhatToUseDecimalPointer(), replacing any
        ' selection. e.Handled is set, so the pressed key itself is not inserted afterwards.
        If e.KeyChar = "." Or e.KeyChar = "," Then
            txtFIYAT.SelectedText = WhatToUseDecimalPointer()
            e.Handled = True
        End If

        Exit Sub

vbErrHandler:
        MsgBox("(txtFIYAT_KeyPress) Hata:" & CType(Err.Number, String) & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Starts the panel at 0 when the box is not numeric and writes the value back only on Ok.
    ''' </summary>
    Private Sub cmdMiktarGir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMiktarGir.Click
        On Error GoTo vbErrHandler

        Dim tipInput As frmInputPanel
        tipInput = New frmInputPanel
        With tipInput
            .Text = "MİKTAR"

            If IsNumeric(txtMIKTAR.Text) = True Then
                .Value = CType(txtMIKTAR.Text, Double)
            Else
                .Value = 0
            End If

            .FormInput()

            If .Result = MsgBoxResult.Ok Then
                txtMIKTAR.Text = CType(.Value, String)
            End If

            .Dispose()

        End With
        ' Runs the quantity lost-focus handler with Nothing arguments whether the panel returned
        ' Ok or was cancelled.
        txtMIKTAR_LostFocus(Nothing, Nothing)

        Exit Sub

vbErrHandler:
        MsgBox("(cmdMiktarGir_Click) Hata:" & CType(Err.Number, String) & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Same flow as quantity entry but for price, with no follow-up handler after the panel closes.
    ''' </summary>
    Private Sub btnFiyatGir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiyatGir.Click
        On Error GoTo vbErrHandler

        Dim tipInput As frmInputPanel
        tipInput = New frmInputPanel
        With tipInput
            .Text = "FİYAT"

            If IsNumeric(txtFIYAT.Text) = True Then
                .Value = CType(txtFIYAT.Text, Double)
            Else
                .Value = 0
            End If

            .FormInput()

            If .Result = MsgBoxResult.Ok Then
                txtFIYAT.Text = CType(.Value, String)
            End If

            .Dispose()

        End With

        Exit Sub

vbErrHandler:
        MsgBox("(btnFiyatGir_Click) Hata:" & CType(Err.Number, String) & "-" & Err.Description)

    End Sub


    ''' <summary>
    ''' Same flow for the VAT rate box, so a non-numeric rate starts the panel at 0.
    ''' </summary>
    Private Sub cmdKDVOranGir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKDVOranGir.Click
        On Error GoTo vbErrHandler

        Dim tipInput As frmInputPanel
        tipInput = New frmInputPanel
        With tipInput
            .Text = "KDV ORANI (%)"

            If IsNumeric(txtKDVORAN.Text) = True Then
                .Value = CType(txtKDVORAN.Text, Double)
            Else
                .Value = 0
            End If

            .FormInput()

            If .Result = MsgBoxResult.Ok Then
                txtKDVORAN.Text = CType(.Value, String)
            End If

            .Dispose()

        End With

        Exit Sub

vbErrHandler:
        MsgBox("(cmdKDVOranGir_Click) Hata:" & CType(Err.Number, String) & "-" & Err.Description)

    End Sub

End Class
