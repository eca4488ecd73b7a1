' Code behind the document form's discount, line-detail, stock search and transfer features.
' General discount amounts are computed from up to three percentages and then the totals are
' recalculated. Document lines live in the Satir array, where index 1 is the first line, and are
' opened for editing or viewing by the sequence number in column 0 of the detail grid. RefreshList
' fills dtList/grList from either the remote SQL Server or the local SQL CE stock table. The user
' then types quantities into the empty first column, and ListeyeAktar turns each positive quantity
' into a document line through frmFisItem and InsertItemList before refreshing the line list.
Imports PrilaLio.modDefinitions

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "İndirimler"
    ''' <summary>
    ''' Runs whenever any of the three rate boxes changes and rewrites all three amount boxes. With
    ''' glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 the rates cascade on the subtotal
    ''' minus line discounts. For example, subtotal 1000, line discounts 0, rates 10 and 5 give 100,
    ''' then 5% of 900 = 45. Otherwise each rate applies to mG_AraToplam alone, so the same inputs
    ''' give 100 and 50, and line discounts are not subtracted.
    ''' </summary>
    Private Sub IskontoHesapla(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIndirimOran3.TextChanged, txtIndirimOran2.TextChanged, txtIndirimOran1.TextChanged
        'İndirimi yüzdelerinden hesaplar
        On Error GoTo LocalHandler
        ' Writing the amount boxes below can raise further events, so the flag is set first; a
        ' nested call of this handler meanwhile returns at once.
        If bNoAction Then Exit Sub
        bNoAction = True
        Dim dToplam As Double
        If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
            dToplam = mG_AraToplam - mG_ToplamKalemIndirim
            If IsNumeric(txtIndirimOran1.Text) Then
                ' A zero or negative rate writes 0 and leaves the running base unchanged for the
                ' next rate, while non-numeric text clears the amount box.
                If CDbl(txtIndirimOran1.Text) > 0 Then
                    txtIndirimTutar1.Text = CStr(dToplam * (CDbl(txtIndirimOran1.Text) / 100))
                    ' The base shrinks by the amount just taken, so each later rate works on what
                    ' remains after the earlier ones.
                    dToplam = dToplam - (dToplam * CDbl(txtIndirimOran1.Text) / 100)
                Else
                    txtIndirimTutar1.Text = 0
                End If
            Else
                txtIndirimTutar1.Text = ""
            End If
            If IsNumeric(txtIndirimOran2.Text) Then
                If CDbl(txtIndirimOran2.Text) > 0 Then
                    txtIndirimTutar2.Text = CStr(dToplam * (CDbl(txtIndirimOran2.Text) / 100))
                    dToplam = dToplam - (dToplam * CDbl(txtIndirimOran2.Text) / 100)
                Else
                    txtIndirimTutar2.Text = 0
                End If
            Else
                txtIndirimTutar2.Text = ""
            End If

            If IsNumeric(txtIndirimOran3.Text) Then
                If CDbl(txtIndirimOran3.Text) > 0 Then
                    txtIndirimTutar3.Text = CStr(dToplam * (CDbl(txtIndirimOran3.Text) / 100))
                    dToplam = dToplam - (dToplam * CDbl(txtIndirimOran3.Text) / 100)
                Else
                    txtIndirimTutar3.Text = 0
                End If
            Else
                txtIndirimTutar3.Text = ""
            End If
        Else
            If IsNumeric(txtIndirimOran1.Text) Then
                If CDbl(txtIndirimOran1.Text) > 0 Then
                    txtIndirimTutar1.Text = CStr(mG_AraToplam * (CDbl(txtIndirimOran1.Text) / 100))
                Else
                    txtIndirimTutar1.Text = 0
                End If
            Else
                txtIndirimTutar1.Text = ""
            End If

            If IsNumeric(txtIndirimOran2.Text) Then
                If CDbl(txtIndirimOran2.Text) > 0 Then
                    txtIndirimTutar2.Text = CStr(mG_AraToplam * (CDbl(txtIndirimOran2.Text) / 100))
                Else
                    txtIndirimTutar2.Text = 0
                End If
            Else
                txtIndirimTutar2.Text = ""
            End If

            If IsNumeric(txtIndirimOran3.Text) Then
                If CDbl(txtIndirimOran3.Text) > 0 Then
                    txtIndirimTutar3.Text = CStr(mG_AraToplam * (CDbl(txtIndirimOran3.Text) / 100))
                Else
                    txtIndirimTutar3.Text = 0
                End If
            Else
                txtIndirimTutar3.Text = ""
            End If
        End If

        ' Totals are recalculated only after all three amounts are written, while the guard flag
        ' is still set.
        CalcToplamlar()
        bNoAction = False
        Exit Sub
LocalHandler:
        ' The flag must be cleared on the error path too, or every later rate change would be
        ' ignored.
        bNoAction = False
        MsgBox("(IskontoHesapla) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
#End Region

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        ' Toggles the on-screen keyboard, and any error from the toggle is ignored.
        InputPanel1.Enabled = Not InputPanel1.Enabled

    End Sub

    Private Sub btnInputPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPanel.Click
        ' The value typed in the input panel becomes the barcode, and the search runs only when
        ' something was entered; DoEvents lets the text box repaint before the search starts.
        Dim f As New frmInputPanel2
        With f
            .FormInput()
            txtBarkod.Text = .Value
            System.Windows.Forms.Application.DoEvents()
            If txtBarkod.Text <> "" Then
                btnBul_Click(sender, e)
            End If
        End With
    End Sub

    Private Sub cmdSatirDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSatirDuzelt.Click
        On Error GoTo localHandler
        ' Column 0 of the selected grid row holds the line's sequence number, which is also its
        ' index in Satir; a non-numeric cell means no usable line, so the handler returns
        ' silently.
        If Not IsNumeric(dgDetay.Item(dgDetay.CurrentRowIndex, 0)) Then Exit Sub
        Dim nSira As Long
        nSira = CLng(dgDetay.Item(dgDetay.CurrentRowIndex, 0))
        Dim f As New frmFisItem
        With f
            ' The editor gets the chosen line plus every line of the document, and each general
            ' discount rate is passed only when its box holds a number.
            .cFisSatir = Satir(nSira)
            .DEPKOD = cboDepo.Text
            .GCFLAG = GCFLAG
            .clFisSatir.AddRange(Satir)
            If IsNumeric(txtIndirimOran1.Text) Then
                .GENELINDIRIMYUZ1 = CDbl(txtIndirimOran1.Text)
            End If
            If IsNumeric(txtIndirimOran2.Text) Then
                .GENELINDIRIMYUZ2 = CDbl(txtIndirimOran2.Text)
            End If
            If IsNumeric(txtIndirimOran3.Text) Then
                .GENELINDIRIMYUZ3 = CDbl(txtIndirimOran3.Text)
            End If
            .FormEdit()
            ' The line list is rebuilt only when the editor reports Ok; a cancelled edit leaves
            ' the grid as it was.
            If .Result = MsgBoxResult.Ok Then
                RefreshItemList(False)
            End If
            .Dispose()
        End With
        GoTo ExitHere
localHandler:
        MsgBox("(cmdSatirDuzelt) Hata:" & Err.Number & "-" & Err.Description)
ExitHere:
    End Sub

    Private Sub chkSIPFISREZERVFLAG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSIPFISREZERVFLAG.Click
        On Error GoTo localHandler
        ' The check state is stored and saved only when glb_bSipBilgiSonAyr = 1. The
        ' CheckStateChanged handler of the same box also runs on a click and saves its own flag.
        If glb_bSipBilgiSonAyr = 1 Then
            If chkSIPFISREZERVFLAG.Checked = True Then
                glb_bRezerveAyirma = 1
            Else
                glb_bRezerveAyirma = 0
            End If

            SaveSetting("glb_bRezerveAyirma", CStr(glb_bRezerveAyirma))
        End If
        Exit Sub
localHandler:
        MsgBox("HATA:(chkSIPFISREZERVFLAG_Click) " & Err.Number & " " & Err.Description)
    End Sub

    Private Sub chkSIPFISKARSILAFLAG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSIPFISKARSILAFLAG.Click
        On Error GoTo localHandler
        ' Same pattern as the reserve checkbox, for the delivery-matching setting.
        If glb_bSipBilgiSonAyr = 1 Then
            If chkSIPFISKARSILAFLAG.Checked = True Then
                glb_bTslimattaKrsila = 1
            Else
                glb_bTslimattaKrsila = 0
            End If

            SaveSetting("glb_bTslimattaKrsila", CStr(glb_bTslimattaKrsila))
        End If
        Exit Sub
localHandler:
        MsgBox("HATA:(chkSIPFISREZERVFLAG_Click) " & Err.Number & " " & Err.Description)
    End Sub

    Private Sub chkSIPFISKESINFLAG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSIPFISKESINFLAG.Click
        On Error GoTo localHandler
        ' Same pattern, for the firm-order setting.
        If glb_bSipBilgiSonAyr = 1 Then
            If chkSIPFISKESINFLAG.Checked = True Then
                glb_bKesinSiparis = 1
            Else
                glb_bKesinSiparis = 0
            End If

            SaveSetting("glb_bKesinSiparis", CStr(glb_bKesinSiparis))
        End If
        Exit Sub
localHandler:
        MsgBox("HATA:(chkSIPFISREZERVFLAG_Click) " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Needs a selected row whose column 0 is a numeric sequence number, then shows that line's
    ''' details panel.
    ''' </summary>
    Private Sub Detay()
        'Detay sayfasını gösterir
        On Error GoTo LocalHandler
        If Not IsNumeric(dgDetay.Item(dgDetay.CurrentRowIndex, 0)) Then
            MsgBox("Lütfen bir satır seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        If Not IsNumeric(dgDetay.Item(dgDetay.CurrentRowIndex, 0)) Then Exit Sub
        SatirDetay(CLng(dgDetay.Item(dgDetay.CurrentRowIndex, 0)))
        Exit Sub
LocalHandler:
        MsgBox("HATA:(Detay) " & Err.Number & " " & Err.Description)

    End Sub

    ''' <summary>
    ''' Copies the line's fields into the detail labels, then stretches pnlStokDetay over the whole
    ''' screen working area and raises it above the other controls. The discount label joins the
    ''' five line rates with "|", for example "10|5|0|0|0".
    ''' </summary>
    Private Function SatirDetay(ByVal nSiraNo As Integer)
        'Stok bilgilerini gösterir
        On Error GoTo localHandler
        With Satir(nSiraNo)
            lblKodu.Text = .STKKOD
            lblRenkBeden.Text = .sRenk & "/" & .sBeden
            lblBirimFiyat.Text = Format(.FIYAT, FIYAT_FORMAT)
            lblTutar.Text = Format(.TUTAR, PARA_FORMAT)
            lblSatirIndirimi.Text = .TSATIRINDIRIM
            lblKdv.Text = .KDVYUZ
            lblBarkod.Text = .STKBARKOD
            lblAciklama1.Text = .ACIKLAMA1
            Format(.StokMiktar, MIKTAR_FORMAT)
            Format(.SiparisMiktarAlis, MIKTAR_FORMAT)
            Format(.SiparisMiktarSatis, MIKTAR_FORMAT)
            Format(.StokBakiye, MIKTAR_FORMAT)
            lblIskontoDetay.Text = .INDIRIMYUZ1 & "|" & .INDIRIMYUZ2 & "|" & .INDIRIMYUZ3 & "|" & .INDIRIMYUZ4 & "|" & .INDIRIMYUZ5
            lblSeriNo1.Text = .SERINO1
            lblTarih.Text = .TARIH

        End With
        pnlStokDetay.Top = 0
        pnlStokDetay.Left = 0
        pnlStokDetay.Width = Screen.PrimaryScreen.WorkingArea.Width
        pnlStokDetay.Height = Screen.PrimaryScreen.WorkingArea.Height
        pnlStokDetay.Visible = True
        pnlStokDetay.BringToFront()

