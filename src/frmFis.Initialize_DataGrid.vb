' Loads order-type and account-type definitions from the local SQL Server Compact database into
' shared objects, builds the column layouts of the detail and stock-list grids, and handles line
' deletion, close confirmation and order selection. LoadSIPFISTIPI fills cSIPFISTIP and
' cSIPGENFISTIP from one joined row and derives GCFLAG from the general type. btnSiparisSec_Click
' later reads cSIPGENFISTIP.SIPGENFTTIP, so it depends on that load having run first. Deleted
' detail lines are only flagged in Satir, and the grid is redrawn through RefreshItemList. Each
' routine traps errors with On Error GoTo and reports them in a message box.
Imports System.ComponentModel
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Load SIPFISTIP"
    ''' <summary>
    ''' Reads the order type for a module and type number, joined to its general type, into
    ''' cSIPFISTIP and cSIPGENFISTIP. It returns True when the query runs, even if no row matches.
    ''' It returns False only through the error handler.
    ''' </summary>
    Private Function LoadSIPFISTIPI(ByVal ModulNo As ModuleNumber, ByVal FTNO As SiparisFTNO) As Boolean
        On Error GoTo HataYakala
        Dim rsSelect As SqlCeDataReader
        Dim cmd As New SqlCeCommand
        ' Sets the default result to False so that the error path, which runs off the end of the
        ' function, returns False.
        LoadSIPFISTIPI = False

        With cmd
            .Connection = dbConnCE
            ' The inner join returns a row only when the order type and a general type with the
            ' same number both exist. Both filter values are concatenated into the SQL text as
            ' strings.
            .CommandText = "SELECT     tbSIPFISTIP.SIPFTMODUL, tbSIPFISTIP.SIPFTNO, tbSIPFISTIP.SIPFTKOD, tbSIPFISTIP.SIPFTACIKLAMA, tbSIPFISTIP.SIPFTONAY, tbSIPFISTIP.SIPFTEVRAKNO, " & _
                                        "                      tbSIPFISTIP.SIPFTIRSFTNO, tbSIPFISTIP.SIPFTFATFTNO, tbSIPFISTIP.SIPFTKDVDAHIL, tbSIPFISTIP.SIPFTOTVFLAG, tbSIPFISTIP.SIPFTKDVOTVBLOKAJ, " & _
                                        "                       tbSIPFISTIP.SIPFTREZERVAYIR, tbSIPFISTIP.SIPFTTESLIMKARSILA, tbSIPFISTIP.SIPFTKESINSIP,  " & _
                                        "                        tbSIPGENFISTIP.SIPGENFTNO, tbSIPGENFISTIP.SIPGENFTKOD, " & _
                                        "                       tbSIPGENFISTIP.SIPGENFTACIKLAMA, tbSIPGENFISTIP.SIPGENFTKAYONC, " & _
                                        "                       tbSIPGENFISTIP.SIPGENFTTIP, tbSIPGENFISTIP.SIPGENFTACKAPA, tbSIPFISTIP.SIPFTMAXSATIR " & _
                                        "FROM        " & _
                                        " tbSIPFISTIP INNER JOIN                       tbSIPGENFISTIP ON tbSIPFISTIP.SIPFTNO = tbSIPGENFISTIP.SIPGENFTNO " & _
                                        "WHERE     (tbSIPFISTIP.SIPFTMODUL = " & CStr(ModulNo) & ") AND tbSIPFISTIP.SIPFTNO = " & CStr(FTNO)
            rsSelect = .ExecuteReader
        End With

        ' Only the first returned row is used. When there is none, both shared objects keep
        ' whatever values they held before.
        If rsSelect.Read Then
            With cSIPFISTIP
                ' CStr and CLng raise an error on a DBNull column value, and that sends control to
                ' HataYakala and gives a False result.
                .SIPFTACIKLAMA = CStr(rsSelect("SIPFTACIKLAMA"))
                .SIPFTEVRAKNO = CLng(rsSelect("SIPFTEVRAKNO"))
                .SIPFTFATFTNO = CLng(rsSelect("SIPFTFATFTNO"))
                .SIPFTIRSFTNO = CLng(rsSelect("SIPFTIRSFTNO"))
                .SIPFTKDVDAHIL = CLng(rsSelect("SIPFTKDVDAHIL"))
                .SIPFTKDVOTVBLOKAJ = CLng(rsSelect("SIPFTKDVOTVBLOKAJ"))
                .SIPFTKESINSIP = CLng(rsSelect("SIPFTKESINSIP"))
                .SIPFTKOD = CStr(rsSelect("SIPFTKOD"))
                .SIPFTMODUL = CLng(rsSelect("SIPFTMODUL"))
                .SIPFTNO = CLng(rsSelect("SIPFTNO"))
                .SIPFTONAY = CLng(rsSelect("SIPFTONAY"))
                .SIPFTOTVFLAG = CLng(rsSelect("SIPFTOTVFLAG"))
                .SIPFTREZERVAYIR = CLng(rsSelect("SIPFTREZERVAYIR"))
                .SIPFTTESLIMKARSILA = CLng(rsSelect("SIPFTTESLIMKARSILA"))

            End With
            With cSIPGENFISTIP
                ' These general-type fields are assigned without explicit conversion and rely on
                ' implicit conversion to the property types.
                .SIPGENFTACIKLAMA = rsSelect("SIPGENFTACIKLAMA")
                .SIPGENFTACKAPA = rsSelect("SIPGENFTACKAPA")
                .SIPGENFTKAYONC = rsSelect("SIPGENFTKAYONC")
                .SIPGENFTKOD = rsSelect("SIPGENFTKOD")
                .SIPGENFTNO = rsSelect("SIPGENFTNO")
                .SIPGENFTTIP = rsSelect("SIPGENFTTIP")
            End With
        End If
        rsSelect.Close()
        rsSelect.Dispose()
        cmd.Dispose()
        ' GCFLAG is taken from the general type after the reader is released. It is set even when
        ' no row was read, from the previous contents of cSIPGENFISTIP.
        GCFLAG = CInt(cSIPGENFISTIP.SIPGENFTTIP)   'giriş-çıkış flag
        Return True
HataYakala:
        ' The reader can still be Nothing if the failure happened before ExecuteReader, hence the
        ' check.
        If Not rsSelect Is Nothing Then rsSelect.Close() : rsSelect.Dispose()
        cmd.Dispose()
        ' After the message, execution reaches End Function, so the caller gets the False set at
        ' the start.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

#Region "Load CARFISTIPI"
    ''' <summary>
    ''' Does the same for the account voucher type. It fills cCARFISTIPI and cCARGENFISTIP from the
    ''' first matching row, returns True when the query runs and returns False after an error.
    ''' </summary>
    Private Function LoadCARFISTIPI(ByVal ModulNo As Long, ByVal FTNO As Long) As Boolean
        On Error GoTo HataYakala
        Dim rsSelect As SqlCeDataReader
        Dim cmd As New SqlCeCommand
        LoadCARFISTIPI = False

        With cmd
            .Connection = dbConnCE
            ' Joins the two tables through the WHERE clause, so a type without a matching general
            ' type yields no row.
            .CommandText = "SELECT  * FROM tbCARFISTIP,tbCARGENFISTIP WHERE " & _
                           " tbCARFISTIP.CARFTNO=tbCARGENFISTIP.CARGENFTNO AND " & _
                           "(tbCARFISTIP.CARFTMODUL = " & CStr(ModulNo) & ") AND " & _
                           "tbCARFISTIP.CARFTNO =" & CStr(FTNO)
            rsSelect = .ExecuteReader
        End With

        ' When no row is read, both account-type objects are left unchanged.
        If rsSelect.Read Then
            With cCARFISTIP
                .CARFTMODUL = CLng(rsSelect("CARFTMODUL"))
                .CARFTNO = CLng(rsSelect("CARFTNO"))
                .CARFTKOD = CStr(rsSelect("CARFTKOD"))
                .CARFTACIKLAMA = CStr(rsSelect("CARFTACIKLAMA"))
                .CARFTONAY = CLng(rsSelect("CARFTONAY"))
                .CARFTEVRAKNO = CLng(rsSelect("CARFTEVRAKNO"))
                .CARFTMUHFTNO = CLng(rsSelect("CARFTMUHFTNO"))
                .CARFTMUHGRUP = CStr(rsSelect("CARFTMUHGRUP"))
                .CARFTKARFTNO = CLng(rsSelect("CARFTKARFTNO"))

            End With
            With cCARGENFISTIP
                .CARGENFTNO = CLng(rsSelect("CARGENFTNO"))
                .CARGENFTKOD = CStr(rsSelect("CARGENFTKOD"))
                .CARGENFTACIKLAMA = CStr(rsSelect("CARGENFTACIKLAMA"))
                .CARGENFTKAYONC = CLng(rsSelect("CARGENFTKAYONC"))
                .CARGENFTOZELFIS = CLng(rsSelect("CARGENFTOZELFIS"))
                .CARGENFTKARSI = CLng(rsSelect("CARGENFTKARSI"))
                .CARGENFTMUH = CLng(rsSelect("CARGENFTMUH"))
            End With
        End If
        rsSelect.Close()
        rsSelect.Dispose()
        cmd.Dispose()
        Return True
HataYakala:
        ' The reader is checked for Nothing because the error may come before it is assigned.
        If Not rsSelect Is Nothing Then rsSelect.Close()
        cmd.Dispose()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

    ''' <summary>
    ''' Deletes the selected detail line by marking its Satir entry rather than removing it, then
    ''' redraws the grid.
    ''' </summary>
    Private Sub cmdKalemSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKalemSil.Click
        On Error GoTo HataYakala
        Dim nSatirID As Long
        Dim nNo As Integer
        ' Column 0 of dgDetay is the hidden nID column set up in Initialize_DataGrid. A
        ' non-numeric value there means no usable row is selected.
        If Not IsNumeric(dgDetay.Item(dgDetay.CurrentRowIndex, 0)) Then
            MsgBox("Lütfen bir satır seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        Else
            nSatirID = CLng(dgDetay.Item(dgDetay.CurrentRowIndex, 0))
        End If
        ' An nID above the upper bound of Satir has no entry, so the click is ignored without a
        ' message.
        If UBound(Satir) < nSatirID Then Exit Sub

        ' Column 1 is the SN column, which is shown to the user in the confirmation question.
        nNo = dgDetay.Item(dgDetay.CurrentRowIndex, 1)
        If MsgBox(nNo & " numaralı satırı silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Satır Sil?") <> MsgBoxResult.Yes Then Exit Sub

        ' Marks the entry as deleted. The entry stays in the array, so every later nID still
        ' indexes the same line.
        Satir(nSatirID).bDeleted = 1

        ' clBarkodlar is indexed one lower than Satir. For example, the line with nID 3 clears
        ' clBarkodlar(2).
        If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then clBarkodlar(nSatirID - 1) = "" 'Değişken birimli barkod için sıfırla

        ' Counts the deleted line and lowers the active-line count together, so the two stay
        ' consistent.
        nSilinenSatirSayisi += 1
        SatirCounter -= 1
        RefreshItemList(False)
        Exit Sub
HataYakala:
        MsgBox("HATA(cmdKalemSil_Click): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Closing without Result = Ok discards the voucher, so the user is asked first. Answering
    ''' anything but Yes cancels the close.
    ''' </summary>
    Private Sub frmFis_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        On Error GoTo HataYakala
        If Result <> MsgBoxResult.Ok Then
            If MsgBox("Fiş üzerinde yaptığınız tüm işlemler iptal edilecektir. Çıkmak istediğinizden emin misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Çıkış?") <> MsgBoxResult.Yes Then
                e.Cancel = True
            End If
        End If
        Exit Sub
HataYakala:
        MsgBox("HATA:(frmFis_Closing) " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Stretches the wait panel over the whole working area of the primary screen.
    ''' </summary>
    Private Sub frmFis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pnlWait.Top = 0
        pnlWait.Left = 0
        pnlWait.Width = Screen.PrimaryScreen.WorkingArea.Width
        pnlWait.Height = Screen.PrimaryScreen.WorkingArea.Height

    End Sub

