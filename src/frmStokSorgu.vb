''' <summary>
''' Stock lookup dialog: the user enters a barcode or a stock code, the form resolves it to a stock
''' card, shows the card's code, name, unit and balance, and lists the card's prices, optionally
''' limited to one price type. Every query runs against the local SQL Server CE tables (tb-prefixed)
''' when bOnlineStokKart is 0, and otherwise against the remote SQL Server through StartDBConn and
''' StopDBConn. Callers open it with FormShow, which fills the price-type combo, restores the search
''' mode and shows the form modally. cSTKFIYTIP holds the chosen price type and cSTKKART the current
''' card; FillList reads both. On closing, the price type number and the search mode are saved as
''' settings and are read back on the next FormShow.
''' </summary>
Public Class frmStokSorgu

    ''' <summary>
    ''' Current price-type filter. Only STKFTFIYNO and STKFTFIYADI are written, by the combo's
    ''' change handler; FillList reads STKFTFIYNO and the closing handler saves it.
    ''' </summary>
    Private cSTKFIYTIP As New clsSTKFIYTIP(True)
    ''' <summary>
    ''' Card currently shown. Each successful lookup or selection replaces it, and FillList passes
    ''' its STKKOD as the query parameter.
    ''' </summary>
    Private cSTKKART As New clsSTKKART(True)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub FormShow()
        ' The combo is filled before ShowDialog so that its selection events have already set
        ' cSTKFIYTIP when the form first appears.
        LoadCombo_FiyatTipi()
        LoadFormSettings()

        ' ShowDialog blocks until the form closes, after which the closing handler has already
        ' saved the settings.
        Me.ShowDialog()

    End Sub

    Private Function LoadFormSettings()
        Dim sTipi As String

        ' The key must match the one written in frmStokSorgu_Closing. Any other stored value,
        ' including the empty default, leaves the radio buttons as the designer set them.
        sTipi = modDatabase.GetSetting("frmStokSorfuSorguTip", "")

        If sTipi = "Barkod" Then
            optBarkod.Checked = True
        ElseIf sTipi = "StokKod" Then
            optStokKod.Checked = True
        End If

    End Function

    Private Sub txtBarcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarcode.LostFocus
        ' Gray shows that typed or scanned input will not reach the box until it has focus again.
        txtBarcode.BackColor = Color.Gray
    End Sub

    Private Sub txtBarcode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarcode.GotFocus
        txtBarcode.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Fills the combo with a "&lt; TÜMÜ &gt;" entry followed by every price type in number order,
    ''' and preselects the default one.
    ''' </summary>
    Private Sub LoadCombo_FiyatTipi()

        On Error GoTo ErrHnd
        Dim bLocalConnStarted As Boolean = False

        cboSTKFIYTIP.Items.Clear()
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim cmd_Sql As SqlClient.SqlCommand
        Dim clsCombo As clsCombo
        Dim dbRead As SqlServerCe.SqlCeDataReader
        Dim dbRead_Sql As SqlClient.SqlDataReader

        ' ID 0 is the value FillList treats as no price-type filter.
        clsCombo = New clsCombo(0, "< TÜMÜ >")

        cboSTKFIYTIP.Items.Add(clsCombo)

        Dim nDefF As Long
        Dim sDefF As String

        ' When the restriction flag is 1, the global default price type is used and the combo is
        ' disabled so it cannot be changed. Otherwise the last saved choice is used.
        If glb_bFiyatSorguyuKisitla = 1 Then
            sDefF = CStr(glb_VarsayilanFiyatTipi)
            cboSTKFIYTIP.Enabled = False
        Else
            sDefF = modDatabase.GetSetting("frmStokSorguFiyTip", "")

        End If

        ' A non-numeric value, such as the empty default on first use, leaves nDefF at 0, so only
        ' a row numbered 0 could be preselected.
        If IsNumeric(sDefF) Then
            nDefF = CLng(sDefF)
        End If

        If bOnlineStokKart = 0 Then 'offline stok kart..

            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "SELECT STKFTFIYNO, STKFTFIYADI FROM tbSTKFIYTIP " & _
                                "ORDER BY STKFTFIYNO "
            dbRead = cmd.ExecuteReader
            Do While dbRead.Read
                ' Display text is "number-name", for example 2 and "Retail" give "2-Retail". Both
                ' nID and sKod get the price type number.
                clsCombo = New clsCombo(dbRead("STKFTFIYNO"), dbRead("STKFTFIYNO") & "-" & dbRead("STKFTFIYADI"))
                clsCombo.nID = dbRead("STKFTFIYNO")
                clsCombo.sKod = dbRead("STKFTFIYNO")

                cboSTKFIYTIP.Items.Add(clsCombo)

                ' Setting SelectedIndex raises SelectedIndexChanged, so cSTKFIYTIP is updated as
                ' soon as the matching row is added. If several rows match, the last one wins.
                If clsCombo.nID = nDefF Then
                    cboSTKFIYTIP.SelectedIndex = cboSTKFIYTIP.Items.Count - 1
                End If

            Loop

            dbRead.Close()
            dbRead.Dispose()
            cmd.Dispose()

        Else 'online stok kart

            ' This flag records whether this method opened the remote connection, so that it is
            ' the one to stop it after reading.
            bLocalConnStarted = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Sub
            End If
            bLocalConnStarted = True

            cmd_Sql = New SqlClient.SqlCommand
            cmd_Sql.Connection = dbConn
            cmd_Sql.CommandText = "SELECT STKFTFIYNO, STKFTFIYADI FROM STKFIYTIP " & _
                "ORDER BY STKFTFIYNO "

            dbRead_Sql = cmd_Sql.ExecuteReader

            Do While dbRead_Sql.Read
                clsCombo = New clsCombo(dbRead_Sql("STKFTFIYNO"), dbRead_Sql("STKFTFIYNO") & "-" & dbRead_Sql("STKFTFIYADI"))
                clsCombo.nID = dbRead_Sql("STKFTFIYNO")
                clsCombo.sKod = dbRead_Sql("STKFTFIYNO")

                cboSTKFIYTIP.Items.Add(clsCombo)

                If clsCombo.nID = nDefF Then
                    cboSTKFIYTIP.SelectedIndex = cboSTKFIYTIP.Items.Count - 1
                End If
            Loop

            dbRead_Sql.Close()
            cmd_Sql.Dispose()

            If bLocalConnStarted = True Then
                modUtility.StopDBConn()
            End If


        End If

        ' If no row matched, SelectedIndex is -1, and setting it to 0 selects "< TÜMÜ >" and fires
        ' the change handler, which sets the filter to 0.
        If cboSTKFIYTIP.SelectedIndex <= 0 Then
            cboSTKFIYTIP.SelectedIndex = 0
        End If

        Exit Sub
