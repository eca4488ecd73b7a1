' Validates the entered slip line, copies it into the shared cFisSatir record, and keeps the
' price, subtotal and discounted-price labels current while the user types. Tamam first calls
' ToplamHesapla so that the module totals (mG_AraToplam, mG_Toplam, mG_IndirimTutar) match the
' text boxes. It then checks the line in a fixed order and only then writes the record; it returns
' True only when every check passes. ToplamHesapla and the TextChanged handlers share the
' bNoAction flag and both end in IndirimliFiyatHesapla, which derives the per-unit discounted
' price shown on the form.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

#Region " Form Kodu"

    ''' <summary>
    ''' Returns False on any failed check or on a runtime error. A failed CDbl, for example on a
    ''' non-numeric quantity or balance label, jumps to HATA, shows the error number and text, and
    ''' leaves the result False.
    ''' </summary>
    Private Function Tamam() As Boolean
        On Error GoTo HATA

        Dim msgres As MsgBoxResult
        Dim i As Integer

        Tamam = False

        ' Refreshes the subtotal and discount totals before validation, because mG_AraToplam,
        ' mG_Toplam and mG_IndirimTutar are copied into cFisSatir below. The refresh is skipped
        ' when bNoAction is already True.
        ToplamHesapla(False)
        If cSTKKART.STKKOD = "" Then
            MsgBox("Lütfen stok kartı seçiniz!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Function
        End If
        If Not IsNumeric(txtFIYAT.Text) Then
            MsgBox("Fiyat sayısal olmak zorunda!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            txtFIYAT.Focus()
            Exit Function
        End If

        If txtMIKTAR.TextLength > glb_nStokMiktarMaximumUzunluk Then
            MsgBox("Maksimum miktar uzunlugu " & glb_nStokMiktarMaximumUzunluk & " karakter olabilir!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Function
        End If
        If txtMIKTAR2.TextLength > glb_nStokMiktarMaximumUzunluk Then
            MsgBox("Maksimum miktar 2 uzunlugu " & glb_nStokMiktarMaximumUzunluk & " karakter olabilir!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Function
        End If

        ' The zero-price question is asked only when the warning setting is 0 and the line is not
        ' in the stock slip module. DefaultButton2 makes No the default answer, so pressing Enter
        ' cancels.
        If glb_bFiyatSifirIseUyarma = 0 Then
            If CDbl(txtFIYAT.Text) = 0 And (ModulNo <> ModuleNumber.StokFisleri) Then
                msgres = MsgBox("Fiyat 0 devam edilsin mi ?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2)
                If msgres = MsgBoxResult.No Then
                    Exit Function
                End If
            End If
        End If

        ' Applies only to outgoing (Cikis) lines when the setting is 1. A quantity above the
        ' balance shown in lblBakiye1 is rejected, while zero or negative quantities pass this
        ' check.
        If glb_bDepodakiStoktanFazlaCikisYapilamasin = 1 And GCFLAG = typGirisCikisFlag.Cikis Then
            If CDbl(txtMIKTAR.Text) > CDbl(lblBakiye1.Text) And CDbl(txtMIKTAR.Text) > 0 Then
                MsgBox("Girilen miktar bakiyeden fazla olamaz!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                txtMIKTAR.Focus()
                Exit Function
            End If
        End If

        If glb_bDepodakiStok2denFazlaCikisYapilamasin = 1 And GCFLAG = typGirisCikisFlag.Cikis Then
            If CDbl(txtMIKTAR2.Text) > CDbl(lblBakiye2.Text) And CDbl(txtMIKTAR2.Text) > 0 Then
                MsgBox("Girilen miktar bakiye 2'den fazla olamaz!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                txtMIKTAR2.Focus()
                Exit Function
            End If
        End If

        ' The line is abandoned whenever UrunListeyeEklensin reports False.
        If UrunListeyeEklensin() = False Then Exit Function

        ' For a new line (not edit mode), each description configured as KOLI_ETIKET gets the
        ' quantity appended. For example, "ABC" with quantity 5 becomes "ABC:5),".
        If glb_sFisSatirAciklama1 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 And bFormEdit = False Then
            Me.txtACIKLAMA1.Text = Me.txtACIKLAMA1.Text & ":" & txtMIKTAR.Text & "),"
        End If

        If glb_sFisSatirAciklama2 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 And bFormEdit = False Then
            Me.txtACIKLAMA2.Text = Me.txtACIKLAMA2.Text & ":" & txtMIKTAR.Text & "),"
        End If

        If glb_sFisSatirAciklama3 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 And bFormEdit = False Then
            Me.txtACIKLAMA3.Text = Me.txtACIKLAMA3.Text & ":" & txtMIKTAR.Text & "),"
        End If

        ' Because of the ElseIf chain, only the first description configured as OKUTMA_SAYISI is
        ' set to 1, and only for a new line.
        If glb_sFisSatirAciklama1 = "OKUTMA_SAYISI" And bFormEdit = False Then
            Me.txtACIKLAMA1.Text = 1

        ElseIf glb_sFisSatirAciklama2 = "OKUTMA_SAYISI" And bFormEdit = False Then
            Me.txtACIKLAMA2.Text = 1

        ElseIf glb_sFisSatirAciklama3 = "OKUTMA_SAYISI" And bFormEdit = False Then
            Me.txtACIKLAMA3.Text = 1
        End If

        ' If no lot code was entered but lots exist for this stock code, the user must pick one.
        ' The count comes from the remote PARTI table when online stock cards are used, and from
        ' the local tbPARTI table otherwise.
        If Trim(Me.txtPARTIKOD.Text) = "" Then
            Dim nRecord As Integer
            If bOnlineStokKart = 1 Then
                ' Without a remote connection the check cannot run, so the line is rejected rather
                ' than saved unchecked.
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Exit Function
                Else
                    Dim cmd As SqlCommand
                    cmd = New SqlCommand
                    cmd.Connection = dbConn
                    cmd.CommandText = "SELECT COUNT(*) as X FROM PARTI WHERE PARTIKAYKOD = @STKKOD"
                    cmd.Parameters.Add(New SqlParameter("@STKKOD", cSTKKART.STKKOD))
                    ' A null scalar is treated as zero lots, which lets the line through.
                    nRecord = IfDBNull(cmd.ExecuteScalar, 0)
                    cmd.Dispose()
                End If
            Else
                Dim cmd As SqlCeCommand
                cmd = New SqlCeCommand
                cmd.Connection = dbConnCE
                cmd.CommandText = "SELECT COUNT(*) as X FROM tbPARTI WHERE PARTIKAYKOD = @STKKOD"
                cmd.Parameters.Add(New SqlCeParameter("@STKKOD", cSTKKART.STKKOD))
                nRecord = IfDBNull(cmd.ExecuteScalar, 0)
                cmd.Dispose()
            End If
            If nRecord > 0 Then
                MsgBox("Lütfen parti kodu seçiniz!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Function
            End If
        End If


        ' Fields are written in order, and the quantity check below runs partway through. A
        ' rejected quantity therefore leaves cFisSatir partly overwritten, even though the
        ' function returns False.
        With cFisSatir

            .OZELKOD = txtOZELKOD.Text
            .STKKOD = cSTKKART.STKKOD
            .STKCINSI = cSTKKART.STKCINSI
            .STKBIRIM = cboSTKBIRIM.Text
            .STKBARKOD = txtBARKOD.Text
            ' Apostrophes in serial and description text are replaced with spaces before storage.
            .SERINO1 = Replace(txtSERINO1.Text, "'", " ")
            .PARTIKOD = txtPARTIKOD.Text
            .MIKTAR = 0
            .MIKTAR2 = 0
            .MIKTAR3 = 0
            .MIKTAR4 = 0
            .MIKTAR5 = 0

            If IsNumeric(txtMIKTAR.Text) Then
                .MIKTAR = CDbl(txtMIKTAR.Text)
                ' MIKTAR3 is the quantity scaled by the card's STKBRM3BOL factor. For example, 4
                ' with a factor of 12 gives 48. MIKTAR4 and MIKTAR5 stay 0.
                .MIKTAR3 = CDbl(txtMIKTAR.Text) * (cSTKKART.STKBRM3BOL)


            End If


            If IsNumeric(txtMIKTAR2.Text) Then
                .MIKTAR2 = CDbl(txtMIKTAR2.Text)
            End If

            ' A non-numeric quantity leaves MIKTAR at 0 and is rejected here along with negative
            ' values.
            If (.MIKTAR <= 0) Then
                MsgBox("Miktar sıfırdan büyük bir değer olmalıdır!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Function
            End If

            .FIYAT = 0
            If IsNumeric(txtFIYAT.Text) Then .FIYAT = CDbl(txtFIYAT.Text)

            .DOVIZLIFIYAT = 0
            If IsNumeric(txtDOVIZLIFIYAT.Text) Then .DOVIZLIFIYAT = CDbl(txtDOVIZLIFIYAT.Text)

            .DOVIZKODU = lblDOVIZKODU.Text
            .DOVIZTURU = lblDOVIZTURU.Text

            .KDVYUZ = 0
            If IsNumeric(txtKDVORAN.Text) Then .KDVYUZ = CDbl(txtKDVORAN.Text)

            .ACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", " ")
            .ACIKLAMA2 = Replace(txtACIKLAMA2.Text, "'", " ")
            .ACIKLAMA3 = Replace(txtACIKLAMA3.Text, "'", " ")

            ' Each discount percentage and amount falls back to 0 when its box is not numeric, so
            ' blank boxes store no discount.
            If IsNumeric(txtIndirimOran1.Text) Then
                .INDIRIMYUZ1 = CDbl(txtIndirimOran1.Text)
            Else
                .INDIRIMYUZ1 = 0
            End If
            If IsNumeric(txtIndirimOran2.Text) Then
                .INDIRIMYUZ2 = CDbl(txtIndirimOran2.Text)
            Else
                .INDIRIMYUZ2 = 0
            End If
            If IsNumeric(txtIndirimOran3.Text) Then
                .INDIRIMYUZ3 = CDbl(txtIndirimOran3.Text)
            Else
                .INDIRIMYUZ3 = 0
            End If
            If IsNumeric(txtIndirimOran4.Text) Then
                .INDIRIMYUZ4 = CDbl(txtIndirimOran4.Text)
            Else
                .INDIRIMYUZ4 = 0
            End If
            If IsNumeric(txtIndirimOran5.Text) Then
                .INDIRIMYUZ5 = CDbl(txtIndirimOran5.Text)
            Else
                .INDIRIMYUZ5 = 0
            End If

            If IsNumeric(txtIndirimTutar1.Text) Then
                .INDIRIMTUTAR1 = CDbl(txtIndirimTutar1.Text)
            Else
                .INDIRIMTUTAR1 = 0
            End If
            If IsNumeric(txtIndirimTutar2.Text) Then
                .INDIRIMTUTAR2 = CDbl(txtIndirimTutar2.Text)
            Else
                .INDIRIMTUTAR2 = 0
            End If
            If IsNumeric(txtIndirimTutar3.Text) Then
                .INDIRIMTUTAR3 = CDbl(txtIndirimTutar3.Text)
            Else
                .INDIRIMTUTAR3 = 0
            End If
            If IsNumeric(txtIndirimTutar4.Text) Then
                .INDIRIMTUTAR4 = CDbl(txtIndirimTutar4.Text)
            Else
                .INDIRIMTUTAR4 = 0
            End If
            If IsNumeric(txtIndirimTutar5.Text) Then
                .INDIRIMTUTAR5 = CDbl(txtIndirimTutar5.Text)
            Else
                .INDIRIMTUTAR5 = 0
            End If

            .TSATIRINDIRIM = mG_IndirimTutar

            .StokMiktar = cSTKKART.STKBAKIYE
            .SiparisMiktarAlis = cSTKKART.STKREZGIRSIPMIK
            .SiparisMiktarSatis = cSTKKART.STKREZCIKSIPMIK
            .StokBakiye = cSTKKART.STKBAKIYE
            ' TOPLAMTUT and NETTUTAR both take mG_Toplam, while TUTAR takes the pre-discount
            ' quantity × price subtotal from ToplamHesapla.
            .TOPLAMTUT = mG_Toplam
            .TUTAR = mG_AraToplam
            .NETTUTAR = mG_Toplam
            .sRenk = cboRENK.Text
            .sBeden = cboBEDEN.Text

            ' RB1 and RB2 take the numeric prefix before the first "-" of the colour and size
            ' texts. For example, "12-Red" gives 12, while "Red" or an empty box leaves 0.
            Dim sTmp As String
            .RB1 = 0
            .RB2 = 0
            If Trim(cboRENK.Text) <> "" Then
                sTmp = Split(Trim(cboRENK.Text), "-")(0)
                If IsNumeric(Trim(sTmp)) Then
                    .RB1 = CLng(sTmp)
                End If
            End If
            If Trim(cboBEDEN.Text) <> "" Then
                sTmp = Split(Trim(cboBEDEN.Text), "-")(0)
                If IsNumeric(Trim(sTmp)) Then
                    .RB2 = CLng(sTmp)
                End If
            End If
            .SIPHARFIYTIP = SIPHARFIYTIP
        End With
        ' Return leaves before the HATA label, so the error message is shown only when a runtime
        ' error jumps there.
        Return True
HATA:
        MsgBox("Hata:Tamam" & Err.Number & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' Only a price change triggers this full recalculation. Discount boxes are handled by
    ''' CalcIndirimHesapla.
    ''' </summary>
    Private Sub CalcToplam(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFIYAT.TextChanged
        ToplamHesapla(True)
    End Sub

    ''' <summary>
    ''' Computes quantity × price in both local currency and foreign currency into mG_AraToplam and
    ''' mG_AraToplamDovizli, shows the local subtotal on both labels, then recalculates discounts
    ''' and the discounted unit price. For example, quantity 3 at price 2.50 gives a subtotal of
    ''' 7.50.
    ''' </summary>
    Private Sub ToplamHesapla(Optional ByVal bWaitTimer As Boolean = True)
        On Error GoTo HATA
        Dim mG_Fiyat_TL As Double
        Dim mG_Fiyat_DOVIZ As Double
        Dim mG_Miktar1 As Double
        Dim mG_Miktar2 As Double
        Dim mG_Iskonto1 As Double
        Dim mG_Iskonto2 As Double
        Dim mG_KDV As Double

        Dim mG_Tutar_Fiyat_TL As Double
        Dim mG_Tutar_Fiyat_DOVIZ As Double
        Dim bTempNoAction As Boolean

        ' Re-entry guard: while bNoAction is True, nothing is recalculated. The flag is raised
        ' during the label updates and then restored (to False, since a True value already
        ' returned) before the discount routines run.
        If bNoAction = True Then Exit Sub
        bTempNoAction = bNoAction
        bNoAction = True

        mG_Miktar1 = 0
        mG_Miktar2 = 0
        mG_Fiyat_TL = 0
        mG_Fiyat_DOVIZ = 0

        If IsNumeric(txtMIKTAR.Text) Then mG_Miktar1 = CDbl(txtMIKTAR.Text)
        If IsNumeric(txtFIYAT.Text) Then mG_Fiyat_TL = CDbl(txtFIYAT.Text)
        If IsNumeric(txtDOVIZLIFIYAT.Text) Then mG_Fiyat_DOVIZ = CDbl(txtDOVIZLIFIYAT.Text)

        ' Non-numeric quantity or price boxes count as 0, so the subtotal becomes 0 instead of
        ' raising an error.
        mG_Tutar_Fiyat_TL = (mG_Miktar1) * (mG_Fiyat_TL)
        mG_Tutar_Fiyat_DOVIZ = (mG_Miktar1) * (mG_Fiyat_DOVIZ)


        mG_AraToplam = mG_Tutar_Fiyat_TL
        mG_AraToplamDovizli = mG_Tutar_Fiyat_DOVIZ

        Me.lblAraToplam.Text = Format(mG_AraToplam, PARA_FORMAT)
        Me.lblAraToplam2.Text = Format(mG_AraToplam, PARA_FORMAT)
        bNoAction = bTempNoAction

        Call IndirimHesapla(True)
        Call IndirimliFiyatHesapla()
        Exit Sub
HATA:
        MsgBox("Hata:ToplamHesapla" & Err.Number & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Derives the unit price after all discounts. The five percentages apply in cascade, each on
    ''' the already reduced price. The five amount discounts are spread per unit over the quantity.
    ''' The three general percentages are taken from the original price, not the reduced one.
    ''' </summary>
    Private Sub IndirimliFiyatHesapla()
        On Error GoTo HATA
        Dim mG_Fiyat_TL As Double
        Dim mG_KDV As Double
        Dim TEMPFIYAT As Double

        If IsNumeric(txtFIYAT.Text) Then mG_Fiyat_TL = CDbl(txtFIYAT.Text)
        TEMPFIYAT = mG_Fiyat_TL

        If IsNumeric(txtKDVORAN.Text) Then mG_KDV = CDbl(txtKDVORAN.Text)

        ' Example: price 100 with 10% then 5% gives 100 → 90 → 85.5, not 85.
        If IsNumeric(txtIndirimOran1.Text) Then
            TEMPFIYAT = TEMPFIYAT - TEMPFIYAT * (CDbl(txtIndirimOran1.Text)) / 100
        End If
        If IsNumeric(txtIndirimOran2.Text) Then
            TEMPFIYAT = TEMPFIYAT - TEMPFIYAT * (CDbl(txtIndirimOran2.Text)) / 100
        End If
        If IsNumeric(txtIndirimOran3.Text) Then
            TEMPFIYAT = TEMPFIYAT - TEMPFIYAT * (CDbl(txtIndirimOran3.Text)) / 100
        End If
        If IsNumeric(txtIndirimOran4.Text) Then
            TEMPFIYAT = TEMPFIYAT - TEMPFIYAT * (CDbl(txtIndirimOran4.Text)) / 100
        End If
        If IsNumeric(txtIndirimOran5.Text) Then
            TEMPFIYAT = TEMPFIYAT - TEMPFIYAT * (CDbl(txtIndirimOran5.Text)) / 100
        End If

        ' Amount discounts are divided by the quantity, so they apply only when the quantity is
        ' numeric and positive, which avoids division by zero. For example, 10 over 5 units lowers
        ' the price by 2, giving 83.5.
        If IsNumeric(Me.txtMIKTAR.Text) Then
            If CDbl(Me.txtMIKTAR.Text) > 0 Then
                If IsNumeric(Me.txtIndirimTutar1.Text) Then
                    TEMPFIYAT = TEMPFIYAT - (CDbl(Me.txtIndirimTutar1.Text) / CDbl(Me.txtMIKTAR.Text))
                End If
                If IsNumeric(Me.txtIndirimTutar2.Text) Then
                    TEMPFIYAT = TEMPFIYAT - (CDbl(Me.txtIndirimTutar2.Text) / CDbl(Me.txtMIKTAR.Text))
                End If
                If IsNumeric(Me.txtIndirimTutar3.Text) Then
                    TEMPFIYAT = TEMPFIYAT - (CDbl(Me.txtIndirimTutar3.Text) / CDbl(Me.txtMIKTAR.Text))
                End If
                If IsNumeric(Me.txtIndirimTutar4.Text) Then
                    TEMPFIYAT = TEMPFIYAT - (CDbl(Me.txtIndirimTutar4.Text) / CDbl(Me.txtMIKTAR.Text))
                End If
                If IsNumeric(Me.txtIndirimTutar5.Text) Then
                    TEMPFIYAT = TEMPFIYAT - (CDbl(Me.txtIndirimTutar5.Text) / CDbl(Me.txtMIKTAR.Text))
                End If
            End If
        End If

        ' Continuing the example, a 2% general discount removes 2 (2% of the original 100), giving
        ' 81.5.
        TEMPFIYAT = TEMPFIYAT - (mG_Fiyat_TL * GENELINDIRIMYUZ1 / 100)
        TEMPFIYAT = TEMPFIYAT - (mG_Fiyat_TL * GENELINDIRIMYUZ2 / 100)
        TEMPFIYAT = TEMPFIYAT - (mG_Fiyat_TL * GENELINDIRIMYUZ3 / 100)

        Me.lblINDIRIMLIFIYAT.Text = Format(TEMPFIYAT, PARA_FORMAT)
        ' VAT is added on the discounted price. For example, 81.5 at 18% shows 96.17.
        Me.lblINDIRIMLIFIYATKDV.Text = Format(TEMPFIYAT + (TEMPFIYAT * mG_KDV / 100), PARA_FORMAT)
        Exit Sub
HATA:
        MsgBox("HATA: " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Any change in the ten discount boxes refreshes the discounts and discounted price without
    ''' recomputing the quantity × price subtotal.
    ''' </summary>
    Private Sub CalcIndirimHesapla(ByVal Sender As Object, ByVal e As System.EventArgs) Handles txtIndirimTutar5.TextChanged, txtIndirimOran5.TextChanged, txtIndirimTutar4.TextChanged, txtIndirimOran4.TextChanged, txtIndirimTutar3.TextChanged, txtIndirimOran3.TextChanged, txtIndirimTutar2.TextChanged, txtIndirimOran2.TextChanged, txtIndirimTutar1.TextChanged, txtIndirimOran1.TextChanged
        IndirimHesapla(True)
        IndirimliFiyatHesapla()
    End Sub

#End Region

End Class