#Region "DataGrid"
    ''' <summary>
    ''' Builds the DETAY table and the column styles of dgDetay. The layout comes from a built-in
    ''' default or from a saved design.
    ''' </summary>
    Private Sub Initialize_DataGrid()
        On Error GoTo HataYakala

        ' The trailing number on each line is the column index that dgDetay.Item uses, for example
        ' 0 for nID and 1 for SN in cmdKalemSil_Click.
        dt = New DataTable("DETAY")
        dt.Columns.Add(New DataColumn("nID", GetType(System.Int32)))        '0    
        dt.Columns.Add(New DataColumn("SN", GetType(System.Int32)))          '1   
        dt.Columns.Add(New DataColumn("STKKOD", GetType(System.String)))         '2   
        dt.Columns.Add(New DataColumn("STKCINSI", GetType(System.String)))         '3
        dt.Columns.Add(New DataColumn("MIKTAR", GetType(System.Decimal)))         '4
        dt.Columns.Add(New DataColumn("SIPMIKTAR", GetType(System.Decimal)))         '5
        dt.Columns.Add(New DataColumn("SIPKMIKTAR", GetType(System.Decimal)))         '6
        dt.Columns.Add(New DataColumn("STKBIRIM", GetType(System.String)))         '7
        dt.Columns.Add(New DataColumn("FIYAT", GetType(System.Decimal)))         '8
        dt.Columns.Add(New DataColumn("TUTAR", GetType(System.Decimal)))         '9
        dt.Columns.Add(New DataColumn("ACIKLAMA1", GetType(System.String)))         '10
        dt.Columns.Add(New DataColumn("TARIH", GetType(System.String)))         '11

        'Datagrid col params
        Dim cls As clsDataGridColumns
        Dim lsCls As New ArrayList

        Dim i As Integer

        cls = New clsDataGridColumns
        With cls
            .MappingName = "nID"
            .HeaderText = "nID"
            .Type = eType._INTEGER
            ' Width 0 hides nID while keeping it in the row, so the delete handler can still read
            ' it from column 0.
            .Width = 0
        End With
        lsCls.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "SN"
            .HeaderText = "SN"
            .Type = eType._INTEGER
            .Width = 20
        End With
        lsCls.Add(cls)

        ' The built-in layout is used only when no saved design exists for ListDesignFisDetay.
        If Not IsDataGridListExists(ListDesignFisDetay) Then
            'Zendaria FisDetay
            cls = New clsDataGridColumns
            With cls
                .MappingName = "STKKOD"
                .HeaderText = "Kod"
                .Type = eType._STRING
                .Width = 80
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "STKCINSI"
                .HeaderText = "Stok açıklama"
                .Type = eType._STRING
                .Width = 200
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "MIKTAR"
                .HeaderText = "Miktar"
                .Type = eType._DECIMAL_MIKTAR
                .Width = 40
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "SIPMIKTAR"
                .HeaderText = "Sip.Miktar"
                .Type = eType._DECIMAL_MIKTAR
                ' The order quantity columns are visible only when bSipSevk is set. Otherwise they
                ' keep their place with width 0.
                If bSipSevk Then
                    .Width = 40
                Else
                    .Width = 0
                End If
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "SIPKMIKTAR"
                .HeaderText = "Sip.K.Miktar"
                .Type = eType._DECIMAL_MIKTAR
                If bSipSevk Then
                    .Width = 40
                Else
                    .Width = 0
                End If
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "STKBIRIM"
                .HeaderText = "Birim"
                .Type = eType._STRING
                .Width = 40
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "FIYAT"
                .HeaderText = "Fiyat"
                .Type = eType._DECIMAL_PARA
                .Width = 50
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "TUTAR"
                .HeaderText = "Tutar"
                .Type = eType._DECIMAL_PARA
                .Width = 50
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "ACIKLAMA1"
                .HeaderText = "Satır Açıklama"
                .Type = eType._STRING
                .Width = 120
            End With
            lsCls.Add(cls)

            cls = New clsDataGridColumns
            With cls
                .MappingName = "TARIH"
                .HeaderText = "Tarih"
                .Type = eType._STRING
                .Width = 60
            End With
            lsCls.Add(cls)
        Else
            Dim tmpLs As ArrayList

            ' With a saved design, only entries whose Visible is 1 are kept. The order quantity
            ' columns are still forced to width 0 when bSipSevk is False.
            tmpLs = GetDataGridColumnLists(ListDesignFisDetay)
            For i = 0 To tmpLs.Count - 1
                cls = New clsDataGridColumns
                cls = CType(tmpLs(i), clsDataGridColumns)
                If cls.Visible = 1 Then
                    If bSipSevk = False And (cls.MappingName = "SIPMIKTAR" Or cls.MappingName = "SIPKMIKTAR") Then
                        cls.Width = 0
                    End If
                    lsCls.Add(cls)
                End If
            Next
        End If

        ' Clearing first means that a repeated call replaces the table style instead of adding a
        ' second one.
        dgDetay.TableStyles.Clear()
        dgDetay.TableStyles.Add(DataGridColumnsFormat1(dt.TableName, lsCls, dgDetay))
        dgDetay.RowHeadersVisible = False

        Exit Sub