' Only one branch runs, so at most one of the two readers is set. Each is closed if present.
ErrHnd:

        If Not dbRead_Sql Is Nothing Then
            dbRead_Sql.Close()
        End If

        If Not dbRead Is Nothing Then
            dbRead.Close()
        End If

        MsgBox("(LoadCombo_FiyatTipi) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Copies the chosen entry into cSTKFIYTIP. It does not re-query: the price list keeps its old
    ''' filter until the next lookup calls FillList.
    ''' </summary>
    Private Sub cboSTKFIYTIP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSTKFIYTIP.SelectedIndexChanged
        Dim clsItem As clsCombo

        clsItem = CType(cboSTKFIYTIP.SelectedItem, clsCombo)

        cSTKFIYTIP.STKFTFIYNO = clsItem.nID
        cSTKFIYTIP.STKFTFIYADI = clsItem.sAciklama
    End Sub

    Private Sub frmStokSorgu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' These keys must match the ones read in LoadCombo_FiyatTipi and LoadFormSettings. When
        ' neither radio button is checked, the mode is saved as StokKod.
        modDatabase.SaveSetting("frmStokSorguFiyTip", cSTKFIYTIP.STKFTFIYNO)
        Dim sTipi As String
        If optBarkod.Checked Then
            sTipi = "Barkod"
        Else
            sTipi = "StokKod"
        End If
        modDatabase.SaveSetting("frmStokSorfuSorguTip", sTipi)
    End Sub

    ''' <summary>
    ''' Checks the barcode against the configured prefix and length, resolves it to a stock code
    ''' through the barcode table, loads that card into cSTKKART, updates the labels and lists the
    ''' prices. The result lives in cSTKKART and the controls; no value is returned.
    ''' </summary>
    Private Function BarkodBul(ByVal sBarcode As String)

        On Error GoTo ErrHnd

        ' With sStartBarkod "86", "8690123" passes and "7790123" is rejected. Input shorter than
        ' the prefix is rejected first.
        If sStartBarkod <> "" Then
            If Len(sBarcode) < Len(sStartBarkod) Then
                MsgBox("Barkod hatalı!", MsgBoxStyle.Information)
                Exit Function
            End If
            If Mid(sBarcode, 1, sStartBarkod.Length) <> sStartBarkod Then
                MsgBox("Barkod başlangıcı hatalı!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If

        ' A positive nBarkodLength cuts the barcode to that many leading characters. For example,
        ' length 8 turns "869012345678" into "86901234". Shorter input is rejected, and 0 or less
        ' skips this step.
        If modMain.nBarkodLength > 0 Then
            If sBarcode.Length < modMain.nBarkodLength Then
                MsgBox("Barkod uzunluğu tanımlanan barkod uzunluğundan kısa!", MsgBoxStyle.Information)
                Exit Function
            End If
            sBarcode = Mid(sBarcode, 1, modMain.nBarkodLength)
        End If

        Dim clsSTKBARKOD As New clsSTKBARKOD(True)
        Dim bStokBulundu As Boolean
        Dim bLocalConnStarted As Boolean

        bStokBulundu = False
        bLocalConnStarted = False

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim cmd_Sql As SqlClient.SqlCommand
        Dim sStokKod As String

        If bOnlineStokKart = 0 Then 'offline stok kart
            cmd = New SqlServerCe.SqlCeCommand
            With cmd
                .Connection = dbConnCE
                ' The left joins keep barcodes that have no colour or size reference. A barcode
                ' counts only if each referenced dimension row has RBBOYUT = 1. ExecuteScalar
                ' returns the stock code of the first matching row.
                .CommandText = "SELECT tbSTKBARKOD.STKBARSTKKOD FROM         tbSTKBARKOD LEFT OUTER JOIN " & _
                  "                      tbRENKBEDEN tbRENKBEDEN_1 ON tbSTKBARKOD.STKBARBOYUT2 = tbRENKBEDEN_1.RBNO LEFT OUTER JOIN " & _
                  "                      tbRENKBEDEN ON tbSTKBARKOD.STKBARBOYUT1 = tbRENKBEDEN.RBNO WHERE     (tbRENKBEDEN.RBBOYUT = 1 OR " & _
                  "                      tbRENKBEDEN.RBBOYUT IS NULL) AND (tbRENKBEDEN_1.RBBOYUT = 1 OR " & _
                  "                      tbRENKBEDEN_1.RBBOYUT IS NULL) AND (tbSTKBARKOD.STKBARKOD = @STKBARKOD)"
                .Parameters.AddWithValue("@STKBARKOD", Trim(sBarcode))
                sStokKod = IfDBNull(.ExecuteScalar, "")
            End With

            ' An empty code is treated as not found, and cSTKKART and the list keep their previous
            ' contents.
            If sStokKod <> "" Then
                bStokBulundu = True

                cSTKKART = New clsSTKKART(True)
                cSTKKART.STKKOD = sStokKod
                cSTKKART.Select_Local()

                lblStokKodu.Text = cSTKKART.STKKOD
                lblStokIsmi.Text = cSTKKART.STKCINSI
                lblStokBirim.Text = cSTKKART.STKBIRIM
                ' The balance is formatted with MIKTAR_FORMAT, the quantity format; prices use
                ' PARA_FORMAT in FillList.
                lblTekUrunToplam.Text = Format(cSTKKART.STKBAKIYE, MIKTAR_FORMAT)

                FillList()
            End If

            cmd.Dispose()
        Else 'online stok kart

            ' Any open remote connection is stopped first so that StartDBConn opens a fresh one.
            ' bLocalConnStarted turns True only after StartDBConn succeeds, so the early exit has
            ' nothing to close.
            StopDBConn()
            bLocalConnStarted = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            bLocalConnStarted = True

            cmd_Sql = New SqlClient.SqlCommand
            With cmd_Sql
                .Connection = dbConn
                .CommandText = "SELECT STKBARKOD.STKBARSTKKOD FROM         STKBARKOD LEFT OUTER JOIN " & _
                   "                      RENKBEDEN RENKBEDEN_1 ON STKBARKOD.STKBARBOYUT2 = RENKBEDEN_1.RBNO LEFT OUTER JOIN " & _
                   "                      RENKBEDEN ON STKBARKOD.STKBARBOYUT1 = RENKBEDEN.RBNO WHERE     (RENKBEDEN.RBBOYUT = 1 OR " & _
                   "                      RENKBEDEN.RBBOYUT IS NULL) AND (RENKBEDEN_1.RBBOYUT = 1 OR " & _
                   "                      RENKBEDEN_1.RBBOYUT IS NULL) AND (STKBARKOD.STKBARKOD = @STKBARKOD)"
                .Parameters.AddWithValue("@STKBARKOD", Trim(sBarcode))

                sStokKod = IfDBNull(.ExecuteScalar, "")

            End With


            If sStokKod <> "" Then
                bStokBulundu = True

                cSTKKART = New clsSTKKART(True)
                cSTKKART.STKKOD = sStokKod
                cSTKKART.Select_Online()

                lblStokKodu.Text = cSTKKART.STKKOD
                lblStokIsmi.Text = cSTKKART.STKCINSI
                lblStokBirim.Text = cSTKKART.STKBIRIM
                lblTekUrunToplam.Text = Format(cSTKKART.STKBAKIYE, MIKTAR_FORMAT)

                FillList()
            End If

            cmd_Sql.Dispose()

            If bLocalConnStarted = True Then
                modUtility.StopDBConn()
            End If

        End If

        ' Reached from either branch, so the not-found message is shown once.
        If bStokBulundu = False Then
            MsgBox("Barkod bulunamadı!", MsgBoxStyle.Information)
        End If

        ' The input is cleared and refocused for the next scan whether or not the barcode was
        ' found. Validation exits and errors skip this step and keep the text.
        txtBarcode.Text = ""
        txtBarcode.Focus()

        Exit Function
ErrHnd:
        ' Errors only show a message; the input box keeps its text.
        MsgBox("(KarkodBul) HATA:" & Err.Number & " " & Err.Description)

    End Function

    ''' <summary>
    ''' Checks that the typed code exists in the stock card table, then loads that card the same way
    ''' BarkodBul does.
    ''' </summary>
    Private Function StokKodBul(ByVal sStokKod As String)

        On Error GoTo ErrHnd

        Dim bStokBulundu As Boolean = False
        Dim bLocalConnStarted As Boolean = False

        bLocalConnStarted = False

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim cmd_Sql As SqlClient.SqlCommand

        If bOnlineStokKart = 0 Then 'offline stok kart
            cmd = New SqlServerCe.SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT  STKKOD " & _
                  "FROM         tbSTKKART WHERE     tbSTKKART.STKKOD = @STKKOD"
                .Parameters.AddWithValue("@STKKOD", Trim(sStokKod))

                ' sStokKod is overwritten with the database value, so the card gets the code as
                ' stored, or "" when no row exists.
                sStokKod = IfDBNull(.ExecuteScalar, "")
            End With

            If sStokKod <> "" Then
                bStokBulundu = True

                cSTKKART = New clsSTKKART(True)
                cSTKKART.STKKOD = sStokKod
                cSTKKART.Select_Local()

                lblStokKodu.Text = cSTKKART.STKKOD
                lblStokIsmi.Text = cSTKKART.STKCINSI
                lblStokBirim.Text = cSTKKART.STKBIRIM
                lblTekUrunToplam.Text = Format(cSTKKART.STKBAKIYE, MIKTAR_FORMAT)

            End If


            cmd.Dispose()
        Else 'online stok kart

            StopDBConn()
            bLocalConnStarted = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            bLocalConnStarted = True

            cmd_Sql = New SqlClient.SqlCommand
            With cmd_Sql
                .Connection = dbConn
                .CommandText = "SELECT  STKKOD " & _
                  "FROM         STKKART WHERE     STKKART.STKKOD = @STKKOD"
                .Parameters.AddWithValue("@STKKOD", Trim(sStokKod))

                sStokKod = IfDBNull(.ExecuteScalar, "")
            End With

            If sStokKod <> "" Then
                bStokBulundu = True

                cSTKKART = New clsSTKKART(True)
                cSTKKART.STKKOD = sStokKod
                cSTKKART.Select_Online()

                lblStokKodu.Text = cSTKKART.STKKOD
                lblStokIsmi.Text = cSTKKART.STKCINSI
                lblStokBirim.Text = cSTKKART.STKBIRIM
                lblTekUrunToplam.Text = Format(cSTKKART.STKBAKIYE, MIKTAR_FORMAT)

            End If

            cmd_Sql.Dispose()

            If bLocalConnStarted = True Then
                modUtility.StopDBConn()
            End If


        End If

        ' FillList runs even when the code was not found. cSTKKART is then unchanged, so the
        ' previous card's prices are listed again with the current filter.
        FillList()
        If bStokBulundu = False Then
            MsgBox("Stok kodu bulunamadı!", MsgBoxStyle.Information)
        End If

        txtBarcode.Text = ""
        txtBarcode.Focus()

        Exit Function
ErrHnd:
        MsgBox("(StokKodBul) HATA:" & Err.Number & " " & Err.Description)

    End Function

    ''' <summary>
    ''' Reads the input, applies the 2D-barcode split when enabled, and sends the result to
    ''' BarkodBul or StokKodBul depending on the checked radio button.
    ''' </summary>
    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBul.Click
        Dim sStok As String

        On Error GoTo ErrHnd
        If Trim(txtBarcode.Text) = "" Then
            Exit Sub
        End If
        sStok = Trim(txtBarcode.Text)
        If glb_b2DBarkodOkutmadaBarkodParserKullanilsin = 1 Then
            ' With the parser flag set to 1, "8690123;LOT5" becomes "8690123". Input without ";"
            ' is left unchanged.
            If InStr(sStok, ";") <> 0 Then
                sStok = Split(sStok, ";")(0)
            End If

        End If
        ' If neither radio button is checked, nothing is searched.
        If optBarkod.Checked = True Then
            BarkodBul(sStok)
        ElseIf optStokKod.Checked = True Then
            StokKodBul(sStok)
        End If

        Exit Sub
ErrHnd:
        MsgBox("(cmdBul) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub frmStokSorgu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Focus returns to the input box on every repaint, so scanned input goes there.
        txtBarcode.Focus()
    End Sub

    ''' <summary>
    ''' Clears the list and adds one row per price of cSTKKART in price-type order. Each row holds
    ''' the amount in PARA_FORMAT, the type name, the VAT rate, the currency code and the currency
    ''' name, with nulls shown as 0 or "".
    ''' </summary>
    Private Sub FillList()
        On Error GoTo ErrHnd
        Dim sWhere As String
        Dim bLocalConnStarted As Boolean = False

        bLocalConnStarted = False
        lwStokFiyat.Items.Clear()

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim cmd_Sql As SqlClient.SqlCommand
        Dim dbRead As SqlServerCe.SqlCeDataReader
        Dim dbRead_Sql As SqlClient.SqlDataReader

        If bOnlineStokKart = 0 Then 'offline stok kart
            Dim lViewItem As ListViewItem

            cmd = New SqlServerCe.SqlCeCommand


            ' A price type of 0 is the "< TÜMÜ >" entry and adds no filter. sWhere then stays
            ' Nothing, which joins into the SQL as an empty string. The number is appended as a
            ' literal, not as a parameter.
            If cSTKFIYTIP.STKFTFIYNO > 0 Then
                sWhere &= " AND (tbSTKFIYTIP.STKFTFIYNO = " & cSTKFIYTIP.STKFTFIYNO & ") "
            End If

            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT    tbKDVKISIM.KDVKISORAN, tbSTKFIYAT.STKFIYTUTAR, tbSTKFIYTIP.STKFTFIYADI, " & _
                    "tbSTKFIYTIP.STKFTFIYNO, tbSTKFIYAT.STKFIYDOVKOD, tbDOVTUR.DOVTURADI " & _
                    " FROM         tbSTKFIYAT INNER JOIN " & _
                    "                      tbSTKFIYTIP ON tbSTKFIYAT.STKFIYNO = tbSTKFIYTIP.STKFTFIYNO LEFT OUTER JOIN " & _
                    "                      tbKDVKISIM ON tbSTKFIYAT.STKFIYKDVNO = tbKDVKISIM.KDVKISNO LEFT OUTER JOIN " & _
                    "                      tbDOVTUR ON tbSTKFIYAT.STKFIYDOVTUR = tbDOVTUR.DOVTURKOD " & _
                    " WHERE     (tbSTKFIYAT.STKFIYSTKKOD = @STKKOD) " & _
                    sWhere & "  ORDER BY tbSTKFIYTIP.STKFTFIYNO"
                ' Appending "" turns a Nothing code into "", so the parameter is never null.
                ' Before any card is loaded, no row matches and the list stays empty.
                .Parameters.AddWithValue("@STKKOD", cSTKKART.STKKOD & "")

                dbRead = .ExecuteReader

                Do While dbRead.Read
                    lViewItem = New ListViewItem

                    lViewItem.Text = Format(IfDBNull(dbRead("STKFIYTUTAR"), 0), modDefinitions.PARA_FORMAT)
                    lViewItem.SubItems.Add(IfDBNull(dbRead("STKFTFIYADI"), ""))
                    lViewItem.SubItems.Add(IfDBNull(dbRead("KDVKISORAN"), 0))
                    lViewItem.SubItems.Add(IfDBNull(dbRead("STKFIYDOVKOD"), ""))
                    lViewItem.SubItems.Add(IfDBNull(dbRead("DOVTURADI"), ""))

                    lwStokFiyat.Items.Add(lViewItem)

                Loop

                dbRead.Close()
                dbRead.Dispose()

            End With

            cmd.Dispose()
        Else 'online stok kart

            ' Same reconnect pattern as the lookups: stop, start fresh, and record ownership only
            ' after success.
            StopDBConn()
            bLocalConnStarted = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Sub
            End If
            bLocalConnStarted = True

            cmd_Sql = New SqlClient.SqlCommand

            ' Same filter as the local branch, using the remote table name.
            If cSTKFIYTIP.STKFTFIYNO > 0 Then
                sWhere &= " AND (STKFIYTIP.STKFTFIYNO = " & cSTKFIYTIP.STKFTFIYNO & ") "
            End If

            With cmd_Sql
                .Connection = dbConn
                ' Any error from the first remote price query jumps to RetryCollate. That block reruns
                ' the same query, with the currency-code join compared under the Turkish_BIN
                ' collation on both sides.
                On Error GoTo RetryCollate
                ' KDVKISIM and DOVTUR are read through a three-part name from the database named
                ' in sZENDARIA_MASTER. STKFIYAT and STKFIYTIP come from the connection's own database.
                .CommandText = "SELECT     " & sZENDARIA_MASTER & "..KDVKISIM.KDVKISORAN,STKFIYAT.STKFIYTUTAR, STKFIYTIP.STKFTFIYADI, " & _
                    "STKFIYTIP.STKFTFIYNO, STKFIYAT.STKFIYDOVKOD, " & sZENDARIA_MASTER & "..DOVTUR.DOVTURADI " & _
                    " FROM         STKFIYAT INNER JOIN " & _
                    "                      STKFIYTIP ON STKFIYAT.STKFIYNO = STKFIYTIP.STKFTFIYNO LEFT OUTER JOIN " & _
                    "                      " & sZENDARIA_MASTER & "..KDVKISIM ON STKFIYAT.STKFIYKDVNO = " & sZENDARIA_MASTER & "..KDVKISIM.KDVKISNO LEFT OUTER JOIN " & _
                    " " & sZENDARIA_MASTER & "..DOVTUR ON STKFIYAT.STKFIYDOVTUR = " & sZENDARIA_MASTER & "..DOVTUR.DOVTURKOD " & _
                    " WHERE     (STKFIYAT.STKFIYSTKKOD = @STKKOD) " & _
                    sWhere & "  ORDER BY STKFIYTIP.STKFTFIYNO"
                .Parameters.AddWithValue("@STKKOD", cSTKKART.STKKOD & "")


                dbRead_Sql = .ExecuteReader
                Dim lViewItem As ListViewItem
                Do While dbRead_Sql.Read
                    lViewItem = New ListViewItem

                    lViewItem.Text = Format(IfDBNull(dbRead_Sql("STKFIYTUTAR"), 0), modDefinitions.PARA_FORMAT)
                    lViewItem.SubItems.Add(IfDBNull(dbRead_Sql("STKFTFIYADI"), ""))
                    lViewItem.SubItems.Add(IfDBNull(dbRead_Sql("KDVKISORAN"), 0))
                    lViewItem.SubItems.Add(IfDBNull(dbRead_Sql("STKFIYDOVKOD"), ""))
                    lViewItem.SubItems.Add(IfDBNull(dbRead_Sql("DOVTURADI"), ""))

                    lwStokFiyat.Items.Add(lViewItem)
                Loop
                dbRead_Sql.Close()
                .Dispose()
            End With
            ' A successful first attempt skips the retry block and goes to the shared connection
            ' cleanup.
            GoTo CloseConn

RetryCollate:
            ' The handler is reset first, so a failure of the rerun goes to ErrHnd and cannot loop
            ' back into RetryCollate.
            On Error GoTo -1
            On Error GoTo ErrHnd

            ' A reader left open by the failed first attempt is closed before the same command is
            ' executed again.
            If Not dbRead_Sql Is Nothing Then
                dbRead_Sql.Close()
            End If

            With cmd_Sql
                .CommandText = "SELECT     " & sZENDARIA_MASTER & "..KDVKISIM.KDVKISORAN,STKFIYAT.STKFIYTUTAR, STKFIYTIP.STKFTFIYADI, " & _
                    "STKFIYTIP.STKFTFIYNO, STKFIYAT.STKFIYDOVKOD, " & sZENDARIA_MASTER & "..DOVTUR.DOVTURADI " & _
                    " FROM         STKFIYAT INNER JOIN " & _
                    "                      STKFIYTIP ON STKFIYAT.STKFIYNO = STKFIYTIP.STKFTFIYNO LEFT OUTER JOIN " & _
                    "                      " & sZENDARIA_MASTER & "..KDVKISIM ON STKFIYAT.STKFIYKDVNO = " & sZENDARIA_MASTER & "..KDVKISIM.KDVKISNO LEFT OUTER JOIN " & _
                    " " & sZENDARIA_MASTER & "..DOVTUR ON STKFIYAT.STKFIYDOVTUR collate Turkish_BIN = " & sZENDARIA_MASTER & "..DOVTUR.DOVTURKOD collate Turkish_BIN " & _
                    " WHERE     (STKFIYAT.STKFIYSTKKOD = @STKKOD) " & _
                    sWhere & "  ORDER BY STKFIYTIP.STKFTFIYNO"
                ' The first attempt already added @STKKOD to this command, so the parameters are
                ' cleared before adding it again.
                .Parameters.Clear()
                .Parameters.AddWithValue("@STKKOD", cSTKKART.STKKOD & "")


                dbRead_Sql = .ExecuteReader
                Dim lViewItem As ListViewItem
                Do While dbRead_Sql.Read
                    lViewItem = New ListViewItem

                    lViewItem.Text = Format(IfDBNull(dbRead_Sql("STKFIYTUTAR"), 0), modDefinitions.PARA_FORMAT)
                    lViewItem.SubItems.Add(IfDBNull(dbRead_Sql("STKFTFIYADI"), ""))
                    lViewItem.SubItems.Add(IfDBNull(dbRead_Sql("KDVKISORAN"), 0))
                    lViewItem.SubItems.Add(IfDBNull(dbRead_Sql("STKFIYDOVKOD"), ""))
                    lViewItem.SubItems.Add(IfDBNull(dbRead_Sql("DOVTURADI"), ""))

                    lwStokFiyat.Items.Add(lViewItem)
                Loop
                dbRead_Sql.Close()
                .Dispose()
            End With

CloseConn:
            ' Both remote attempts end here, so the connection this method opened is stopped
            ' either way.
            If bLocalConnStarted = True Then
                modUtility.StopDBConn()
            End If


        End If

        Exit Sub
ErrHnd:

        If Not dbRead Is Nothing Then
            dbRead.Close()
        End If

        If Not dbRead_Sql Is Nothing Then
            dbRead_Sql.Close()
        End If

        MsgBox("(FillList) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub cmdEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEkle.Click
        ' Opens the stock selection dialog. On Ok, its card becomes cSTKKART and the labels and
        ' price list are refreshed.
        Dim Form As New frmStokKartSelect
        Dim clsSelect As frmStokKartSelect

        clsSelect = Form
        clsSelect.FormSelect()

        If clsSelect.Result = MsgBoxResult.Ok Then
            cSTKKART = clsSelect.cSTKKART

            lblStokKodu.Text = cSTKKART.STKKOD
            lblStokIsmi.Text = cSTKKART.STKCINSI
            lblStokBirim.Text = cSTKKART.STKBIRIM
            lblTekUrunToplam.Text = Format(cSTKKART.STKBAKIYE, MIKTAR_FORMAT)

            FillList()
        End If

        ' The dialog is disposed after its cSTKKART reference has been copied. The form keeps
        ' using that card object.
        Form.Dispose()
        Form = Nothing

        ' The input is cleared and refocused whether or not a card was chosen.
        txtBarcode.Text = ""
        txtBarcode.Focus()
    End Sub

    Private Sub lwStokFiyat_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwStokFiyat.GotFocus
        ' The list never keeps focus, so scanning always goes to the input box.
        txtBarcode.Focus()
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    Private Sub txtBarcode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBarcode.KeyPress
        ' Enter (character code 13) runs the same search as the Find button.
        If Asc(e.KeyChar) = 13 Then
            cmdBul_Click(sender, e)
        End If

    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        ' If LoadKeyboard raises an error, the assignment is skipped and the box keeps its text.
        On Error Resume Next

        ' The current text is passed in, so the on-screen keyboard can edit it rather than start
        ' empty.
        txtBarcode.Text = modUtility.LoadKeyboard(txtBarcode.Text, "")

    End Sub

    Private Sub cmdInputPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPanel.Click

        Dim Form As New frmInputPanel2
        Dim clsInputPanel As frmInputPanel2

        clsInputPanel = Form
        ' FormInput is called before Value is read. A non-empty value starts the search at once,
        ' as if Find had been pressed.
        clsInputPanel.FormInput()
        txtBarcode.Text = clsInputPanel.Value

        If txtBarcode.Text <> "" Then
            cmdBul_Click(sender, e)
        End If

        Form = Nothing

    End Sub

End Class