ExitHere:
        Exit Function
localHandler:
        MsgBox("(cmdSatirDuzelt) Hata:" & Err.Number & "-" & Err.Description)
        GoTo ExitHere
    End Function

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        ' Hiding the panel returns to the form underneath, since SatirDetay only raised it to the
        ' front.
        pnlStokDetay.Visible = False

    End Sub

    Private Sub btnAdresSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdresSelect.Click
        CariAdresSelect()
    End Sub


    ''' <summary>
    ''' Focuses the barcode box once each time TabPage1 becomes the selected tab. Any tick on
    ''' another tab re-arms bFirstCom, so returning to TabPage1 focuses it again on the next tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        If TabControl1.SelectedIndex = TabControl1.TabPages.IndexOf(TabPage1) Then
            If bFirstCom = True Then
                txtBarkod.Focus()
                bFirstCom = False
            End If
        Else
            bFirstCom = True
        End If
    End Sub

    Private Sub btnListele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListele.Click
        RefreshList()
    End Sub

    ''' <summary>
    ''' Builds parameterised filter conditions and loads matching stock cards into dtList, which
    ''' grList shows. The loop runs at most twice. In code mode the first pass matches STKKOD
    ''' exactly, and if the local database returns no rows a second pass uses LIKE '%text%'. The
    ''' remote path exits after its first query whatever it returns.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo localHandler
        Dim bUzak As Boolean
        Dim bInfoFound As Boolean = False
        Dim bFirstTime As Boolean = True
        System.Windows.Forms.Application.DoEvents()
        While True
            'SQL cümleciğini hazırla
            Dim sSQL As String = ""
            Dim lstParams As New List(Of KeyValuePair(Of String, String))
            ' The placeholder text "<Özel Kod n>" means no filter. The parameter value is the
            ' selected item's sKod rather than the text shown in the combo.
            If cmbOzelKod1.Text <> "" And cmbOzelKod1.Text <> "<Özel Kod 1>" Then
                sSQL = sSQL & " AND STKOZKOD1 = @OZKOD1"
                lstParams.Add(New KeyValuePair(Of String, String)("@OZKOD1", cmbOzelKod1.SelectedItem.sKod))
            End If
            If cmbOzelKod2.Text <> "" And cmbOzelKod2.Text <> "<Özel Kod 2>" Then
                sSQL = sSQL & " AND STKOZKOD2 =  @OZKOD2"
                lstParams.Add(New KeyValuePair(Of String, String)("@OZKOD2", cmbOzelKod2.SelectedItem.sKod))
            End If
            If cmbOzelKod3.Text <> "" And cmbOzelKod3.Text <> "<Özel Kod 3>" Then
                sSQL = sSQL & " AND STKOZKOD3 =  @OZKOD3"
                lstParams.Add(New KeyValuePair(Of String, String)("@OZKOD3", cmbOzelKod3.SelectedItem.sKod))
            End If
            If cmbOzelKod4.Text <> "" And cmbOzelKod4.Text <> "<Özel Kod 4>" Then
                sSQL = sSQL & " AND STKOZKOD4 =  @OZKOD4"
                lstParams.Add(New KeyValuePair(Of String, String)("@OZKOD4", cmbOzelKod4.SelectedItem.sKod))
            End If
            If cmbOzelKod5.Text <> "" And cmbOzelKod5.Text <> "<Özel Kod 5>" Then
                sSQL = sSQL & " AND STKOZKOD5 =  @OZKOD5"
                lstParams.Add(New KeyValuePair(Of String, String)("@OZKOD5", cmbOzelKod5.SelectedItem.sKod))
            End If
            If optKod.Checked Then
                'S.Kodu seçildi
                If bFirstTime Then
                    ' Exact match on the first pass, so typing "A1" finds only A1. If nothing
                    ' matches, the second pass also finds codes such as "XA10".
                    If Trim(txtKod.Text) <> "" Then
                        sSQL = sSQL & " AND STKKOD = @KOD "
                        lstParams.Add(New KeyValuePair(Of String, String)("@KOD", Trim(txtKod.Text)))
                    End If
                Else
                    If Trim(txtKod.Text) <> "" Then
                        sSQL = sSQL & " AND STKKOD Like @KOD "
                        lstParams.Add(New KeyValuePair(Of String, String)("@KOD", "%" & Trim(txtKod.Text) & "%"))
                    End If
                End If
            Else
                'Ürün adı seçildi
                If Trim(txtKod.Text) <> "" Then
                    sSQL = sSQL & " AND STKCINSI Like @KOD "
                    lstParams.Add(New KeyValuePair(Of String, String)("@KOD", "%" & Trim(txtKod.Text) & "%"))
                End If
            End If

            ' Cleared before every pass so a second pass replaces the first pass's rows instead of
            ' appending to them.
            dtList.Rows.Clear()

            ' A nonzero bOnlineStokKart sends the query to the remote server opened by
            ' StartDBConn; otherwise the already open local SQL CE connection is used.
            If bOnlineStokKart <> 0 Then
                '-----| MSSQL2000 bağlantısı |-----
                bUzak = False
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bUzak = True
                    ' The empty MIKTAR column comes first so the user can type quantities into it;
                    ' ListeyeAktar reads quantities from column 0 and the stock code from column
                    ' 1. WITH (NOLOCK) reads without taking shared locks.
                    Dim msSQL As String = ("SELECT     '' as MIKTAR,STKKOD , STKCINSI , STKBIRIM , STKBAKIYE , STKREZGIRSIPMIK , STKREZCIKSIPMIK FROM STKKART WITH (NOLOCK) WHERE 1=1 " & sSQL & "  ORDER BY STKKOD,STKCINSI")
                    Dim daFilter2 As New SqlClient.SqlDataAdapter(msSQL, dbConn)
                    For Each prm As KeyValuePair(Of String, String) In lstParams
                        ' A Nothing value is sent as an empty string, so every parameter named in
                        ' the SQL receives a value.
                        daFilter2.SelectCommand.Parameters.Add(New SqlClient.SqlParameter(prm.Key, If(prm.Value, "")))
                    Next
                    daFilter2.Fill(dtList)
                    If bUzak = False Then StopDBConn()
                    grList.DataSource = dtList
                    Exit While
                End If
            Else
                '-----| SQLCE bağlantısı |-----
                If dbConnCE.State = ConnectionState.Open Then


                    ' Same column list and order as the remote query, so the grid and ListeyeAktar
                    ' see the same layout from either source.
                    Dim msSQL As String = ("SELECT     '' as MIKTAR,STKKOD , STKCINSI, STKBIRIM, STKBAKIYE, STKREZGIRSIPMIK, STKREZCIKSIPMIK FROM tbSTKKART  WHERE 1=1 " & sSQL & "  ORDER BY STKKOD,STKCINSI")
                    Dim daFilter2 As New SqlServerCe.SqlCeDataAdapter(msSQL, dbConnCE)
                    For Each prm As KeyValuePair(Of String, String) In lstParams
                        daFilter2.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter(prm.Key, If(prm.Value, "")))
                    Next
                    daFilter2.Fill(dtList)
                    With grList
                        .DataSource = dtList
                        If dtList.Rows.Count > 0 Then
                            .Select(.CurrentRowIndex)
                            bInfoFound = True
                        End If
                    End With
                Else
                    MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                    Exit While
                End If
            End If
            ' A second pass happens only after a first pass that found nothing; every other case
            ' leaves the loop.
            If bInfoFound = False And bFirstTime = True Then
                bFirstTime = False
            Else
                Exit While
            End If
        End While

