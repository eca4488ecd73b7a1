' Prints parcel labels for the current slip and handles several other slip-form actions: cash-box
' selection, expense rate, document selection, VAT rate and special codes. For a label,
' KoliEtiketPrint picks the slip rows whose flagged description holds a "(n:" token.
' GetRptKoliEtiketQuery then rebuilds a scratch table in the local SQL CE database, writing one
' row per picked slip row, and returns a SELECT over it. That SELECT's reader is handed to the
' preview form. The menu handlers drive this using glb_nKoliNo as the parcel counter, so the label
' SQL is only valid right after the table has been refilled.
#Region "Imports"
Imports System.Data.SqlServerCe
#End Region

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each step that can fail jumps to L0, which releases whichever of reader, preview form and
    ''' command already exist, then shows the error. The error is not passed on, so callers carry on
    ''' after a failed print.
    ''' </summary>
    Private Sub KoliEtiketPrint(ByVal nKoliNo As Integer)
        On Error GoTo L0

        Dim clKoliEtiketPrint As New ArrayList

        Dim sKoliStr As String
        Dim cmdKoliEtiketPrint As SqlCeCommand
        Dim frmPrint As frmPrintPreview
        Dim i As Integer

        Dim drKoliEtiketPrint As SqlCeDataReader

        ' The opening parenthesis keeps parcel 2 from matching text written for parcel 12: "(2:"
        ' is not a substring of "(12:4)".
        sKoliStr = "(" & CStr(nKoliNo) & ":"
        ' Satir is read from index 1, so slot 0 is never considered.
        For i = 1 To UBound(Satir)
            ' Only the first description field whose global setting is "KOLI_ETIKET" is searched,
            ' checked in the order 1, 2, 3. If none is flagged, no rows are collected.
            If modDefinitions.glb_sFisSatirAciklama1 = "KOLI_ETIKET" Then
                If InStr(Satir(i).ACIKLAMA1, sKoliStr) Then
                    clKoliEtiketPrint.Add(Satir(i))
                End If
            ElseIf modDefinitions.glb_sFisSatirAciklama2 = "KOLI_ETIKET" Then
                If InStr(Satir(i).ACIKLAMA2, sKoliStr) Then
                    clKoliEtiketPrint.Add(Satir(i))
                End If
            ElseIf modDefinitions.glb_sFisSatirAciklama3 = "KOLI_ETIKET" Then
                If InStr(Satir(i).ACIKLAMA3, sKoliStr) Then
                    clKoliEtiketPrint.Add(Satir(i))
                End If
            End If
        Next i

        ' When the prompt setting is 1, the user picks a label template. Anything but OK keeps the
        ' template name already stored in glb_sPrnKoliEtiket.
        If glb_bPrnKoliEtiketSorulsun = 1 Then
            With New frmPrintDesigners
                .FormShow(typYazdirmaSablonu.KoliEtiket)
                If .Result = MsgBoxResult.Ok Then
                    glb_sPrnKoliEtiket = .ReportName
                End If
                .Dispose()
            End With
        End If

        cmdKoliEtiketPrint = New SqlCeCommand
        cmdKoliEtiketPrint.Connection = dbConnCE
        cmdKoliEtiketPrint.CommandText = GetRptKoliEtiketQuery(clKoliEtiketPrint, cCARKART, txtEVRAKNO1.Text, txtEVRAKNO2.Text, txtEVRAKNO3.Text, txtACIKLAMA1.Text, txtACIKLAMA2.Text, txtACIKLAMA3.Text, txtADRITEMNO.Text, nKoliNo)
        ' An empty query text ends the print without opening a reader or the preview.
        If cmdKoliEtiketPrint.CommandText = "" Then cmdKoliEtiketPrint.Dispose() : Exit Sub

        drKoliEtiketPrint = cmdKoliEtiketPrint.ExecuteReader
        frmPrint = New frmPrintPreview
        With frmPrint
            ' The template file is looked up under the program folder. The reader is still open
            ' while the preview form consumes it, and it is closed only afterwards.
            .FormEtiketPrint(sProgramPath & modDefinitions.glb_sPrnKoliEtiket, drKoliEtiketPrint, True)
            .Dispose()
        End With
        drKoliEtiketPrint.Close()
        drKoliEtiketPrint.Dispose()
        cmdKoliEtiketPrint.Dispose()
        Exit Sub
L0:
        If Not drKoliEtiketPrint Is Nothing Then drKoliEtiketPrint.Close()
        If Not frmPrint Is Nothing Then frmPrint.Dispose()
        If Not cmdKoliEtiketPrint Is Nothing Then cmdKoliEtiketPrint.Dispose()
        MsgBox("(KoliEtiketPrint) " & "Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Returns the label query text, and fills the scratch table as a side effect. It must run
    ''' against the same connection that later executes the returned SELECT. On an error it shows a
    ''' message and returns the String default instead of the query.
    ''' </summary>
    Function GetRptKoliEtiketQuery(ByVal clFisSatir As ArrayList, ByVal cCARKART As clsCARKART, ByVal FISEVRAKNO1 As String, ByVal FISEVRAKNO2 As String, ByVal FISEVRAKNO3 As String, ByVal FISACIKLAMA1 As String, ByVal FISACIKLAMA2 As String, ByVal FISACIKLAMA3 As String, ByVal sADRITEMNO As String, ByVal nKoliNo As Integer) As String
        On Error GoTo L0

        Dim sTmpTableName As String = "tmpKoliEtiketPrint"
        Dim bIsTableExists As Boolean = False
        Dim oCmd As New SqlCeCommand
        Dim cmdKoliEtiketPrint, cmdCreateTable As SqlCeCommand
        Dim i As Integer
        Dim nADRITEMNO As Integer
        Dim sADRADRES1, sADRADRES2, sADRADRES3 As String
        Dim nIslenenTokenSayisi As Integer
        Dim nKoliSayisi As Integer
        Dim nEtiketKoliNo As Integer
        Dim nToplamMiktar As Double
        Dim sSTKKOD, sSTKCINS As String
        Dim sSTOZKOD1, sSTOZKOD2, sSTOZKOD3, sSTOZKOD4, sSTOZKOD5 As String
        Dim sKoliStr As String
        Dim sPOSTAKOD, sULKE, sIL, sILCE As String
        Dim sSATPLSKOD As String
        Dim cFisSatir As clsFisSatir
        'Kontrol Ediliyor Varmi?
        cmdKoliEtiketPrint = New SqlCeCommand
        cmdKoliEtiketPrint.Connection = dbConnCE
        ' The table name is a fixed constant, so it is concatenated into the catalog query
        ' directly.
        cmdKoliEtiketPrint.CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & sTmpTableName & "'"
        If modUtility.IfDBNull(cmdKoliEtiketPrint.ExecuteScalar, 0) > 0 Then bIsTableExists = True
        cmdKoliEtiketPrint.Dispose()

        ' Var ise siliniyor eski içeriyle
        If bIsTableExists = True Then
            cmdKoliEtiketPrint = New SqlCeCommand
            cmdKoliEtiketPrint.Connection = dbConnCE
            cmdKoliEtiketPrint.CommandText = "DROP TABLE " & sTmpTableName & ""
            cmdKoliEtiketPrint.ExecuteNonQuery()
            cmdKoliEtiketPrint.Dispose()
        End If

        'Tablo Oluşturuluyor
        cmdCreateTable = New SqlCeCommand
        cmdCreateTable.Connection = dbConnCE
        cmdCreateTable.CommandText = "CREATE TABLE " & sTmpTableName & " " & _
                "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                "KOLINO INT DEFAULT 0," & _
                "KOLISAYISI INT DEFAULT 0," & _
                "MIKTAR FLOAT DEFAULT 0," & _
                "STKKOD nVARCHAR(40) DEFAULT ''," & _
                "STKCINS nVARCHAR(80) DEFAULT ''," & _
                "STKOZKOD1 nVARCHAR(10) DEFAULT ''," & _
                "STKOZKOD2 nVARCHAR(10) DEFAULT ''," & _
                "STKOZKOD3 nVARCHAR(10) DEFAULT ''," & _
                "STKOZKOD4 nVARCHAR(10) DEFAULT ''," & _
                "STKOZKOD5 nVARCHAR(10) DEFAULT '', " & _
                "CARKOD nVARCHAR(40) DEFAULT '', " & _
                "CARUNVAN nVARCHAR(80) DEFAULT '', " & _
                "ADRES1 nVARCHAR(80) DEFAULT '', " & _
                "ADRES2 nVARCHAR(80) DEFAULT '', " & _
                "ADRES3 nVARCHAR(80) DEFAULT ''," & _
                "POSTAKOD nVARCHAR(40) DEFAULT ''," & _
                "ULKE nVARCHAR(40) DEFAULT ''," & _
                "IL  nVARCHAR(40) DEFAULT ''," & _
                "ILCE  nVARCHAR(40) DEFAULT ''," & _
                "FISACIKLAMA1 nVARCHAR(80) DEFAULT ''," & _
                "FISACIKLAMA2 nVARCHAR(80) DEFAULT ''," & _
                "FISACIKLAMA3 nVARCHAR(80) DEFAULT ''," & _
                "SATPLSKOD nVARCHAR(40) DEFAULT ''," & _
                "FISEVRAKNO1 nVARCHAR(15) DEFAULT ''," & _
                "FISEVRAKNO2 nVARCHAR(15) DEFAULT ''," & _
                "FISEVRAKNO3 nVARCHAR(15) DEFAULT '')"
        cmdCreateTable.ExecuteNonQuery()
        cmdCreateTable.Dispose()
        oCmd.Dispose()


        ' KOLISAYISI takes the form's current counter value, not a count of the collected rows.
        nKoliSayisi = glb_nKoliNo
        sSATPLSKOD = cSATPLSKART.SATPLSKOD
        Dim sKARKOD As String = cCARKART.CARKOD
        Dim sKARUNVAN As String = cCARKART.CARUNVAN


        'Adres Getir"

        If IsNumeric(sADRITEMNO) Then
            nADRITEMNO = CInt(Trim(sADRITEMNO))
        Else
            nADRITEMNO = 1
        End If
        cADRESLER = New clsADRESLER(True)
        With cADRESLER
            .ADRKOD1 = cCARKART.CARKOD
            .ADRITEMNO = nADRITEMNO

            ' The address is read from the online or the local store depending on bOnlineCariKart.
            If bOnlineCariKart = 1 Then
                .Select_Online()
            Else
                .Select_Local()
            End If
            ' Writes the address item number back onto the invoice header object, which changes
            ' form state beyond building the label.
            cFATFIS.FATFISADRESNO = .ADRITEMNO
            sADRADRES1 = .ADRADRES1
            sADRADRES2 = .ADRADRES2
            sADRADRES3 = .ADRADRES3
            sPOSTAKOD = .ADRPOSTAKOD
            sULKE = .ADRULKE
            sIL = .ADRIL
            sILCE = .ADRILCE
        End With
        sKoliStr = "(" & CStr(nKoliNo) & ":"

        ' Each collected row gives exactly one inserted row. The identity column MID follows this
        ' loop order, which the returned ORDER BY MID keeps.
        For i = 0 To clFisSatir.Count - 1
            cFisSatir = New clsFisSatir

            ' The row object created just above is replaced by the list element, so only the
            ' element's values are used.
            cFisSatir = clFisSatir(i)

            nToplamMiktar = 0
            Dim arr As New ArrayList

            ' Uses the same description-field priority as KoliEtiketPrint, so the text searched
            ' here is the text that selected the row.
            If modDefinitions.glb_sFisSatirAciklama1 = "KOLI_ETIKET" Then
                arr.AddRange(cFisSatir.ACIKLAMA1.Split(","))
            ElseIf modDefinitions.glb_sFisSatirAciklama2 = "KOLI_ETIKET" Then
                arr.AddRange(cFisSatir.ACIKLAMA2.Split(","))
            ElseIf modDefinitions.glb_sFisSatirAciklama3 = "KOLI_ETIKET" Then
                arr.AddRange(cFisSatir.ACIKLAMA3.Split(","))
            End If

            ' The quantity for this parcel is the sum of every matching comma-separated token. For
            ' "(1:5),(2:3),(2:4)" and parcel 2, the tokens "(2:3)" and "(2:4)" give 3 and 4, so
            ' MIKTAR is 7. A token is reduced by removing "(2:" and ")" before it is converted to
            ' a number.
            For nIslenenTokenSayisi = 0 To arr.Count - 1
                If InStr(CStr(arr(nIslenenTokenSayisi)), sKoliStr) Then
                    nToplamMiktar = nToplamMiktar + modUtility.IfDBNull(Replace(Replace(CStr(arr(nIslenenTokenSayisi)), sKoliStr, ""), ")", ""), 0)
                End If
            Next

            sSTKKOD = cFisSatir.STKKOD
            sSTKCINS = cFisSatir.STKCINSI
            nEtiketKoliNo = nKoliNo
            cmdKoliEtiketPrint = New SqlCeCommand
            cmdKoliEtiketPrint.Connection = dbConnCE
            ' KOLINO receives nEtiketKoliNo, which holds the requested parcel number, and KOLISAYISI
            ' receives nKoliSayisi, which holds glb_nKoliNo. Single quotes in every text value are
            ' replaced with spaces so no value can end its SQL literal early.
            cmdKoliEtiketPrint.CommandText = "INSERT INTO " & sTmpTableName & " (MIKTAR,KOLINO,KOLISAYISI,STKKOD,STKCINS,STKOZKOD1,STKOZKOD2,STKOZKOD3,STKOZKOD4, STKOZKOD5, CARKOD,CARUNVAN, ADRES1, ADRES2, ADRES3, POSTAKOD, ULKE, IL,ILCE,FISACIKLAMA1,FISACIKLAMA2,FISACIKLAMA3,SATPLSKOD,FISEVRAKNO1,FISEVRAKNO2,FISEVRAKNO3) " & _
                "VALUES (" & CommaToPoint(nToplamMiktar) & "," & nEtiketKoliNo & "," & nKoliSayisi & ",'" & Replace(sSTKKOD, "'", " ") & "','" & Replace(sSTKCINS, "'", " ") & "','" & Replace(sSTOZKOD1, "'", " ") & "','" & Replace(sSTOZKOD2, "'", " ") & "','" & Replace(sSTOZKOD3, "'", " ") & "','" & Replace(sSTOZKOD4, "'", " ") & "', '" & Replace(sSTOZKOD5, "'", " ") & "', '" & Replace(sKARKOD, "'", " ") & "','" & Replace(sKARUNVAN, "'", " ") & "', '" & Replace(sADRADRES1, "'", " ") & "', '" & Replace(sADRADRES2, "'", " ") & "', '" & Replace(sADRADRES3, "'", " ") & "', '" & Replace(sPOSTAKOD, "'", " ") & "', '" & Replace(sULKE, "'", " ") & "', '" & Replace(sIL, "'", " ") & "','" & Replace(sILCE, "'", " ") & "','" & Replace(FISACIKLAMA1, "'", " ") & "','" & Replace(FISACIKLAMA2, "'", " ") & "','" & Replace(FISACIKLAMA3, "'", " ") & "','" & Replace(sSATPLSKOD, "'", " ") & "','" & Replace(FISEVRAKNO1, "'", " ") & "','" & Replace(FISEVRAKNO2, "'", " ") & "','" & Replace(FISEVRAKNO3, "'", " ") & "')"
            cmdKoliEtiketPrint.ExecuteNonQuery()
            cmdKoliEtiketPrint.Dispose()
        Next i

        ' Reached only when every statement above succeeded; the Return keeps execution out of the
        ' error block below.
        Return "SELECT * FROM " & sTmpTableName & " ORDER BY MID"