HataYakala:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Sets up the stock-list grid. In this layout only the quantity column is editable and the
    ''' code, name and unit columns are read-only.
    ''' </summary>
    Private Sub Initialize_DataGridList()
        On Error GoTo HataYakala

        ' No columns are added to dtList here. Its table name STKKART is what the table style is
        ' mapped to.
        dtList = New DataTable("STKKART")
        'Datagrid col params
        Dim cls As clsDataGridColumns
        Dim lsCls As New ArrayList

        cls = New clsDataGridColumns
        With cls
            .MappingName = "MIKTAR"
            .HeaderText = "Miktar"
            .Type = eType._STRING
            ._ReadOnly = False
            .Width = 40
        End With
        lsCls.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "STKKOD"
            .HeaderText = "Stok Kodu"
            .Type = eType._STRING
            ._ReadOnly = True
            .Width = 80
        End With
        lsCls.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "STKCINSI"
            .HeaderText = "Stok İsim"
            .Type = eType._STRING
            ._ReadOnly = True
            .Width = 200
        End With
        lsCls.Add(cls)

        cls = New clsDataGridColumns
        With cls
            .MappingName = "STKBIRIM"
            .HeaderText = "Birim"
            .Type = eType._STRING
            ._ReadOnly = True
            .Width = 60
        End With
        lsCls.Add(cls)


        ' The style is added without clearing grList.TableStyles first.
        grList.TableStyles.Add(DataGridColumnsFormat(grList, dtList.TableName, lsCls))
        grList.RowHeadersVisible = False

        Exit Sub
