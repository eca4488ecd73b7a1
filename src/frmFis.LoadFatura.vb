' Fills the form from a stored document whose header is loaded into cFATFIS by reference number.
' The header, the customer card (read locally or online), an optional cash slip, the dates, the
' addresses, the special codes and the descriptions are copied into the controls. Rows of tbFATHAR
' are then read in sequence order, each row is turned into a clsFisSatir, stock-card figures are
' added to it, and it is handed to InsertItemList. Rates are read from tbFATFISTOPLAM, and
' RefreshItemList redraws the list. The function returns True only when every lookup succeeds; a
' failed lookup returns False early, and a runtime error goes to the hata handler.
#Region "Imports"
Imports System.Data.SqlServerCe
Imports PrilaLio.modDefinitions
#End Region

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form


#Region "Variables"

#End Region


    Private Function LoadFatura(ByVal REFNO As Long) As Boolean

        On Error GoTo hata

        Dim FATHAR1 As clsFisSatir
        Dim KASFIS1 As clsKASAFIS
        Dim sqlCmd As SqlCeCommand
        Dim STKKART1 As clsSTKKART

        'combolar doldurulur
        cboFISOZELKOD1 = LoadComboOZELKOD(cboFISOZELKOD1, 3, 1)
        cboFISOZELKOD2 = LoadComboOZELKOD(cboFISOZELKOD2, 3, 2)
        cboFISOZELKOD3 = LoadComboOZELKOD(cboFISOZELKOD3, 3, 3)

        ' Select_Local reads the header using the reference number set here. On failure the
        ' function returns at once; no command exists yet, so there is nothing to dispose.
        cFATFIS.FATFISREFNO = REFNO
        If cFATFIS.Select_Local = False Then
            Return False
        Else
            ' A bTransfer value of 1 disables the save button and tells the user, but the rest of
            ' the document still loads and is shown.
            If cFATFIS.bTransfer = 1 Then
                btnKaydet.Enabled = False
                MsgBox("Fiş sisteme gönderilmiş! Fişin üzerinde değişiklik yapamazsınız!", MsgBoxStyle.Information)
            End If
        End If
        ' Every early return from here on disposes sqlCmd, because it is created before the first
        ' lookup that can fail.
        sqlCmd = New SqlCeCommand
        FATHAR1 = New clsFisSatir
        STKKART1 = New clsSTKKART(True)
        cCARKART.CARKOD = cFATFIS.FATFISCARKOD
        ' A bOnlineCariKart value of 0 selects the local customer lookup; any other value selects
        ' the online one. Either failure aborts the load.
        If bOnlineCariKart = 0 Then
            If cCARKART.Select_Local = False Then
                sqlCmd.Dispose()
                Return False
            End If
        Else
            If cCARKART.Select_Online = False Then
                sqlCmd.Dispose()
                Return False
            End If
        End If
        txtCARKOD.Text = cCARKART.CARKOD
        txtCARUNVAN.Text = cCARKART.CARUNVAN
        txtCARDOVKOD1.Text = cCARKART.CARDOVKOD1

        KASFIS1 = New clsKASAFIS(False)
        KASFIS1.KASFISREFNO = cFATFIS.FATFISKASREFNO
        ' The cash slip is loaded only when the header holds a reference number above 0. Otherwise
        ' the cash fields and chkKasaKapali keep their current values.
        If KASFIS1.KASFISREFNO > 0 Then
            If KASFIS1.Select_Local = False Then
                sqlCmd.Dispose()
                Return False
            End If
            cKASAKART.KASKOD = KASFIS1.KASFISKASKOD
            cKASAKART.KASADI = KASFIS1.KASFISKASADI

            txtKASKOD.Text = cKASAKART.KASKOD
            txtKASADI.Text = cKASAKART.KASADI
            chkKasaKapali.Checked = True
        End If

        ' Rebuilding each date with DateSerial keeps only the year, month and day, so any time
        ' part in the stored value is dropped.
        dtTarih.Value = DateSerial(cFATFIS.FATFISTAR.Year, cFATFIS.FATFISTAR.Month, cFATFIS.FATFISTAR.Day)

        dtVadeTarihi.Value = DateSerial(cFATFIS.FATFISVADETAR.Year, cFATFIS.FATFISVADETAR.Month, cFATFIS.FATFISVADETAR.Day)

        cboDepo.Text = cFATFIS.FATFISANADEPO
        cboKarsiDepo.Text = ""

        txtEVRAKNO1.Text = cFATFIS.FATFISEVRAKNO1
        txtEVRAKNO2.Text = cFATFIS.FATFISEVRAKNO2
        txtEVRAKNO3.Text = cFATFIS.FATFISEVRAKNO3

        txtADRITEMNO.Text = CType(cFATFIS.FATFISADRESNO, String)
        txtADRADRES1.Text = cFATFIS.FATFISADRES1
        txtADRADRES2.Text = cFATFIS.FATFISADRES2
        txtADRADRES3.Text = cFATFIS.FATFISADRES3
        txtADRULKE.Text = cFATFIS.FATFISULKE
        txtADRIL.Text = cFATFIS.FATFISIL
        txtADRILCE.Text = cFATFIS.FATFISILCE

        ' SetComboOZELKOD runs after the LoadComboOZELKOD calls above, so each combo already holds
        ' its items when its value is set.
        cboFISOZELKOD1.Text = SetComboOZELKOD(cboFISOZELKOD1, 3, 1, cFATFIS.FATFISOZKOD1)
        cboFISOZELKOD2.Text = SetComboOZELKOD(cboFISOZELKOD2, 3, 2, cFATFIS.FATFISOZKOD2)
        cboFISOZELKOD3.Text = SetComboOZELKOD(cboFISOZELKOD3, 3, 3, cFATFIS.FATFISOZKOD3)

        ' Only the value 1 ticks chkKDVDahil; 0 or any other value leaves it unticked.
        If cFATFIS.FATFISKDVDAHILFLAG = 1 Then
            chkKDVDahil.Checked = True
        Else
            chkKDVDahil.Checked = False
        End If
        txtACIKLAMA1.Text = cFATFIS.FATFISACIKLAMA1
        txtACIKLAMA2.Text = cFATFIS.FATFISACIKLAMA2
        txtACIKLAMA3.Text = cFATFIS.FATFISACIKLAMA3

        'KOLI NO gösterilecekse aşağıdaki blok ile değerini alıyoruz.
        If glb_sFisGenelAciklama1 = "KOLI_SAYISI" Then
            ' Any of the three descriptions can be flagged as the KOLI_SAYISI field. If more than
            ' one is flagged, the last matching block wins. A non-numeric text leaves glb_nKoliNo
            ' and the label unchanged. For example, if description 2 is flagged and holds "12",
            ' both glb_nKoliNo and lblKoliNo become 12.
            If IsNumeric(cFATFIS.FATFISACIKLAMA1) Then
                glb_nKoliNo = CType(cFATFIS.FATFISACIKLAMA1, Integer)
                lblKoliNo.Text = CType(glb_nKoliNo, String)
            End If
        End If
        If glb_sFisGenelAciklama2 = "KOLI_SAYISI" Then
            If IsNumeric(cFATFIS.FATFISACIKLAMA2) Then
                glb_nKoliNo = CType(cFATFIS.FATFISACIKLAMA2, Integer)
                lblKoliNo.Text = CType(glb_nKoliNo, String)
            End If
        End If
        If glb_sFisGenelAciklama3 = "KOLI_SAYISI" Then
            If IsNumeric(cFATFIS.FATFISACIKLAMA3) Then
                glb_nKoliNo = CType(cFATFIS.FATFISACIKLAMA3, Integer)
                lblKoliNo.Text = CType(glb_nKoliNo, String)
            End If
        End If

        txtKDVORAN.Text = CType(cFATFIS.FATFISKDVORANI, String)

        ' ModulNo must be set before LoadFATFISTIPI, which receives it together with the type
        ' taken from the header.
        ModulNo = ModuleNumber.Faturalar


        FTNO = cFATFIS.FATFISTIPI
        If LoadFATFISTIPI(ModulNo, FTNO) = False Then sqlCmd.Dispose() : Return False