L0:
        MsgBox("(GetRptKoliEtiketQuery) " & "Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' The dialog is prefilled with the current parcel counter, and Cancel ends the handler with
    ''' nothing printed and the counter unchanged.
    ''' </summary>
    Private Sub mnuEtiketYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEtiketYazdir.Click
        On Error GoTo L0

        Dim nKoliNo As Integer
        With New frmInputPanel
            .Value = glb_nKoliNo
            .FormInput()
            If .Result = MsgBoxResult.Cancel Then .Dispose() : Exit Sub
            nKoliNo = CInt(.Value)
            .Dispose()
        End With
        ' KoliEtiketPrint reports its own errors and does not pass them on, so the counter is
        ' advanced even when printing failed.
        KoliEtiketPrint(nKoliNo)

        ' Koli Nosunu Arttıralım...
        KoliNoArttir()

        Exit Sub
L0:
        MsgBox("(mnuEtiketYazdir_Click) " & "Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub mnuKoliNoArttir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKoliNoArttir.Click
        KoliNoArttir()
    End Sub
    Private Sub mnuDetay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDetay.Click
        Detay()
    End Sub

    ''' <summary>
    ''' Prints parcels 1 through the current counter, one preview each. Each call rebuilds the
    ''' scratch table, and each asks for a template again when the prompt setting is on. A counter
    ''' below 1 prints nothing.
    ''' </summary>
    Private Sub mnuTopluEtiketYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTopluEtiketYazdir.Click
        Dim i As Integer
        For i = 1 To glb_nKoliNo
            KoliEtiketPrint(i)
        Next i
    End Sub

    ''' <summary>
    ''' Sets the parcel counter directly and shows the new value in the label; Cancel leaves both
    ''' unchanged.
    ''' </summary>
    Private Sub mnuKoliNoVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKoliNoVer.Click
        With New frmInputPanel
            .Value = glb_nKoliNo
            .FormInput()
            If .Result = MsgBoxResult.Cancel Then .Dispose() : Exit Sub
            glb_nKoliNo = CInt(.Value)
            .Dispose()
        End With
        lblKoliNo.Text = glb_nKoliNo
    End Sub

    ''' <summary>
    ''' A non-numeric rate opens the dialog at 0. Confirming writes the value back into the text
    ''' box, which raises txtMasrafOran1_TextChanged.
    ''' </summary>
    Private Sub btnMasrafOran1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasrafOran1.Click
        With New frmInputPanel
            .Text = "MASRAF 1 %"
            If IsNumeric(txtMasrafOran1.Text) Then
                .Value = CDbl(txtMasrafOran1.Text)
            Else
                .Value = 0
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtMasrafOran1.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub txtMasrafOran1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMasrafOran1.TextChanged
        On Error GoTo L0

        ' bNoAction blocks re-entry while the amount box and totals are rewritten from here. It is
        ' cleared on both the normal and the error path so later edits are not ignored.
        If bNoAction Then Exit Sub
        bNoAction = True

        If IsNumeric(txtMasrafOran1.Text) Then
            ' The amount is a percentage of the subtotal, for example a subtotal of 200 at 5 gives
            ' 200 * 0.05 = 10. Non-numeric text leaves the amount as it was, though totals are
            ' still recalculated.
            txtMasrafTutar1.Text = mG_AraToplam * (CDbl(txtMasrafOran1.Text) / 100)
        End If

        CalcToplamlar()

        bNoAction = False

        Exit Sub
L0:
        bNoAction = False
        MsgBox("(txtMasrafOran1_TextChanged) " & "Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' After a document is loaded, both selection buttons are disabled so a second document cannot
    ''' be placed onto the same slip, and bFaturaKontrol records that the slip came from a chosen
    ''' document.
    ''' </summary>
    Private Sub btnFaturaSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFaturaSec.Click
        On Error GoTo L0

        With New frmFaturaSelect
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                SiparisYerlestir(.cSIPFIS, .clSIPHAR, .clSIPFISTOPLAM)
                btnFaturaSec.Enabled = False
                btnSiparisSec.Enabled = False
                bFaturaKontrol = True
            End If
            .Dispose()
        End With

        Exit Sub
L0:
        MsgBox("HATA(btnFaturaSec_Click): " & Err.Number & " " & Err.Description)
    End Sub

    Private Sub mnuTumSatirlariListele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTumSatirlariListele.Click
        RefreshItemList(True)
    End Sub

    Private Sub txtKDVORAN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKDVORAN.TextChanged
        ' The rate is applied only when the global setting is 1 and the text is numeric.
        If modDefinitions.glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = 1 And IsNumeric(txtKDVORAN.Text) Then
            Dim i As Integer

            If IsNothing(Satir) Then Exit Sub
            For i = 1 To UBound(Satir)
                ' CInt rounds a fractional rate to a whole number. The tax is then recomputed from
                ' the row's base, for example a base of 150 at 18 gives 27.
                Satir(i).KDVYUZ = CInt(txtKDVORAN.Text)
                Satir(i).KDVTUTAR = Satir(i).KDVMATRAH * (Satir(i).KDVYUZ / 100)
            Next i
            'Set Fis Detail;
            RefreshItemList(False)
        End If
    End Sub

#Region " ComboBox Selected Index Changed "

    ''' <summary>
    ''' Copies the chosen combo entry's id, code and description into the slip's first special-code
    ''' object. The two handlers below do the same for codes 2 and 3.
    ''' </summary>
    Private Sub cboFISOZELKOD1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFISOZELKOD1.SelectedIndexChanged
        With CType(cboFISOZELKOD1.SelectedItem, clsCombo)
            cFISOZELKOD1.OZKODITEMNO = .nID
            cFISOZELKOD1.OZKODKODU = .sKod
            cFISOZELKOD1.OZKODACIKLAMA = .sAciklama
        End With
    End Sub

    Private Sub cboFISOZELKOD2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFISOZELKOD2.SelectedIndexChanged
        With CType(cboFISOZELKOD2.SelectedItem, clsCombo)
            cFISOZELKOD2.OZKODITEMNO = .nID
            cFISOZELKOD2.OZKODKODU = .sKod
            cFISOZELKOD2.OZKODACIKLAMA = .sAciklama
        End With
    End Sub

    Private Sub cboFISOZELKOD3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFISOZELKOD3.SelectedIndexChanged
        With CType(cboFISOZELKOD3.SelectedItem, clsCombo)
            cFISOZELKOD3.OZKODITEMNO = .nID
            cFISOZELKOD3.OZKODKODU = .sKod
            cFISOZELKOD3.OZKODACIKLAMA = .sAciklama
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Resets the cash-box card before the dialog opens, so anything but OK leaves the text boxes
    ''' showing a fresh, unselected card. Returns True on success and False after an error.
    ''' </summary>
    Private Function KasaSelect() As Boolean
        Dim bRetVal As Boolean
        On Error GoTo L0

        cKASAKART = New clsKASAKART(True)

        With New frmKasaSelect
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cKASAKART = .cKASAKART
            End If
            .Dispose()
        End With

        txtKASKOD.Text = cKASAKART.KASKOD
        txtKASADI.Text = cKASAKART.KASADI

        Return True
L0:
        MsgBox("HATA(KasaSelect): " & Err.Number & " " & Err.Description)
        Return bRetVal
    End Function

    Private Sub btnKasaSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKasaSelect.Click
        KasaSelect()
    End Sub

    ''' <summary>
    ''' Fills the cash slip type and the general cash slip type objects for one type number,
    ''' returning True when both reads finish and False after an error. When a query finds no row,
    ''' the matching object keeps whatever values it held before.
    ''' </summary>
    Private Function LoadKASFISTIPI(ByVal FTNO As Int64) As Boolean
        On Error GoTo L0

        Dim bRetVal As Boolean
        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader

        'Kasa Fiş Tip Bilgilerini Dolduruyoruz...
        With cmd
            .Connection = dbConnCE
            ' The type table is filtered to module 38 as well as to the given number, while the
            ' general type query below filters by number only.
            .CommandText = "SELECT * FROM " & _
                "        tbKASFISTIP WHERE " & _
                "     tbKASFISTIP.KASFTMODUL = 38 AND " & _
                "tbKASFISTIP.KASFTNO =" & CStr(FTNO)
            dr = .ExecuteReader
        End With

        If dr.Read = True Then
            With cKASFISTIP
                .KASFTACIKLAMA = dr!KASFTACIKLAMA
                .KASFTCARFTNO = dr!KASFTCARFTNO
                .KASFTDIZDOS = dr!KASFTDIZDOS
                .KASFTEVRAKNO = dr!KASFTEVRAKNO
                .KASFTKARFTNO = dr!KASFTKARFTNO
                .KASFTKOD = dr!KASFTKOD
                .KASFTMODUL = dr!KASFTMODUL
                .KASFTMUHFTNO = dr!KASFTMUHFTNO
                .KASFTMUHGRUP = dr!KASFTMUHGRUP
                .KASFTNO = dr!KASFTNO
                .KASFTONAY = dr!KASFTONAY
            End With
        End If
        'Kapatıyoruz, Tekrar Açıyoruz...
        dr.Close()
        dr.Dispose()

        'Kasa Genel Fiş Tip Bilgilerini Dolduruyoruz...
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM " & _
            "        tbKASGENFISTIP WHERE " & _
                      "     tbKASGENFISTIP.KASGENFTNO =" & CStr(FTNO)
            dr = .ExecuteReader
        End With

        If dr.Read = True Then
            With cKASGENFISTIP
                .KASGENFTACIKLAMA = dr!KASGENFTACIKLAMA
                .KASGENFTCAR = dr!KASGENFTCAR
                .KASGENFTKARSI = dr!KASGENFTKARSI
                .KASGENFTKAYONC = dr!KASGENFTKAYONC
                .KASGENFTKOD = dr!KASGENFTKOD
                .KASGENFTMAKBUZ = dr!KASGENFTMAKBUZ
                .KASGENFTMUH = dr!KASGENFTMUH
                .KASGENFTNO = dr!KASGENFTNO
                .KASGENFTOZELFIS = dr!KASGENFTOZELFIS
                .KASGENFTTIP = dr!KASGENFTTIP
            End With
        End If

        dr.Close()
        dr.Dispose()

        cmd.Dispose()

        Return True
L0:
        If Not dr Is Nothing Then dr.Close()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bRetVal
    End Function

End Class
