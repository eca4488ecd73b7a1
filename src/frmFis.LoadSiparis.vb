' Loads the stored record numbered REFNO into the frmFis form and lets the user cancel out of it.
' The cSIPFIS header fills the text boxes, check boxes, dates, address fields and special-code
' combos. The matching account is then read locally or online, depending on bOnlineCariKart. Each
' tbSIPHAR row for that REFNO becomes a clsFisSatir passed to InsertItemList, and a STOKMIKTAR
' entry for it goes into arSTOKMIKTAR. Rates for SPTKONU 31 to 33 from tbSIPFISTOPLAM fill the
' three discount boxes, and RefreshItemList runs once at the very end.
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True only when both readers have been fully processed. Every earlier Exit Function
    ''' leaves the result at its default False, and On Error sends any runtime error to the cleanup
    ''' at L0.
    ''' </summary>
    Private Function LoadSiparis(ByVal REFNO As Int64) As Boolean
        On Error GoTo L0

        Dim clsFS As clsFisSatir
        Dim sqlCmd As SqlCeCommand
        Dim STK As clsSTKKART
        Dim dr As SqlCeDataReader

        clsFS = New clsFisSatir() 'YÖNTEM
        sqlCmd = New SqlCeCommand()
        STK = New clsSTKKART() 'YÖNTEM

        ' The three combos are loaded for group 17, slots 1 to 3, before the header is read, so
        ' that SetComboOZELKOD can later pick the stored codes out of them.
        cboFISOZELKOD1 = LoadComboOZELKOD(cboFISOZELKOD1, 17, 1)
        cboFISOZELKOD2 = LoadComboOZELKOD(cboFISOZELKOD2, 17, 2)
        cboFISOZELKOD3 = LoadComboOZELKOD(cboFISOZELKOD3, 17, 3)

        cSIPFIS.SIPFISREFNO = REFNO
        ' Select_Local fills cSIPFIS from SIPFISREFNO. When it returns False nothing on the form
        ' is touched, and control falls to the Exit Function after the If, returning False.
        If cSIPFIS.Select_Local Then
            ' A bTransfer of 1 disables the save button and shows an information message, but
            ' loading continues so the record can still be viewed.
            If cSIPFIS.bTransfer = 1 Then
                btnKaydet.Enabled = False
                MsgBox("Fiş sisteme gönderilmiş! Fişin üzerinde değişiklik yapamazsınız!", MsgBoxStyle.Information)
            End If

            cCARKART.CARKOD = cSIPFIS.SIPFISCARKOD
            cCARKART.CARKOD = cSIPFIS.SIPFISCARKOD

            ' With bOnlineCariKart 0 the account is read locally; any other value reads it online.
            ' If the account is not found, the function returns False with only part of the form
            ' filled.
            If bOnlineCariKart = 0 Then
                If cCARKART.Select_Local = False Then Exit Function
            Else
                If cCARKART.Select_Online = False Then Exit Function
            End If

            txtCARKOD.Text = cCARKART.CARKOD
            txtCARUNVAN.Text = cCARKART.CARUNVAN
            txtCARDOVKOD1.Text = cCARKART.CARDOVKOD1

            ' DateSerial rebuilds each date from its year, month and day, so any time-of-day part
            ' of the stored value is dropped.
            dtTarih.Value = DateSerial(cSIPFIS.SIPFISTAR.Year, cSIPFIS.SIPFISTAR.Month, cSIPFIS.SIPFISTAR.Day)
            dtVadeTarihi.Value = DateSerial(cSIPFIS.SIPFISVADETAR.Year, cSIPFIS.SIPFISVADETAR.Month, cSIPFIS.SIPFISVADETAR.Day)
            cboDepo.Text = cSIPFIS.SIPFISANADEPO

            If cSIPFIS.SIPFISREZERVFLAG = 1 Then chkSIPFISREZERVFLAG.Checked = True Else chkSIPFISREZERVFLAG.Checked = False
            If cSIPFIS.SIPFISKARSILAFLAG = 1 Then chkSIPFISKARSILAFLAG.Checked = True Else chkSIPFISKARSILAFLAG.Checked = False
            If cSIPFIS.SIPFISKESINFLAG = 1 Then chkSIPFISKESINFLAG.Checked = True Else chkSIPFISKESINFLAG.Checked = False
            txtEVRAKNO1.Text = cSIPFIS.SIPFISEVRAKNO1
            txtEVRAKNO2.Text = cSIPFIS.SIPFISEVRAKNO2
            txtEVRAKNO3.Text = cSIPFIS.SIPFISEVRAKNO3
            If cSIPFIS.SIPFISKDVDAHILFLAG = 1 Then chkKDVDahil.Checked = True Else chkKDVDahil.Checked = False
            txtACIKLAMA1.Text = cSIPFIS.SIPFISACIKLAMA1
            txtACIKLAMA2.Text = cSIPFIS.SIPFISACIKLAMA2
            txtACIKLAMA3.Text = cSIPFIS.SIPFISACIKLAMA3
            ' When a general-description setting equals "KOLI_SAYISI" and the matching description
            ' is numeric, it becomes glb_nKoliNo and is shown in lblKoliNo. If several settings
            ' qualify, the last numeric one wins, so description 3 overrides 2, which overrides 1.
            If glb_sFisGenelAciklama1 = "KOLI_SAYISI" Then If IsNumeric(cSIPFIS.SIPFISACIKLAMA1) Then glb_nKoliNo = cSIPFIS.SIPFISACIKLAMA1 : lblKoliNo.Text = glb_nKoliNo
            If glb_sFisGenelAciklama2 = "KOLI_SAYISI" Then If IsNumeric(cSIPFIS.SIPFISACIKLAMA2) Then glb_nKoliNo = cSIPFIS.SIPFISACIKLAMA2 : lblKoliNo.Text = glb_nKoliNo
            If glb_sFisGenelAciklama3 = "KOLI_SAYISI" Then If IsNumeric(cSIPFIS.SIPFISACIKLAMA3) Then glb_nKoliNo = cSIPFIS.SIPFISACIKLAMA3 : lblKoliNo.Text = glb_nKoliNo
            txtKDVORAN.Text = cSIPFIS.SIPFISKDVORANI 'KDV ORANI

            'ADRES
            txtADRITEMNO.Text = cSIPFIS.SIPFISADRESNO
            txtADRADRES1.Text = cSIPFIS.SIPFISADRES1
            txtADRADRES2.Text = cSIPFIS.SIPFISADRES2
            txtADRADRES3.Text = cSIPFIS.SIPFISADRES3
            txtADRPOSTAKOD.Text = cSIPFIS.SIPFISPOSTAKOD
            txtADRULKE.Text = cSIPFIS.SIPFISULKE
            txtADRIL.Text = cSIPFIS.SIPFISIL
            txtADRILCE.Text = cSIPFIS.SIPFISILCE
            txtVERGIDAIRE.Text = cSIPFIS.SIPFISVERDAIRE
            txtVERGIHESAPNO.Text = cSIPFIS.SIPFISVERHESNO

            cboFISOZELKOD1.Text = SetComboOZELKOD(cboFISOZELKOD1, 17, 1, cSIPFIS.SIPFISOZKOD1)
            cboFISOZELKOD2.Text = SetComboOZELKOD(cboFISOZELKOD2, 17, 2, cSIPFIS.SIPFISOZKOD2)
            cboFISOZELKOD3.Text = SetComboOZELKOD(cboFISOZELKOD3, 17, 3, cSIPFIS.SIPFISOZKOD3)

            ' A bTransfer of 2 sets bFaturaKontrol, which makes the row loop copy SIPHARKALMIKTAR
            ' into SipMiktar. For other values the flag keeps whatever it already held.
            If cSIPFIS.bTransfer = 2 Then bFaturaKontrol = True

            ModulNo = ModuleNumber.Siparisler
            FTNO = cSIPFIS.SIPFISTIPI
            ' If LoadSIPFISTIPI returns False, no rows are read and the function returns False.
            If LoadSIPFISTIPI(ModulNo, FTNO) = False Then Exit Function

            ' When SIPGENFTACKAPA is 2, bSipSevk is set and Initialize_DataGrid runs before any
            ' row is inserted.
            If cSIPGENFISTIP.SIPGENFTACKAPA = 2 Then bSipSevk = True : Initialize_DataGrid()

            'ürünleri yükleyelim
            sqlCmd.Connection = dbConnCE
            ' REFNO is an Int64, so the concatenated text is a plain number. Ordering by
            ' SIPHARSIRANO hands rows to InsertItemList in their stored sequence.
            sqlCmd.CommandText = "SELECT * FROM tbSIPHAR WHERE SIPHARREFNO=" & REFNO & " ORDER BY SIPHARSIRANO"
            dr = sqlCmd.ExecuteReader()

            While dr.Read()
                ' A fresh clsFisSatir is made for each row, because each instance is handed to
                ' InsertItemList.
                clsFS = New clsFisSatir()

                With clsFS 'YÖNTEM
                    If bFaturaKontrol Then .SipMiktar = CDbl(IfDBNull(dr("SIPHARKALMIKTAR"), 0))
                    .INDIRIMTUTAR1 = CDbl(IfDBNull(dr("SIPHARISKGTUT1"), 0))
                    .INDIRIMYUZ1 = CDbl(IfDBNull(dr("SIPHARISKYUZ1"), 0))
                    .INDIRIMTUTAR2 = CDbl(IfDBNull(dr("SIPHARISKGTUT2"), 0))
                    .INDIRIMYUZ2 = CDbl(IfDBNull(dr("SIPHARISKYUZ2"), 0))
                    .INDIRIMTUTAR3 = CDbl(IfDBNull(dr("SIPHARISKGTUT3"), 0))
                    .INDIRIMYUZ3 = CDbl(IfDBNull(dr("SIPHARISKYUZ3"), 0))
                    .INDIRIMTUTAR4 = CDbl(IfDBNull(dr("SIPHARISKGTUT4"), 0))
                    .INDIRIMYUZ4 = CDbl(IfDBNull(dr("SIPHARISKYUZ4"), 0))
                    .INDIRIMTUTAR5 = CDbl(IfDBNull(dr("SIPHARISKGTUT5"), 0))
                    .INDIRIMYUZ5 = CDbl(IfDBNull(dr("SIPHARISKYUZ5"), 0))
                    ' NULL columns count as 0 in this sum. TSATIRINDIRIM starts as the sum of the
                    ' five SIPHARISKYTUT amounts, and the next line adds the five SIPHARISKGTUT
                    ' amounts. For example, YTUT 2,0,0,0,0 and GTUT 3,1,0,0,0 give 2 + 4 = 6.
                    .TSATIRINDIRIM = CDbl(IfDBNull(dr("SIPHARISKYTUT1"), 0) + IfDBNull(dr("SIPHARISKYTUT2"), 0) + IfDBNull(dr("SIPHARISKYTUT3"), 0) + IfDBNull(dr("SIPHARISKYTUT4"), 0) + IfDBNull(dr("SIPHARISKYTUT5"), 0))

                    .TSATIRINDIRIM = .TSATIRINDIRIM + (IfDBNull(dr("SIPHARISKGTUT1"), 0) + IfDBNull(dr("SIPHARISKGTUT2"), 0) + IfDBNull(dr("SIPHARISKGTUT3"), 0) + IfDBNull(dr("SIPHARISKGTUT4"), 0) + IfDBNull(dr("SIPHARISKGTUT5"), 0)) 'BURADA İNDİRİM ORANLARI EŞİTTİR
                    .FIYAT = CDbl(IfDBNull(dr("SIPHARFIYAT"), 0)) 'FIYAT
                    ' The unit foreign-currency price is SIPHARDOVTUTAR divided by SIPHARMIKTAR,
                    ' for example 150 / 3 = 50. When the quantity is 0 or negative the division is
                    ' skipped and DOVIZLIFIYAT is not set.
                    If CDbl(IfDBNull(dr("SIPHARMIKTAR"), 0)) > 0 Then .DOVIZLIFIYAT = CDbl(IfDBNull(dr("SIPHARDOVTUTAR"), 0) / CDbl(IfDBNull(dr("SIPHARMIKTAR"), 0))) 'DÖVİZLİ FİYAT
                    .DOVIZKODU = CStr(IfDBNull(dr("SIPHARDOVKOD"), "")) 'DOVIZKODU
                    .DOVIZTURU = CStr(IfDBNull(dr("SIPHARDOVTUR"), "")) 'DOVIZTURU
                    .PARTIKOD = CStr(IfDBNull(dr("SIPHARPARTINO"), "")) 'PARTIKOD
                    .ACIKLAMA1 = CStr(IfDBNull(dr("SIPHARACIKLAMA"), "")) 'ACIKLAMA1
                    .ACIKLAMA2 = CStr(IfDBNull(dr("SIPHARACIKLAMA2"), "")) 'ACIKLAMA2
                    .ACIKLAMA3 = CStr(IfDBNull(dr("SIPHARACIKLAMA3"), "")) 'ACIKLAMA3
                    .KDVMATRAH = CDbl(IfDBNull(dr("SIPHARKDVMATRAH"), 0)) 'KDVMATRAH
                    .KDVTUTAR = CDbl(IfDBNull(dr("SIPHARKDVTUTAR"), 0)) 'KDVTUTAR
                    .KDVYUZ = CDbl(IfDBNull(dr("SIPHARKDVYUZ"), 0)) 'KDVYUZ
                    .MIKTAR = CDbl(IfDBNull(dr("SIPHARMIKTAR"), 0)) 'MIKTAR
                    .MIKTAR2 = CDbl(IfDBNull(dr("SIPHARMIKTAR2"), 0)) 'MIKTAR2
                    .MIKTAR3 = CDbl(IfDBNull(dr("SIPHARMIKTAR3"), 0)) 'MIKTAR3
                    .MIKTAR4 = CDbl(IfDBNull(dr("SIPHARMIKTAR4"), 0)) 'MIKTAR4
                    .MIKTAR5 = CDbl(IfDBNull(dr("SIPHARMIKTAR5"), 0)) 'MIKTAR5
                    .NETFIYAT = CDbl(IfDBNull(dr("SIPHARNETFIYAT"), 0)) 'NETFIYAT
                    .NETTUTAR = CDbl(IfDBNull(dr("SIPHARNETTUTAR"), 0)) 'NETTUTAR
                    .OTVORAN = CDbl(IfDBNull(dr("SIPHAROTVORAN"), 0)) 'OTVORAN
                    .OTVTUTAR = CDbl(IfDBNull(dr("SIPHAROTVTUTAR"), 0)) 'OTVTUTAR
                    .RB1 = IfDBNull(dr("SIPHARRB1"), "") 'RB1
                    .RB2 = IfDBNull(dr("SIPHARRB2"), "") 'RB2
                    .SERINO1 = CStr(IfDBNull(dr("SIPHARSERINO1"), "")) 'SERINO1
                    .SERINO2 = CStr(IfDBNull(dr("SIPHARSERINO2"), "")) 'SERINO2
                    .SIRANO = CLng(IfDBNull(dr("SIPHARSIRANO"), 0)) 'SIRANO
                    .STKBARKOD = CStr(IfDBNull(dr("SIPHARBARKOD"), "")) 'STKBARKOD
                    .STKBIRIM = CStr(IfDBNull(dr("SIPHARSTKBRM"), "")) 'STKBIRIM
                    .STKCINSI = CStr(IfDBNull(dr("SIPHARSTKCINS"), "")) 'STKCINSI
                    .STKKOD = CStr(IfDBNull(dr("SIPHARSTKKOD"), "")) 'STKKOD
                    .OZELKOD = CStr(IfDBNull(dr("SIPHAROZKOD"), "")) 'OZELKOD
                    .TOPLAMIND = CDbl(IfDBNull(dr("SIPHARTOPLAMIND"), 0)) 'TOPLAMIND
                    .TOPLAMMASRAF = CDbl(IfDBNull(dr("SIPHARTOPLAMMAS"), 0)) 'TOPLAMMASRAF
                    .TOPLAMTUT = CDbl(IfDBNull(dr("SIPHARKDVMATRAH"), 0)) 'KDVMATRAH
                    .TUTAR = CDbl(IfDBNull(dr("SIPHARTUTAR"), 0)) 'TUTAR

                    ' Rows with an empty stock code skip the lookup. Otherwise the stock card must
                    ' exist locally; if it does not, the reader and command are released and False
                    ' is returned, while rows already inserted stay in the list.
                    If IfDBNull(dr("SIPHARSTKKOD"), "") <> "" Then
                        STK = New clsSTKKART()
                        STK.STKKOD = CStr(IfDBNull(dr("SIPHARSTKKOD"), ""))
                        If STK.Select_Local = False Then
                            dr.Close()
                            dr.Dispose()
                            sqlCmd.Dispose()
                            Exit Function
                        End If
                        ' StokMiktar and StokBakiye both receive STKBAKIYE.
                        .StokMiktar = STK.STKBAKIYE
                        .SiparisMiktarAlis = STK.STKREZGIRSIPMIK
                        .SiparisMiktarSatis = STK.STKREZCIKSIPMIK
                        .StokBakiye = STK.STKBAKIYE
                    End If

                    .SIPHARTAKIPNO = CStr(IfDBNull(dr("SIPHARTAKIPNO"), ""))

                    ' miktar düşür
                    STOKMIKTAR1 = New STOKMIKTAR()
                    ' Every row, with or without a stock code, adds an entry to arSTOKMIKTAR
                    ' holding its quantity, stock code, source depot and tracking number. Entries
                    ' accumulate, one per row read.
                    STOKMIKTAR1.SIPHARMIKTAR = CDbl(IfDBNull(dr("SIPHARMIKTAR"), 0))
                    STOKMIKTAR1.STOKKOD = CStr(IfDBNull(dr("SIPHARSTKKOD"), ""))
                    STOKMIKTAR1.DEPOKODKAYNAK = CStr(IfDBNull(dr("SIPHARDEPOKOD"), ""))
                    STOKMIKTAR1.SIPHARTAKIPNO = CStr(IfDBNull(dr("SIPHARTAKIPNO"), ""))
                    arSTOKMIKTAR.Add(STOKMIKTAR1)
                End With

                ' The list is redrawn only once, by RefreshItemList, after all rows and rates are
                ' loaded.
                InsertItemList(clsFS, False, False, False, "")
            End While
            ' The first reader and command are released here, before the same variables are reused
            ' for the discount query.
            dr.Close()
            dr.Dispose()
            sqlCmd.Dispose()

            ' iskontoları yükleyelim
            sqlCmd = New SqlCeCommand()
            sqlCmd.Connection = dbConnCE
            ' Rows with SPTKONU 34 or 35 are read but match no Case below, so they change no box.
            sqlCmd.CommandText = "SELECT SPTKONU,SPTORAN FROM tbSIPFISTOPLAM WHERE SPTREFNO = " & cSIPFIS.SIPFISREFNO & " AND (SPTKONU=31 or SPTKONU=32 or SPTKONU=33 or SPTKONU=34 or SPTKONU=35) ORDER BY SPTKONU "
            dr = sqlCmd.ExecuteReader()
            While dr.Read()
                Select Case IfDBNull(dr("SPTKONU"), 0)
                    Case 31
                        txtIndirimOran1.Text = CStr(IfDBNull(dr("SPTORAN"), 0))
                    Case 32
                        txtIndirimOran2.Text = CStr(IfDBNull(dr("SPTORAN"), 0))
                    Case 33
                        txtIndirimOran3.Text = CStr(IfDBNull(dr("SPTORAN"), 0))
                End Select
            End While
            dr.Close()
            dr.Dispose()
            sqlCmd.Dispose()

            ' The result is set before RefreshItemList runs. If RefreshItemList raises an error,
            ' the handler at L0 therefore still returns True.
            LoadSiparis = True
            RefreshItemList(False)
            Exit Function
        End If
        ' Reached only when the header could not be loaded.
        Exit Function

L0:
        ' The reader is closed and the command disposed here. The error is shown, and the
        ' function returns whatever LoadSiparis was last set to.
        If Not dr Is Nothing Then
            dr.Close()
        End If
        ' By the time an error arrives, dr and sqlCmd may already have been closed or disposed by
        ' earlier steps.
        If Not sqlCmd Is Nothing Then sqlCmd.Dispose()
        ' The error is reported through a message box and not rethrown, so the caller only sees
        ' the Boolean result.
        MsgBox("(LoadSiparis) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Result is set to Cancel before the form closes, so code reading Result afterwards can tell
    ''' that the user backed out.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
End Class