ExitHere:
        Exit Sub
localHandler:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Walks the rows of the grid's DataTable. Each row whose column 0 is numeric and positive
    ''' after CInt becomes a new document line through frmFisItem.FormNewBarkod, using the stock
    ''' code in column 1 and the quantity as a Double. The progress bar tracks the row index, and
    ''' the line list is refreshed once at the end.
    ''' </summary>
    Private Function ListeyeAktar()
        On Error GoTo localHandler
        Dim i As Integer
        Dim j As Integer
        Dim bFormShow As Boolean
        Dim bUpdate As Boolean = False
        Dim frmStkFis As frmFisItem
        Dim mytable As New DataTable()
        bFormShow = True
        pnlWait.Visible = True
        pnlWait.BringToFront()
        System.Windows.Forms.Application.DoEvents()
        mytable = CType(grList.DataSource, DataTable)
        ProgressBar1.Maximum = mytable.Rows.Count


        For j = 0 To mytable.Rows.Count - 1
            ProgressBar1.Value = j
            System.Windows.Forms.Application.DoEvents()
            ' A numeric quantity that is zero or less is left in the cell untouched, while
            ' non-numeric text is cleared.
            If IsNumeric((mytable.Rows(j).Item(0)).ToString) Then
                If CInt((mytable.Rows(j).Item(0)).ToString) > 0 Then
                    frmStkFis = New frmFisItem
                    With frmStkFis
                        ' Copies the existing lines from the last down to index 1 into the editor;
                        ' index 0 of Satir is not copied.
                        For i = UBound(Satir) To 1 Step -1
                            .clFisSatir.Add(Satir(i))
                        Next i
                        .GCFLAG = GCFLAG
                        .DEPKOD = cboDepo.Text
                        .FTNO = FTNO
                        .MAINFIYTIP = MAINFIYTIP
                        .MAINIADE = MAINIADE
                        .cCARKART = cCARKART
                        ' When this setting is 1 the line editor is not shown, and the line is
                        ' created from the stock code and quantity alone.
                        If glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin = 1 Then
                            bFormShow = False
                        End If
                        .FormNewBarkod((mytable.Rows(j).Item(1)).ToString, bFormShow, CDbl((mytable.Rows(j).Item(0)).ToString))
                        ' The quantity is cleared as soon as the row is handled, whether or not
                        ' the editor returned Ok.
                        mytable.Rows(j).Item(0) = ""
                        If .Result = MsgBoxResult.Ok Then
                            ' Grouping applies when it is on for all modules or for the current
                            ' module, and bUpdate is then passed to InsertItemList for this and
                            ' later rows.
                            If glb_GruplaTumu = 1 Or (glb_GruplaFatura = 1 And ModulNo = ModuleNumber.Faturalar) Or (glb_GruplaIrsaliye = 1 And ModulNo = ModuleNumber.Irsaliyeler) Or (glb_GruplaSiparis = 1 And ModulNo = ModuleNumber.Siparisler) Or (glb_GruplaAmbarFisi = 1 And ModulNo = ModuleNumber.StokFisleri) Then
                                bUpdate = True
                            End If
                            InsertItemList(.cFisSatir, True, bUpdate, False, "")
                        End If
                        .Dispose()
                    End With
                End If
            Else
                mytable.Rows(j).Item(0) = ""
            End If
        Next j
        RefreshItemList(False)
        ' Rebinding shows the cleared quantity cells in the list grid.
        grList.DataSource = mytable
        pnlWait.Visible = False
        System.Windows.Forms.Application.DoEvents()

        Exit Function