#Region " FATFIS SATIRLARINI ARRAY ED "

        sqlCmd.Connection = dbConnCE
        ' The query is parameterised on REFNO and ordered by FATHARSIRANO, so rows reach
        ' InsertItemList in their stored sequence.
        sqlCmd.CommandText = "SELECT * FROM tbFATHAR WHERE FATHARREFNO=@REFNO ORDER BY FATHARSIRANO"
        sqlCmd.Parameters.AddWithValue("@REFNO", REFNO)
        Dim dr As SqlCeDataReader = sqlCmd.ExecuteReader
        While dr.Read
            FATHAR1 = New clsFisSatir
            With FATHAR1
                .INDIRIMTUTAR1 = CType(IfDBNull(dr("FATHARISKGTUT1"), 0), Double)
                .INDIRIMYUZ1 = CType(IfDBNull(dr("FATHARISKYUZ1"), 0), Double)
                .INDIRIMTUTAR2 = CType(IfDBNull(dr("FATHARISKGTUT2"), 0), Double)
                .INDIRIMYUZ2 = CType(IfDBNull(dr("FATHARISKYUZ2"), 0), Double)
                .INDIRIMTUTAR3 = CType(IfDBNull(dr("FATHARISKGTUT3"), 0), Double)
                .INDIRIMYUZ3 = CType(IfDBNull(dr("FATHARISKYUZ3"), 0), Double)
                .INDIRIMTUTAR4 = CType(IfDBNull(dr("FATHARISKGTUT4"), 0), Double)
                .INDIRIMYUZ4 = CType(IfDBNull(dr("FATHARISKYUZ4"), 0), Double)
                .INDIRIMTUTAR5 = CType(IfDBNull(dr("FATHARISKGTUT5"), 0), Double)
                .INDIRIMYUZ5 = CType(IfDBNull(dr("FATHARISKYUZ5"), 0), Double)
                ' The row discount total adds the five YTUT columns, and the next line adds the
                ' five GTUT columns, with null counting as 0. For example, YTUT1 = 5 and GTUT2 = 3
                ' with all others null give TSATIRINDIRIM = 8.
                .TSATIRINDIRIM = CType(IfDBNull(dr("FATHARISKYTUT1"), 0) + IfDBNull(dr("FATHARISKYTUT2"), 0) + IfDBNull(dr("FATHARISKYTUT3"), 0) + IfDBNull(dr("FATHARISKYTUT4"), 0) + IfDBNull(dr("FATHARISKYTUT5"), 0), Double)
                .TSATIRINDIRIM += IfDBNull(dr("FATHARISKGTUT1"), 0) + IfDBNull(dr("FATHARISKGTUT2"), 0) + IfDBNull(dr("FATHARISKGTUT3"), 0) + IfDBNull(dr("FATHARISKGTUT4"), 0) + IfDBNull(dr("FATHARISKGTUT5"), 0)

                .FIYAT = CType(IfDBNull(dr("FATHARFIYAT"), 0), Double)
                ' The per-unit foreign price is computed only when the quantity is above 0, which
                ' avoids dividing by zero. For example, a foreign amount of 150 over a quantity of
                ' 3 gives 50. Otherwise DOVIZLIFIYAT keeps the value clsFisSatir starts with.
                If IfDBNull(dr("FATHARMIKTAR"), 0) > 0 Then
                    .DOVIZLIFIYAT = IfDBNull(dr("FATHARDOVTUTAR"), 0) / IfDBNull(dr("FATHARMIKTAR"), 0)
                End If
                .DOVIZKODU = CType(IfDBNull(dr("FATHARDOVKOD"), ""), String)
                .DOVIZTURU = CType(IfDBNull(dr("FATHARDOVTUR"), ""), String)

                .ACIKLAMA1 = CType(IfDBNull(dr("FATHARACIKLAMA"), ""), String)
                .ACIKLAMA2 = CType(IfDBNull(dr("FATHARACIKLAMA2"), ""), String)
                .ACIKLAMA3 = CType(IfDBNull(dr("FATHARACIKLAMA3"), ""), String)
                .KDVMATRAH = CType(IfDBNull(dr("FATHARKDVMATRAH"), 0), Double)
                .KDVTUTAR = CType(IfDBNull(dr("FATHARKDVTUTAR"), 0), Double)
                .KDVYUZ = CType(IfDBNull(dr("FATHARKDVYUZ"), 0), Double)
                .PARTIKOD = CType(IfDBNull(dr("FATHARPARTINO"), ""), String)
                .MIKTAR = CType(IfDBNull(dr("FATHARMIKTAR"), 0), Double)
                .MIKTAR2 = CType(IfDBNull(dr("FATHARMIKTAR2"), 0), Double)
                .MIKTAR3 = CType(IfDBNull(dr("FATHARMIKTAR3"), 0), Double)
                .MIKTAR4 = CType(IfDBNull(dr("FATHARMIKTAR4"), 0), Double)
                .MIKTAR5 = CType(IfDBNull(dr("FATHARMIKTAR5"), 0), Double)
                .NETFIYAT = CType(IfDBNull(dr("FATHARNETFIYAT"), 0), Double)
                .NETTUTAR = CType(IfDBNull(dr("FATHARNETTUTAR"), 0), Double)
                .OTVORAN = CType(IfDBNull(dr("FATHAROTVORAN"), 0), Double)
                .OTVTUTAR = CType(IfDBNull(dr("FATHAROTVTUTAR"), 0), Double)
                .RB1 = IfDBNull(dr("FATHARRB1"), "")
                .RB2 = IfDBNull(dr("FATHARRB2"), "")
                .SERINO1 = CType(IfDBNull(dr("FATHARSERINO1"), ""), String)
                .SERINO2 = CType(IfDBNull(dr("FATHARSERINO2"), ""), String)
                .SIRANO = CType(IfDBNull(dr("FATHARSIRANO"), 0), Long)
                .STKBARKOD = CType(IfDBNull(dr("FATHARBARKOD"), ""), String)
                .STKBARKOD = CType(IfDBNull(dr("FATHARBARKOD"), ""), String)
                .STKBIRIM = CType(IfDBNull(dr("FATHARSTKBRM"), ""), String)
                .STKCINSI = CType(IfDBNull(dr("FATHARSTKCINS"), ""), String)
                .STKKOD = CType(IfDBNull(dr("FATHARSTKKOD"), ""), String)
                .OZELKOD = CType(IfDBNull(dr("FATHAROZKOD"), ""), String)
                .TOPLAMIND = CType(IfDBNull(dr("FATHARTOPLAMIND"), 0), Double)
                .TOPLAMMASRAF = CType(IfDBNull(dr("FATHARTOPLAMMAS"), 0), Double)
                ' TOPLAMTUT is filled from the same FATHARKDVMATRAH column as KDVMATRAH, not from
                ' a separate total column.
                .TOPLAMTUT = CType(IfDBNull(dr("FATHARKDVMATRAH"), 0), Double)
                .TUTAR = CType(IfDBNull(dr("FATHARTUTAR"), 0), Double)

                ' The stock card is read only for rows with a stock code. If that lookup fails,
                ' the reader and the command are released before returning False, and the
                ' remaining rows are not read.
                If IfDBNull(dr("FATHARSTKKOD"), "") <> "" Then
                    STKKART1 = New clsSTKKART(True)
                    STKKART1.STKKOD = CType(IfDBNull(dr("FATHARSTKKOD"), ""), String)
                    If STKKART1.Select_Local = False Then
                        dr.Close()
                        dr.Dispose()
                        sqlCmd.Dispose()
                        Return False
                    End If
                    ' StokMiktar and StokBakiye both take the same STKBAKIYE value.
                    .StokMiktar = STKKART1.STKBAKIYE
                    .SiparisMiktarAlis = STKKART1.STKREZGIRSIPMIK
                    .SiparisMiktarSatis = STKKART1.STKREZCIKSIPMIK
                    .StokBakiye = STKKART1.STKBAKIYE
                End If

            End With
            ' Each row is inserted as soon as it is built, so the list fills in the query's order.
            InsertItemList(FATHAR1, True, False, False, "")
        End While
        ' The reader is closed and the command disposed before the variable is reused for the
        ' totals query below.
        dr.Close()
        dr.Dispose()
        sqlCmd.Dispose()


