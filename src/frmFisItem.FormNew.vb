' Opens the slip-line dialog in three ways: as a blank new line, as an edit of an existing line,
' or as a new line started from a scanned barcode or product code. Each entry point sets bFormEdit
' and loads the unit combo first, stopping if that fails. It then fills the fields and, for an
' outgoing (Cikis) slip, fills the stock balance labels and the remaining order quantity before
' showing the form modally. Balances come from a per-depot stock record or from the stock card,
' read locally or online depending on global flags.
Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    Public Sub FormNew()
        On Error GoTo errHandler
        bFormEdit = False

        ' When a description field is configured as KOLI_ETIKET and box labels are enabled, the
        ' field is prefilled with "(" plus the current box number, e.g. box 12 gives "(12".
        If glb_sFisSatirAciklama1 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 Then
            txtACIKLAMA1.Text = "(" & CStr(glb_nKoliNo)
        End If
        If glb_sFisSatirAciklama2 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 Then
            txtACIKLAMA2.Text = "(" & CStr(glb_nKoliNo)
        End If
        If glb_sFisSatirAciklama3 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 Then
            txtACIKLAMA3.Text = "(" & CStr(glb_nKoliNo)
        End If

        If LoadComboBirim() = False Then Exit Sub

        ' The stock selection handler is called directly with Nothing for sender and e, so it must
        ' not depend on either argument.
        btnStokSelect_Click(Nothing, Nothing)

        ' With automatic quantity enabled (any value other than 0), this method neither fills
        ' balances nor shows the form.
        If glb_bOtoMiktarGelsin = 0 Then
            If GCFLAG = typGirisCikisFlag.Cikis Then
                ' GetStokBakiye has no return type and only fills labels, so nothing is taken from
                ' its result.
                GetStokBakiye(DEPKOD, cSTKKART.STKKOD)
                lblBakiyeSiparis.Text = CStr(GetSiparisBakiye())
            End If

            Me.ShowDialog()
        End If


        Exit Sub