HataYakala:
        MsgBox("HATA: Initialize_DataGridList" & Err.Number & " - " & Err.Description)
    End Sub
#End Region

    ''' <summary>
    ''' Brings order lines into the voucher in one of two modes, chosen by
    ''' glb_bCariBaglantiliTumSiparisDetaylariniGetir.
    ''' </summary>
    Private Sub btnSiparisSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSiparisSec.Click
        On Error GoTo HataYakala
        ' In this mode, every order linked to the selected account is loaded directly, without a
        ' selection dialog.
        If glb_bCariBaglantiliTumSiparisDetaylariniGetir = 1 Then
            ' An account is required. The account selection is opened once, and the click ends if
            ' still no account is chosen.
            If cCARKART.CARKOD = "" Then
                MsgBox("Cari Kart seçili değil! Lütfen Cari Kart seçiniz!", MsgBoxStyle.Information)
                CariSelect(True)
                If cCARKART.CARKOD = "" Then Exit Sub
            End If

            'ADRES SELECT
            If glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin = 1 Then
                ' When the sevk-address setting is on, a non-numeric address field means no
                ' address is chosen yet, so one must be picked before going on.
                If Not IsNumeric(txtADRITEMNO.Text) Then
                    If CariAdresSelect() = False Then
                        MsgBox("Cari adresi seçmelisiniz!", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
            End If

            Dim nADRITEMNO As Long = 0
            ' Becomes 0 when the address field holds no number, for example when it is blank.
            If IsNumeric(Trim(txtADRITEMNO.Text)) Then nADRITEMNO = CLng(Trim(txtADRITEMNO.Text))

            CariBaglantiliTumSiparisler(cCARKART.CARKOD, cSIPGENFISTIP.SIPGENFTTIP, cboDepo.Text, nADRITEMNO)

            ' Both selection buttons are disabled after orders are placed, so a second order or
            ' invoice cannot be added to this voucher.
            btnSiparisSec.Enabled = False
            btnFaturaSec.Enabled = False

        Else
            ' Otherwise a selection form is shown, filtered by the account, the store and the
            ' current order type.
            Dim frmSS As New frmSiparisSelect
            With frmSS
                .SIPGENFTTIP = cSIPGENFISTIP.SIPGENFTTIP
                .FTNO = FTNO
                .FormSelect(cCARKART.CARKOD, cboDepo.Text)
                ' The chosen order, its lines and its totals are placed only when the form ends
                ' with Ok. On any other result the voucher is left unchanged.
                If .Result = MsgBoxResult.Ok Then
                    SiparisYerlestir(.cSIPFIS, .clSIPHAR, .clSIPFISTOPLAM)

                    btnSiparisSec.Enabled = False
                    btnFaturaSec.Enabled = False
                End If
                ' The selection form is disposed whatever the result, after its data has been
                ' copied out.
                .Dispose()
            End With
        End If
        Exit Sub
HataYakala:
        MsgBox("HATA(btnSiparisSec_Click): " & Err.Number & " " & Err.Description)

    End Sub

End Class