#End Region


#Region "Fiş toplam satırlarını oku"

        sqlCmd = New SqlCeCommand
        sqlCmd.Connection = dbConnCE
        ' Rows with subjects 34 and 35 are also read, but no Case matches them in the loop, so
        ' they change nothing.
        sqlCmd.CommandText = "SELECT FFTKONU,FFTORAN FROM tbFATFISTOPLAM WHERE FFTREFNO = @FFTREFNO AND (FFTKONU=31 or FFTKONU=32 or FFTKONU=33 or FFTKONU=34 or FFTKONU=35) ORDER BY FFTKONU "
        sqlCmd.Parameters.AddWithValue("@FFTREFNO", cFATFIS.FATFISREFNO)
        dr = sqlCmd.ExecuteReader
        While dr.Read
            ' A null subject becomes 0 and matches no Case.
            Select Case IfDBNull(dr("FFTKONU"), 0)
                Case 31
                    txtIndirimOran1.Text = CType(IfDBNull(dr("FFTORAN"), 0), String)
                Case 32
                    txtIndirimOran2.Text = CType(IfDBNull(dr("FFTORAN"), 0), String)
                Case 33
                    txtIndirimOran3.Text = CType(IfDBNull(dr("FFTORAN"), 0), String)
            End Select
        End While
        dr.Close()
        dr.Dispose()
        sqlCmd.Dispose()

#End Region

        If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then
            chkCikar.Visible = True
        End If
        ' The return value is set before RefreshItemList is called. If that call raises an error,
        ' the handler runs and the function still returns True.
        LoadFatura = True

        RefreshItemList(False)

        ' Exit Function keeps the success path from falling through into the handler.
        Exit Function
hata:
        ' dr is still Nothing when the error happened before the lines query ran, so each release
        ' step is guarded.
        If Not dr Is Nothing Then dr.Close()
        If Not dr Is Nothing Then dr.Dispose()
        If Not sqlCmd Is Nothing Then sqlCmd.Dispose()
        ' The message shows Err.Number and Err.Description. The handler has no Resume, so the
        ' function ends here.
        MsgBox("(LoadFatura) Hata:" & CType(Err.Number, String) & "-" & Err.Description)
    End Function

End Class