localHandler:
        ' Hides the wait panel before reporting, so an error does not leave it covering the form.
        pnlWait.Visible = False
        System.Windows.Forms.Application.DoEvents()
        MsgBox("(ListeyeAktar) HATA:" & Err.Number & " " & Err.Description)
    End Function

    Private Sub btnListeyeAktar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListeyeAktar.Click
        ListeyeAktar()
        ' Switching to TabPage1 lets the next Timer1 tick put focus in the barcode box.
        TabControl1.SelectedIndex = TabControl1.TabPages.IndexOf(TabPage1)
    End Sub

    Private Sub chkSIPFISREZERVFLAG_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSIPFISREZERVFLAG.CheckStateChanged
        ' Fires on every check-state change, including one made by code. It saves its own flag,
        ' independent of the glb_bSipBilgiSonAyr check in the Click handler.
        If chkSIPFISREZERVFLAG.Checked = True Then
            glb_bSIPFISREZERVFLAG = 1
        Else
            glb_bSIPFISREZERVFLAG = 0
        End If
        SaveSetting("glb_bSIPFISREZERVFLAG", CStr(glb_bSIPFISREZERVFLAG))
    End Sub

    Private Sub chkSIPFISKARSILAFLAG_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSIPFISKARSILAFLAG.CheckStateChanged
        If chkSIPFISKARSILAFLAG.Checked = True Then
            glb_bSIPFISKARSILAFLAG = 1
        Else
            glb_bSIPFISKARSILAFLAG = 0
        End If
        SaveSetting("glb_bSIPFISKARSILAFLAG", CStr(glb_bSIPFISKARSILAFLAG))
    End Sub

    Private Sub chkSIPFISKESINFLAG_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSIPFISKESINFLAG.CheckStateChanged
        If chkSIPFISKESINFLAG.Checked = True Then
            glb_bSIPFISKESINFLAG = 1
        Else
            glb_bSIPFISKESINFLAG = 0
        End If
        SaveSetting("glb_bSIPFISKESINFLAG", CStr(glb_bSIPFISKESINFLAG))
    End Sub

    ''' <summary>
    ''' Asks to increase the box number only when box labels are enabled; the label shows the
    ''' current number in every case, changed or not.
    ''' </summary>
    Private Function KoliNoArttir()
        If glb_bKoliEtiketiKullan = 1 Then
            If MsgBox("Koli numarası " & glb_nKoliNo & ",Koli numarası arttırılsınmı?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                glb_nKoliNo = glb_nKoliNo + 1
            End If
        End If
        lblKoliNo.Text = glb_nKoliNo
    End Function

End Class
