' Loads a saved irsaliye slip from the local SQL Server Compact database into this form for
' viewing or editing. LoadIrsaliye reads the header through cIRSFIS and fetches the customer card
' from the local or online source. It copies the header fields into the form controls, then reads
' the slip's lines from tbIRSHAR. For each line it builds a clsFisSatir, adds stock figures from
' clsSTKKART and passes it to InsertItemList. Finally it restores the footer discount rates from
' tbIRSFISTOPLAM and calls RefreshItemList, while any runtime error jumps to Hata, which closes
' the open reader and command and shows the error.
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Class Değişkenleri"
#End Region

#Region "Irsaliye Yükle"
    ''' <summary>
    ''' Returns True only when execution reaches the end. Each early Exit Function leaves the False
    ''' set below: header not found, customer card not found, slip type not loaded, or a line's
    ''' stock card not found. REFNO is concatenated into the SQL text as the digits of a Long.
    ''' </summary>
    Private Function LoadIrsaliye(ByVal REFNO As Long) As Boolean
        On Error GoTo Hata
        Dim cFisSatir As clsFisSatir
        Dim mycmd As SqlCeCommand
        Dim mydr As SqlCeDataReader
        Dim STOKKART As clsSTKKART
        LoadIrsaliye = False

        ' The three special-code combos are filled for group 6, indexes 1 to 3, before their text
        ' is set from the header further down.
        cboFISOZELKOD1 = LoadComboOZELKOD(cboFISOZELKOD1, 6, 1)
        cboFISOZELKOD2 = LoadComboOZELKOD(cboFISOZELKOD2, 6, 2)
        cboFISOZELKOD3 = LoadComboOZELKOD(cboFISOZELKOD3, 6, 3)

        cIRSFIS.IRSFISREFNO = REFNO
        If Not cIRSFIS.Select_Local() Then Exit Function
        ' A transferred slip still loads fully for viewing. Only saving is turned off, and loading
        ' continues after the message.
        If cIRSFIS.bTransfer = 1 Then
            btnKaydet.Enabled = False
            MsgBox("Fiş sisteme gönderilmiş! Fişin üzerinde değişiklik yapamazsınız!", MsgBoxStyle.Information)
        End If
        mycmd = New SqlCeCommand
        cFisSatir = New clsFisSatir
        STOKKART = New clsSTKKART(True)

        cCARKART.CARKOD = cIRSFIS.IRSFISCARKOD
        cCARKART.CARKOD = cIRSFIS.IRSFISCARKOD
        ' A bOnlineCariKart value of 0 reads the customer card from the local copy; any other
        ' value reads it online.
        If bOnlineCariKart = 0 Then
            If Not cCARKART.Select_Local() Then Exit Function
        Else
            If Not cCARKART.Select_Online() Then Exit Function
        End If

        txtCARKOD.Text = cCARKART.CARKOD
        txtCARUNVAN.Text = cCARKART.CARUNVAN
        txtCARDOVKOD1.Text = cCARKART.CARDOVKOD1

        ' DateSerial rebuilds each date from year, month and day only, so any time-of-day stored
        ' on the header is dropped.
        dtTarih.Value = DateSerial(cIRSFIS.IRSFISTAR.Year, cIRSFIS.IRSFISTAR.Month, cIRSFIS.IRSFISTAR.Day)
        dtVadeTarihi.Value = DateSerial(cIRSFIS.IRSFISVADETAR.Year, cIRSFIS.IRSFISVADETAR.Month, cIRSFIS.IRSFISVADETAR.Day)
        cboDepo.Text = cIRSFIS.IRSFISANADEPO
        txtEVRAKNO1.Text = cIRSFIS.IRSFISEVRAKNO1
        txtEVRAKNO2.Text = cIRSFIS.IRSFISEVRAKNO2
        txtEVRAKNO3.Text = cIRSFIS.IRSFISEVRAKNO3

        txtADRITEMNO.Text = cIRSFIS.IRSFISADRESNO
        txtADRADRES1.Text = cIRSFIS.IRSFISADRES1
        txtADRADRES2.Text = cIRSFIS.IRSFISADRES2
        txtADRADRES3.Text = cIRSFIS.IRSFISADRES3
        txtADRPOSTAKOD.Text = cIRSFIS.IRSFISPOSTAKOD
        txtADRULKE.Text = cIRSFIS.IRSFISULKE
        txtADRIL.Text = cIRSFIS.IRSFISIL
        txtADRILCE.Text = cIRSFIS.IRSFISILCE

        cboFISOZELKOD1.Text = SetComboOZELKOD(cboFISOZELKOD1, 6, 1, cIRSFIS.IRSFISOZKOD1)
        cboFISOZELKOD2.Text = SetComboOZELKOD(cboFISOZELKOD2, 6, 2, cIRSFIS.IRSFISOZKOD2)
        cboFISOZELKOD3.Text = SetComboOZELKOD(cboFISOZELKOD3, 6, 3, cIRSFIS.IRSFISOZKOD3)

        If cIRSFIS.IRSFISKDVDAHILFLAG = 1 Then
            chkKDVDahil.Checked = True
        Else
            chkKDVDahil.Checked = False
        End If

        txtACIKLAMA1.Text = cIRSFIS.IRSFISACIKLAMA1
        txtACIKLAMA2.Text = cIRSFIS.IRSFISACIKLAMA2
        txtACIKLAMA3.Text = cIRSFIS.IRSFISACIKLAMA3

        ' A general note slot set to KOLI_SAYISI supplies the box count when its text is numeric.
        ' The slots are checked in order 1, 2, 3, so if several qualify the last one wins, and
        ' non-numeric text leaves glb_nKoliNo unchanged.
        If glb_sFisGenelAciklama1 = "KOLI_SAYISI" Then
            If IsNumeric(cIRSFIS.IRSFISACIKLAMA1) Then
                glb_nKoliNo = cIRSFIS.IRSFISACIKLAMA1
                lblKoliNo.Text = glb_nKoliNo
            End If
        End If
        If glb_sFisGenelAciklama2 = "KOLI_SAYISI" Then
            If IsNumeric(cIRSFIS.IRSFISACIKLAMA2) Then
                glb_nKoliNo = cIRSFIS.IRSFISACIKLAMA2
                lblKoliNo.Text = glb_nKoliNo
            End If
        End If
        If glb_sFisGenelAciklama3 = "KOLI_SAYISI" Then
            If IsNumeric(cIRSFIS.IRSFISACIKLAMA3) Then
                glb_nKoliNo = cIRSFIS.IRSFISACIKLAMA3
                lblKoliNo.Text = glb_nKoliNo
            End If
        End If
        txtKDVORAN.Text = cIRSFIS.IRSFISKDVORANI
        ' txtAdresKod takes note 1 whatever the KOLI_SAYISI setting is.
        txtAdresKod.Text = cIRSFIS.IRSFISACIKLAMA1

        ModulNo = ModuleNumber.Irsaliyeler
        ' ModulNo and FTNO are form-level state used by LoadIRSFISTIPI. If it fails, the function
        ' returns False with the header already shown and no lines loaded.
        FTNO = cIRSFIS.IRSFISTIPI

        If Not LoadIRSFISTIPI(ModulNo, FTNO) Then Exit Function

        mycmd.Connection = dbConnCE
        mycmd.CommandText = "SELECT * FROM tbIRSHAR WHERE IRSHARREFNO=" & REFNO & " ORDER BY IRSHARSIRANO"
        mydr = mycmd.ExecuteReader
        ' The lines arrive ordered by IRSHARSIRANO, and a new clsFisSatir is created for each row
        ' before it is filled.
        Do While mydr.Read
            cFisSatir = New clsFisSatir

            With cFisSatir
                .INDIRIMTUTAR1 = IfDBNull(mydr.Item("IRSHARISKGTUT1"), 0)
                .INDIRIMYUZ1 = IfDBNull(mydr.Item("IRSHARISKYUZ1"), 0)
                .INDIRIMTUTAR2 = IfDBNull(mydr.Item("IRSHARISKGTUT2"), 0)
                .INDIRIMYUZ2 = IfDBNull(mydr.Item("IRSHARISKYUZ2"), 0)
                .INDIRIMTUTAR3 = IfDBNull(mydr.Item("IRSHARISKGTUT3"), 0)
                .INDIRIMYUZ3 = IfDBNull(mydr.Item("IRSHARISKYUZ3"), 0)
                .INDIRIMTUTAR4 = IfDBNull(mydr.Item("IRSHARISKGTUT4"), 0)
                .INDIRIMYUZ4 = IfDBNull(mydr.Item("IRSHARISKYUZ4"), 0)
                .INDIRIMTUTAR5 = IfDBNull(mydr.Item("IRSHARISKGTUT5"), 0)
                .INDIRIMYUZ5 = IfDBNull(mydr.Item("IRSHARISKYUZ5"), 0)
                'SATIRINDIRIM
                .TSATIRINDIRIM = CDbl(IfDBNull(mydr.Item("IRSHARISKYTUT1"), 0) + _
                                IfDBNull(mydr.Item("IRSHARISKYTUT2"), 0) + _
                                IfDBNull(mydr.Item("IRSHARISKYTUT3"), 0) + _
                                IfDBNull(mydr.Item("IRSHARISKYTUT4"), 0) + _
                                IfDBNull(mydr.Item("IRSHARISKYTUT5"), 0))

                ' TSATIRINDIRIM sums the five IRSHARISKYTUT amounts and the five IRSHARISKGTUT
                ' amounts, with null counted as 0. For example, YTUT1=5, GTUT1=3 and all others
                ' null give 8.
                .TSATIRINDIRIM += IfDBNull(mydr.Item("IRSHARISKGTUT1"), 0) + _
                                IfDBNull(mydr.Item("IRSHARISKGTUT2"), 0) + _
                                IfDBNull(mydr.Item("IRSHARISKGTUT3"), 0) + _
                                IfDBNull(mydr.Item("IRSHARISKGTUT4"), 0) + _
                                IfDBNull(mydr.Item("IRSHARISKGTUT5"), 0)

                .FIYAT = IfDBNull(mydr.Item("IRSHARFIYAT"), "")
                'Doviz Liri Fiyat eksik olabilir hesaplama yapılıyor
                If IfDBNull(mydr.Item("IRSHARMIKTAR"), 0) > 0 Then
                    ' The currency unit price is derived as currency amount over quantity, e.g.
                    ' 150 / 3 = 50. When the quantity is zero, negative or null, DOVIZLIFIYAT is
                    ' not assigned.
                    .DOVIZLIFIYAT = IfDBNull(mydr.Item("IRSHARDOVTUTAR"), 0) / IfDBNull(mydr.Item("IRSHARMIKTAR"), 0)
                End If

                .DOVIZKODU = IfDBNull(mydr.Item("IRSHARDOVKOD"), "")
                .DOVIZTURU = IfDBNull(mydr.Item("IRSHARDOVTUR"), "")
                .PARTIKOD = IfDBNull(mydr.Item("IRSHARPARTINO"), "")
                .ACIKLAMA1 = IfDBNull(mydr.Item("IRSHARACIKLAMA"), "")
                .ACIKLAMA2 = IfDBNull(mydr.Item("IRSHARACIKLAMA2"), "")
                .ACIKLAMA3 = IfDBNull(mydr.Item("IRSHARACIKLAMA3"), "")
                .KDVMATRAH = IfDBNull(mydr.Item("IRSHARKDVMATRAH"), 0)
                .KDVTUTAR = IfDBNull(mydr.Item("IRSHARKDVTUTAR"), 0)
                .KDVYUZ = IfDBNull(mydr.Item("IRSHARKDVYUZ"), 0)
                .MIKTAR = IfDBNull(mydr.Item("IRSHARMIKTAR"), 0)
                .MIKTAR2 = IfDBNull(mydr.Item("IRSHARMIKTAR2"), 0)
                .MIKTAR3 = IfDBNull(mydr.Item("IRSHARMIKTAR3"), 0)
                .MIKTAR4 = IfDBNull(mydr.Item("IRSHARMIKTAR4"), 0)
                .MIKTAR5 = IfDBNull(mydr.Item("IRSHARMIKTAR5"), 0)
                .NETFIYAT = IfDBNull(mydr.Item("IRSHARNETFIYAT"), 0)
                .NETTUTAR = IfDBNull(mydr.Item("IRSHARNETTUTAR"), 0)
                .OTVORAN = IfDBNull(mydr.Item("IRSHAROTVORAN"), 0)
                .OTVTUTAR = IfDBNull(mydr.Item("IRSHAROTVTUTAR"), 0)
                .RB1 = IfDBNull(mydr.Item("IRSHARRB1"), "")
                .RB2 = IfDBNull(mydr.Item("IRSHARRB2"), "")
                .SERINO1 = IfDBNull(mydr.Item("IRSHARSERINO1"), "")
                .SERINO2 = IfDBNull(mydr.Item("IRSHARSERINO2"), "")
                .SIRANO = IfDBNull(mydr.Item("IRSHARSIRANO"), 0)
                .STKBARKOD = IfDBNull(mydr.Item("IRSHARBARKOD"), "")
                .STKBIRIM = IfDBNull(mydr.Item("IRSHARSTKBRM"), "")
                .STKCINSI = IfDBNull(mydr.Item("IRSHARSTKCINS"), "")
                .STKKOD = IfDBNull(mydr.Item("IRSHARSTKKOD"), "")
                .OZELKOD = IfDBNull(mydr.Item("IRSHAROZKOD"), "")
                .TOPLAMIND = IfDBNull(mydr.Item("IRSHARTOPLAMIND"), 0)
                .TOPLAMMASRAF = IfDBNull(mydr.Item("IRSHARTOPLAMMAS"), 0)
                ' TOPLAMTUT is read from the KDV base column, so it equals KDVMATRAH for loaded
                ' lines.
                .TOPLAMTUT = IfDBNull(mydr.Item("IRSHARKDVMATRAH"), 0)
                .TUTAR = IfDBNull(mydr.Item("IRSHARTUTAR"), 0)

                ' Only lines with a stock code look up a stock card. A missing card closes the
                ' reader and command and aborts the load with False, and lines already passed to
                ' InsertItemList stay where they are.
                If IfDBNull(mydr.Item("IRSHARSTKKOD"), "") <> "" Then
                    STOKKART = New clsSTKKART(True)
                    STOKKART.STKKOD = IfDBNull(mydr.Item("IRSHARSTKKOD"), "")
                    If Not STOKKART.Select_Local Then
                        mydr.Close()
                        mydr.Dispose()
                        mycmd.Dispose()
                        Exit Function
                    End If
                    ' StokMiktar and StokBakiye both come from STKBAKIYE, alongside the incoming
                    ' and outgoing order reservation quantities.
                    .StokMiktar = STOKKART.STKBAKIYE

                    .SiparisMiktarAlis = STOKKART.STKREZGIRSIPMIK
                    .SiparisMiktarSatis = STOKKART.STKREZCIKSIPMIK
                    .StokBakiye = STOKKART.STKBAKIYE

                End If
            End With
            'Listeye ekle
            InsertItemList(cFisSatir, True, False, False, "")
        Loop
        mydr.Close()
        mydr.Dispose()
        mycmd.Dispose()

        mycmd = New SqlCeCommand
        mycmd.Connection = dbConnCE
        ' Rows with subjects 31 to 35 are fetched, but only 31, 32 and 33 fill the discount rate
        ' boxes; 34 and 35 are read and skipped.
        mycmd.CommandText = "SELECT IFTKONU,IFTORAN FROM tbIRSFISTOPLAM" & _
                            " WHERE IFTREFNO = " & cIRSFIS.IRSFISREFNO & " AND (IFTKONU=31 or IFTKONU=32 or IFTKONU=33 or IFTKONU=34 or IFTKONU=35) ORDER BY IFTKONU "
        mydr = mycmd.ExecuteReader
        Do While mydr.Read
            Select Case IfDBNull(mydr.Item("IFTKONU"), 0)
                Case 31
                    txtIndirimOran1.Text = IfDBNull(mydr.Item("IFTORAN"), 0)
                Case 32
                    txtIndirimOran2.Text = IfDBNull(mydr.Item("IFTORAN"), 0)
                Case 33
                    txtIndirimOran3.Text = IfDBNull(mydr.Item("IFTORAN"), 0)
            End Select
        Loop
        mydr.Close()
        mydr.Dispose()
        mycmd.Dispose()

        ' The remove checkbox is only ever made visible here, never hidden, when barcode grouping
        ' is on.
        If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then chkCikar.Visible = True

        ' The result is set to True before RefreshItemList runs. If that call raises, the handler
        ' shows the error but the function still returns True.
        LoadIrsaliye = True

        RefreshItemList(False)
        Exit Function
Hata:
        ' The handler closes the reader only if one was opened and disposes the command if it
        ' exists. The message then shows the error number and description.
        If Not mydr Is Nothing Then mydr.Close()
        If Not mycmd Is Nothing Then mycmd.Dispose()
        MsgBox("(LoadIrsaliye) Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

End Class