errHandler:
        MsgBox("HATA: FormNew" & Err.Number & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Chooses between a depot-specific balance (flag 0) and depot-independent stock-card totals,
    ''' then writes the main, second, third and reserved balances into the labels.
    ''' </summary>
    Private Function GetStokBakiye(ByVal DEPKOD As String, ByVal STKKOD As String)
        On Error GoTo errHandler
        Dim cDepSTKKART As clsDEPSTKKART

        If glb_bDepoBagimsizStokBakiyeGoster = 0 Then
            cDepSTKKART = New clsDEPSTKKART(True)
            cDepSTKKART.DEPSTKSTKKOD = STKKOD
            cDepSTKKART.DEPSTKDEPOKOD = DEPKOD

            ' The local read happens only when both flags are 0; if either is set, the depot
            ' record is read online.
            If bOnlineStokKart = 0 And glb_bOnlineStokBakiye = 0 Then
                cDepSTKKART.Select_Local()
            Else
                cDepSTKKART.Select_Online()
            End If

            lblBakiye1.Text = CStr(cDepSTKKART.DEPSTKBAKIYE)

            ' With the swap flag set to 1, labels 2 and 3 show the reserved outgoing and incoming
            ' order quantities, and the reserve labels show balances 2 and 3. Only this branch
            ' sets the reserve captions.
            If glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = 1 Then
                lblBakiye2.Text = CStr(cDepSTKKART.DEPSTKREZCIKSIPMIK)
                lblBakiye3.Text = CStr(cDepSTKKART.DEPSTKREZGIRSIPMIK)
                lblRezerveCikisBakiye.Text = CStr(cDepSTKKART.DEPSTKBAKIYE2)
                lblRezerveGirisBakiye.Text = CStr(cDepSTKKART.DEPSTKBAKIYE3)
                lblRezerveCikisBakiyeLabel.Text = "Stok Bakiye 2:"
                lblRezerveGirisBakiyeLabel.Text = "Stok Bakiye 3:"
            Else
                lblBakiye2.Text = CStr(cDepSTKKART.DEPSTKBAKIYE2)
                lblBakiye3.Text = CStr(cDepSTKKART.DEPSTKBAKIYE3)
                lblRezerveCikisBakiye.Text = CStr(cDepSTKKART.DEPSTKREZCIKSIPMIK)
                lblRezerveGirisBakiye.Text = CStr(cDepSTKKART.DEPSTKREZGIRSIPMIK)
            End If
        Else
            ' An online fetch of the card is made only when the card itself is local and balances
            ' are configured online; otherwise the already loaded cSTKKART values are shown.
            If bOnlineStokKart = 0 And glb_bOnlineStokBakiye = 1 Then
                Dim clOnlSTKKART As clsSTKKART = New clsSTKKART(True)
                clOnlSTKKART.STKKOD = cSTKKART.STKKOD
                ' With an empty stock code the online read is skipped, so the labels show the
                ' values of a newly constructed clsSTKKART.
                If clOnlSTKKART.STKKOD <> "" Then
                    clOnlSTKKART.Select_Online()
                End If

                lblBakiye1.Text = CStr(clOnlSTKKART.STKBAKIYE)
                If glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = 1 Then
                    lblBakiye2.Text = CStr(clOnlSTKKART.STKREZCIKSIPMIK)
                    lblBakiye3.Text = CStr(clOnlSTKKART.STKREZGIRSIPMIK)
                    lblRezerveCikisBakiye.Text = CStr(clOnlSTKKART.STKBAKIYE2)
                    lblRezerveGirisBakiye.Text = CStr(clOnlSTKKART.STKBAKIYE3)
                Else
                    lblBakiye2.Text = CStr(clOnlSTKKART.STKBAKIYE2)
                    lblBakiye3.Text = CStr(clOnlSTKKART.STKBAKIYE3)
                    lblRezerveCikisBakiye.Text = CStr(clOnlSTKKART.STKREZCIKSIPMIK)
                    lblRezerveGirisBakiye.Text = CStr(clOnlSTKKART.STKREZGIRSIPMIK)
                End If
            Else
                lblBakiye1.Text = CStr(cSTKKART.STKBAKIYE)
                If glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = 1 Then
                    lblBakiye2.Text = CStr(cSTKKART.STKREZCIKSIPMIK)
                    lblBakiye3.Text = CStr(cSTKKART.STKREZGIRSIPMIK)
                    lblRezerveCikisBakiye.Text = CStr(cSTKKART.STKBAKIYE2)
                    lblRezerveGirisBakiye.Text = CStr(cSTKKART.STKBAKIYE3)
                Else
                    lblBakiye2.Text = CStr(cSTKKART.STKBAKIYE2)
                    lblBakiye3.Text = CStr(cSTKKART.STKBAKIYE3)
                    lblRezerveCikisBakiye.Text = CStr(cSTKKART.STKREZCIKSIPMIK)
                    lblRezerveGirisBakiye.Text = CStr(cSTKKART.STKREZGIRSIPMIK)
                End If
            End If
        End If

        Exit Function
errHandler:
        MsgBox("HATA: GetStokBakiye" & Err.Number & " - " & Err.Description)
    End Function
    ''' <summary>
    ''' Returns the reserved outgoing order quantity of the depot record. The online choice here
    ''' depends only on bOnlineStokKart, and the function returns 0 after an error.
    ''' </summary>
    Private Function GetSiparisBakiye(ByVal DEPKOD As String, ByVal STKKOD As String) As Double
        On Error GoTo errHandler
        Dim cDepSTKKART As clsDEPSTKKART
        Dim dblSonuc As Double = 0
        cDepSTKKART = New clsDEPSTKKART(True)
        cDepSTKKART.DEPSTKSTKKOD = STKKOD
        cDepSTKKART.DEPSTKDEPOKOD = DEPKOD

        If bOnlineStokKart = 0 Then
            cDepSTKKART.Select_Local()
        Else
            cDepSTKKART.Select_Online()
        End If

        ' The Return leaves the function before the handler label, so the message box appears only
        ' after an error.
        Return cDepSTKKART.DEPSTKREZCIKSIPMIK

errHandler:
        MsgBox("HATA: GetSiparisBakiye" & Err.Number & " - " & Err.Description)
        Return dblSonuc
    End Function
    ''' <summary>
    ''' Computes the remaining order quantity for the current stock by summing SipMiktar minus
    ''' MIKTAR over slip lines with the same STKKOD. For example, lines of 10/4 and 5/5 give 6 + 0 =
    ''' 6.
    ''' </summary>
    Private Function GetSiparisBakiye() As Double
        Dim i As Integer
        Dim SipBakiyeMiktar As Double

        On Error GoTo err_
        If clFisSatir.Count > 0 Then

            For i = 0 To clFisSatir.Count - 1
                If CType(clFisSatir.Item(i), clsFisSatir).STKKOD = cSTKKART.STKKOD Then
                    SipBakiyeMiktar += CType(clFisSatir.Item(i), clsFisSatir).SipMiktar - CType(clFisSatir.Item(i), clsFisSatir).MIKTAR
                End If
            Next
        End If
        ' After an error the handler shows a message and the function ends, returning the Double
        ' default of 0.
        Return SipBakiyeMiktar
err_:   MsgBox("HATA: GetSiparisBakiye" & Err.Number & " - " & Err.Description)

    End Function
    Public Sub FormEdit()
        On Error GoTo errHandler
        bFormEdit = True

        If LoadComboBirim() = False Then Exit Sub

        ' If LoadForm fails, a message is shown and no dialog is opened.
        If LoadForm() = False Then
            MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Balances are computed after LoadForm, using whatever cSTKKART holds at that point.
        If GCFLAG = typGirisCikisFlag.Cikis Then
            GetStokBakiye(DEPKOD, cSTKKART.STKKOD)
            lblBakiyeSiparis.Text = CStr(GetSiparisBakiye())
        End If

        Me.ShowDialog()

        Exit Sub
errHandler:
        MsgBox("HATA: FormEdit" & Err.Number & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' bFormShow decides whether the user sees the form or the line is saved directly. A positive
    ''' mMiktar prefills the quantity.
    ''' </summary>
    Public Sub FormNewBarkod(ByVal sBarcode As String, ByVal bFormShow As Boolean, Optional ByVal mMiktar As Double = 0)
        ' The label named continue is the error handler; it reports the error and ends the method.
        On Error GoTo [continue]
        Dim sonuc As Boolean
        Dim frmNewBarkodParam As frmBarkodTanimla

        hxd_bBirimliBarkod = False

        ' bNoAction stays True while the fields are filled and is cleared just before
        ' ToplamHesapla. Early exits leave it True.
        bNoAction = True

        bFormEdit = False

        If LoadComboBirim() = False Then
            MsgBox("Birimler yüklenemedi!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' With the 2D parser enabled, "ABC-XYZ" puts "XYZ" into description 1 and searches for
        ' "ABC". Any text after a second dash is dropped, and the KOLI_ETIKET step below can
        ' overwrite description 1.
        If glb_b2DBarkodOkutmadaBarkodParserKullanilsin = 1 Then
            If InStr(sBarcode, "-") <> 0 Then
                txtACIKLAMA1.Text = Split(sBarcode, "-")(1)
                sBarcode = Split(sBarcode, "-")(0)
            End If
        End If

        If glb_sFisSatirAciklama1 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 Then
            txtACIKLAMA1.Text = "(" & CStr(glb_nKoliNo)
        End If
        If glb_sFisSatirAciklama2 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 Then
            txtACIKLAMA2.Text = "(" & CStr(glb_nKoliNo)
        End If
        If glb_sFisSatirAciklama3 = "KOLI_ETIKET" And glb_bKoliEtiketiKullan = 1 Then
            txtACIKLAMA3.Text = "(" & CStr(glb_nKoliNo)
        End If

        If mMiktar > 0 Then
            txtMIKTAR.Text = CStr(mMiktar)
        End If

        ' Each pass tries the value as a barcode first, then as a product code. The loop ends only
        ' on a match, a No answer, or when new barcode definition is disabled.
        If glb_bFisteSadeceKodAramasiYapilsin = 0 Then
            Do
                sonuc = FindBarcode(sBarcode)

                If sonuc = True Then Exit Do

                sonuc = FindCode(sBarcode)

                If sonuc = True Then Exit Do

                If glb_bYeniBarkodTanimlanabilsin = 0 Then
                    MsgBox("Barkod veya ürün kodu bulunamadı!", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                Select Case MsgBox("Barkod bulunamadı! Yeni barkod tanımlamak ister misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Yeni Barkod?")
                    Case MsgBoxResult.Yes
                        frmNewBarkodParam = New frmBarkodTanimla
                        With frmNewBarkodParam
                            .FormNew(sBarcode)
                            ' Whatever the definition form returns, the loop searches again
                            ' and, if still not found, asks once more.
                            Select Case .Result
                                Case MsgBoxResult.Ok
                                    .Dispose()
                                    Continue Do
                            End Select
                            .Dispose()
                        End With
                    Case Else
                        Exit Sub
                End Select
            Loop
        Else
            ' With code-only search enabled, the value is never tried as a barcode and no new
            ' barcode can be defined.
            sonuc = FindCode(sBarcode)

            If sonuc = False Then
                MsgBox("Ürün kodu bulunamadı!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        bNoAction = False
        ' Appends a timestamp before and after ToplamHesapla, each followed by CR LF. The first is
        ' in 10 ms units (100-ns ticks divided by 100000); the second is the time of day as text.
        glb_timer = glb_timer + "-" & Now.TimeOfDay.Ticks / 100000 & Chr(13) & Chr(10)
        ToplamHesapla(True)
        glb_timer = glb_timer + "-" & Now.TimeOfDay.ToString & Chr(13) & Chr(10)

        If GCFLAG = typGirisCikisFlag.Cikis Then
            GetStokBakiye(DEPKOD, cSTKKART.STKKOD)
            lblBakiyeSiparis.Text = CStr(GetSiparisBakiye())
        End If

        ' In auto-quantity mode the quantity handler runs directly. A numeric quantity above 0 is
        ' saved through Tamam, closing with Ok on success or showing the form on failure, and the
        ' bFormShow branch is skipped.
        If glb_bOtoMiktarGelsin = 1 Then
            cmdMiktarGir_Click(Nothing, Nothing)

            If IsNumeric(txtMIKTAR.Text) = True Then
                If CDbl(txtMIKTAR.Text) > 0 Then
                    If Tamam() = True Then 'Save and end
                        Result = MsgBoxResult.Ok
                        Me.Close()
                    Else
                        Me.ShowDialog()
                    End If
                    Exit Sub
                End If
            End If
        End If

        If bFormShow = True Then
            Me.ShowDialog()
        Else
            ' Without showing the form, the line is saved at once; if Tamam fails, the form is
            ' shown so the user can correct it.
            If Tamam() = True Then 'Save and end
                Result = MsgBoxResult.Ok
                Me.Close()
            Else
                Me.ShowDialog()
            End If
        End If
        Exit Sub
[continue]:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

End Class
