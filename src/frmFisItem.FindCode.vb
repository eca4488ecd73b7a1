' Looks up a stock code for the slip-line form, in the local SQL Server Compact table or on the
' remote SQL Server depending on bOnlineStokKart, and on a match loads the full stock card into
' the shared cSTKKART field and copies its code, name, unit and chosen description texts into the
' form. It then picks a VAT rate and a unit price from a customer-specific price, the customer's
' sales or purchase price list, or the slip's default list, according to entry/exit direction and
' whether the slip is a return. Flagged prices are divided by the VAT factor and foreign-currency
' prices are multiplied by an exchange rate. Finally it defaults the quantity fields. FindCode
' returns True only when all of this completes; a miss, a connection failure or any runtime error
' returns False, and runtime errors go to one handler that closes open readers and stops the
' remote connection.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sCode is matched exactly against STKKOD, and Nothing is treated as an empty code. When no
    ''' stock matches, the function exits before writing any form field, so the boxes keep their
    ''' earlier values.
    ''' </summary>
    Private Function FindCode(ByVal sCode As String) As Boolean

        On Error GoTo ErrorHandler
        ' The return stays False through every Exit Function and through the error handler; only
        ' the assignment just before the normal exit sets it True.
        FindCode = False
        ' bFormEdit is cleared here, and every later StopDBConn call is skipped only when it is
        ' set, so within this call StopDBConn runs after each online lookup unless something
        ' called in between sets the flag.
        bFormEdit = False
        Dim bFound As Boolean = False
        ' Both readers are declared outside the local and online branches so the error handler can
        ' close whichever one was opened.
        Dim sdrLocal As SqlCeDataReader
        Dim sdrOnline As SqlDataReader
        Dim sSQL As String, sKod As String
        Dim dMiktar As Double, dMikKatSayi As Double
        Dim sStokFiltreText As String
        ' Default quantity multiplier; it stays 1 when no barcode row is found, so the quantity
        ' then becomes 1.
        dMikKatSayi = 1
        sSQL = ""
        sKod = ""
        sStokFiltreText = ""

        'Fiş Detay formu oluşturulurken sabit bir stok özel kodu girilmişse fiş detayında ekrana sadece o stok özel kodunu getir...
        If glb_sSTKOZKOD1 <> "" Then
            ' The SQL fragment and the @STKOZKOD1 parameter added later are keyed to the same
            ' non-empty check; changing one without the other leaves the query with an unmatched
            ' parameter.
            sStokFiltreText = sStokFiltreText & " AND STKOZKOD1 = @STKOZKOD1"
        End If
        ' bOnlineStokKart = 0 selects the local copy (tbSTKKART over dbConnCE); any other value
        ' queries STKKART on the remote server over dbConn.
        If bOnlineStokKart = 0 Then
            'LOCAL ÇALIŞIYOK
            Dim wCmdLocalSTKKART As SqlCeCommand
            ' glb_timer accumulates a text trace of labelled time-of-day stamps, one per line, for
            ' timing the lookup steps.
            glb_timer &= "-Find Code başı- "
            glb_timer = glb_timer & " " & Now.TimeOfDay.ToString & vbNewLine
            'LOKAL VERİ SEÇİM KODLARI
            wCmdLocalSTKKART = New SqlCeCommand
            ' This method never opens the local connection; it expects it open and otherwise
            ' refuses to run and returns False.
            If dbConnCE.State <> ConnectionState.Open Then
                ' Style 64 shows the information icon.
                MsgBox("Yerel veri tabanı bağlantısı yok!", 64)
                Exit Function
            End If
            With wCmdLocalSTKKART
                .Connection = dbConnCE
                ' Only STKKOD is selected: the query is an existence check under the optional
                ' special-code filter, and the full card is loaded afterwards by Select_Local.
                .CommandText = "SELECT  STKKOD FROM tbSTKKART " & _
                               " WHERE STKKOD = @STKKOD" & sStokFiltreText
                ' If(sCode, "") turns Nothing into an empty string, so the parameter always
                ' carries a value.
                .Parameters.Add(New SqlCeParameter("@STKKOD", If(sCode, "")))
                If glb_sSTKOZKOD1 <> "" Then .Parameters.Add(New SqlCeParameter("@STKOZKOD1", glb_sSTKOZKOD1))
                sdrLocal = .ExecuteReader
            End With

            If sdrLocal.Read Then
                bFound = True
                ' A new instance replaces the form's cSTKKART; the pricing and barcode code
                ' further down reads its STKKOD and STKGENKDVNO.
                cSTKKART = New clsSTKKART(True)
                With cSTKKART
                    .STKKOD = sdrLocal("STKKOD")
                    .Select_Local()
                End With
                ' Code, name, unit and first description are always copied; the three optional
                ' description boxes follow the glb_sFisSatirAciklama settings below.
                txtSTKKOD.Text = cSTKKART.STKKOD
                txtSTKCINSI.Text = cSTKKART.STKCINSI
                cboSTKBIRIM.Text = cSTKKART.STKBIRIM
                lblSTKACIKLAMA.Text = cSTKKART.STKACIK1
                ' Each of the three settings names which stock description, STOK_ACIKLAMA1 to
                ' STOK_ACIKLAMA5, fills its box; an empty or unrecognised value leaves that box as
                ' it was.
                If glb_sFisSatirAciklama1 = "" Then
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK5
                End If
                If glb_sFisSatirAciklama2 = "" Then
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK5
                End If
                If glb_sFisSatirAciklama3 = "" Then
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK5
                End If
            Else
                ' Not found locally: the reader and command are released and the function returns
                ' False with no form field changed.
                sdrLocal.Close()
                sdrLocal.Dispose()
                wCmdLocalSTKKART.Dispose()
                Exit Function
            End If
            sdrLocal.Close()
            sdrLocal.Dispose()
            wCmdLocalSTKKART.Dispose()
            glb_timer &= "-Kod bulma bitişi-"
            glb_timer = glb_timer & " " & Now.TimeOfDay.ToString & vbNewLine
        Else


            Dim cmdOnlineSTKKART As SqlCommand
            cmdOnlineSTKKART = New SqlCommand
            ' StartDBConn must succeed before the remote query; on failure the user is told and
            ' the function returns False.
            If Not (StartDBConn()) Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", 64)
                Exit Function
            End If

            With cmdOnlineSTKKART
                .Connection = dbConn
                ' The same existence check as the local branch, run against the server's STKKART
                ' table.
                .CommandText = "SELECT STKKOD FROM STKKART " & _
                               " WHERE STKKOD = @STKKOD" & sStokFiltreText
                .Parameters.Add(New SqlParameter("@STKKOD", If(sCode, "")))
                If glb_sSTKOZKOD1 <> "" Then .Parameters.Add(New SqlParameter("@STKOZKOD1", glb_sSTKOZKOD1))
                sdrOnline = .ExecuteReader
            End With
            If sdrOnline.Read Then
                bFound = True
                cSTKKART = New clsSTKKART(True)
                With cSTKKART
                    .STKKOD = sdrOnline("STKKOD")
                    ' The code value is copied out first, then the reader is closed before
                    ' Select_Online runs, so no open reader is left on dbConn while the card is
                    ' loaded.
                    sdrOnline.Close()
                    .Select_Online()
                End With
                txtSTKKOD.Text = cSTKKART.STKKOD
                txtSTKCINSI.Text = cSTKKART.STKCINSI
                cboSTKBIRIM.Text = cSTKKART.STKBIRIM
                lblSTKACIKLAMA.Text = cSTKKART.STKACIK1
                If glb_sFisSatirAciklama1 = "" Then
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK5
                End If
                If glb_sFisSatirAciklama2 = "" Then
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK5
                End If
                If glb_sFisSatirAciklama3 = "" Then
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK5
                End If
            Else
                ' Not found online: the reader is closed, StopDBConn runs unless bFormEdit is set,
                ' and the function returns False.
                sdrOnline.Close()
                If Not bFormEdit Then StopDBConn()
                Exit Function
            End If
            If Not bFormEdit Then StopDBConn()
        End If
        If bFound Then
            Dim cFIYAT As clsSTKFIYAT
            Dim cCARFIYAT As clsCARFIYAT
            Dim dbKDVOran As Double
            ' cCARFIYAT is replaced straight away by the result of Apply_CariFiyatIskonto, whose
            ' CARFIYKDVNO, CARFIYNO and CARFIYTUTAR drive the VAT and price choices below.
            cFIYAT = New clsSTKFIYAT(True)
            cCARFIYAT = New clsCARFIYAT(True)
            '----Cari Fiyatları varsa iskonto öncesi geçerli
            glb_timer &= "-Cari Fiyat iskonto öncesi- "
            glb_timer = glb_timer & " " & Now.TimeOfDay.ToString & vbNewLine
            cCARFIYAT = Apply_CariFiyatIskonto()
            ' VAT rate precedence: the slip-wide FISGENKDVORAN when this setting is 1; else 0 when
            ' both zero-rate settings are 1; else the rate for the customer price's VAT number if
            ' it is above 0, otherwise the rate for the stock card's general VAT number.
            If glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = 1 Then
                txtKDVORAN.Text = CStr(FISGENKDVORAN)
            ElseIf glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 1 And glb_bVergiUygulamaDurumuSorulsun = 1 Then
                txtKDVORAN.Text = CStr(0)
            Else
                If cCARFIYAT.CARFIYKDVNO > 0 Then
                    txtKDVORAN.Text = GetStokKDVOran(cCARFIYAT.CARFIYKDVNO)
                Else
                    txtKDVORAN.Text = GetStokKDVOran(cSTKKART.STKGENKDVNO)
                End If
            End If
            ' dbKDVOran stays 0 when the box is not numeric, so the divisor 1 + rate/100 used
            ' below becomes 1 and flagged prices pass through unchanged.
            If IsNumeric(txtKDVORAN.Text) Then dbKDVOran = CDbl(txtKDVORAN.Text)

            glb_timer &= "-Cari Fiyat iskonto sonrasi sfgö- "
            glb_timer = glb_timer & " " & Now.TimeOfDay.ToString & vbNewLine
            'STOK fiyatı, seçenekler dikkate alınarak getiriliyor.
            If GCFLAG = typGirisCikisFlag.Cikis And Trim(cCARFIYAT.CARFIYNO) <> "" Or cCARFIYAT.CARFIYTUTAR <> 0 Then
                'Öncelik cari için girilmiş ise cari özel fiyatındadır
                If cCARFIYAT.CARFIYTUTAR <> 0 Then
                    ' The test above groups as (exit slip And a customer price list number) Or a
                    ' nonzero customer price, because And binds tighter than Or; a nonzero
                    ' CARFIYTUTAR therefore wins on either slip direction and is written as-is,
                    ' with no VAT or currency step.
                    txtFIYAT.Text = cCARFIYAT.CARFIYTUTAR
                Else
                    ' Otherwise the customer's own price list number is looked up for this stock
                    ' and direction.
                    cFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARFIYAT.CARFIYNO)
                    ' STKFIYKDVFLAG = 1 divides the list price by 1 + rate/100: 118 at 18% gives
                    ' 118 / 1.18 = 100. The same flag and currency handling repeats in each branch
                    ' below.
                    If cFIYAT.STKFIYKDVFLAG = 1 Then
                        If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                            ' With a currency code, the foreign-currency amount goes to
                            ' txtDOVIZLIFIYAT and the local price is that amount times
                            ' GetDovizKuru: 59 at 18% gives 50, and at a rate of 30 the local
                            ' price is 1500.
                            txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                            lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                            lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                            txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1) * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                        Else
                            ' Without a currency code the currency box and labels are blanked, so
                            ' values from an earlier item do not remain.
                            txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                            txtDOVIZLIFIYAT.Text = ""
                            lblDOVIZKODU.Text = ""
                            lblDOVIZTURU.Text = ""
                        End If
                    Else
                        If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                            ' An unflagged price skips the VAT division, but a currency price is
                            ' still multiplied by the exchange rate.
                            txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR
                            lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                            lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                            txtFIYAT.Text = cFIYAT.STKFIYTUTAR * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                        Else
                            txtFIYAT.Text = cFIYAT.STKFIYTUTAR
                            txtDOVIZLIFIYAT.Text = ""
                            lblDOVIZKODU.Text = ""
                            lblDOVIZTURU.Text = ""
                        End If
                    End If
                    ' SIPHARFIYTIP keeps the price list number that produced this line's price.
                    SIPHARFIYTIP = cCARFIYAT.CARFIYNO
                End If
            ElseIf GCFLAG = typGirisCikisFlag.Cikis And Trim(cCARKART.CARSTKSATISFIYNO) <> "" And Not (MAINIADE = typNormalIade.Iade And Trim(cCARKART.CARSTKALISFIYNO) <> "") Then
                ' Exit slip with a customer sales list: used unless the slip is a return and the
                ' customer also has a purchase list, a case the return branch further down takes.
                cFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKSATISFIYNO)
                If cFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1) * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If
                SIPHARFIYTIP = cCARKART.CARSTKSATISFIYNO

            ElseIf GCFLAG = typGirisCikisFlag.Giris And Trim(cCARKART.CARSTKALISFIYNO) <> "" And Not (MAINIADE = typNormalIade.Iade And Trim(cCARKART.CARSTKSATISFIYNO) <> "") Then
                ' Entry slip with a customer purchase list: used unless the slip is a return and
                ' the customer also has a sales list, a case the next branch takes.
                cFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKALISFIYNO)
                If cFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1) * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If
                SIPHARFIYTIP = cCARKART.CARSTKALISFIYNO
            ElseIf GCFLAG = typGirisCikisFlag.Giris And Trim(cCARKART.CARSTKSATISFIYNO) <> "" And MAINIADE = typNormalIade.Iade Then
                ' Return entry slips take the sales list, even when the customer also has a
                ' purchase list number.
                cFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKSATISFIYNO)
                If cFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1) * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If
                SIPHARFIYTIP = cCARKART.CARSTKSATISFIYNO
            ElseIf GCFLAG = typGirisCikisFlag.Cikis And Trim(cCARKART.CARSTKALISFIYNO) <> "" And MAINIADE = typNormalIade.Iade Then
                ' Return exit slips take the purchase list, even when the customer also has a
                ' sales list number.
                cFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKALISFIYNO)
                If cFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1) * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If
                SIPHARFIYTIP = cCARKART.CARSTKALISFIYNO
            Else
                ' Fallback for every remaining case, including customers with no applicable list:
                ' the slip's MAINFIYTIP price type is used and recorded.
                cFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", MAINFIYTIP)
                If cFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1) * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR / ((dbKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR * GetDovizKuru(cFIYAT.STKFIYDOVKOD, cFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If
                SIPHARFIYTIP = MAINFIYTIP
            End If
            'Eğer son girişten yapılmış stok hareketi varsa ona göre fiyat değerinin getirilmesi için OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin kodu çalıştırılarak.
            OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin()
            ' The barcode box is cleared once the item is resolved, after the last-price routine
            ' above has run over the price fields.
            txtBARKOD.Text = ""
            glb_timer &= "-stok Fiyat getir sonrası-"
            glb_timer = glb_timer & " " & Now.TimeOfDay.ToString & vbNewLine
        End If
        If bFound = False Then Exit Function
        'Miktar bağlı field boş ida Miktar=1 yapıldı.
        If txtMIKTAR.Text = "" Or txtMIKTAR.Text = "0" Then
            ' Only reached when the quantity box is empty or exactly "0", so a quantity already
            ' typed is kept. With this setting at 1 the stock's barcode multiplier becomes the
            ' quantity; otherwise the quantity is 1.
            If glb_bFisMiktardaBarkodKatsayisiniGetir = 1 Then
                'LOCAL ÇALIŞIYOR
                If bOnlineStokKart = 0 Then
                    Dim cmdLocalBarkod As SqlCeCommand
                    Dim ObjectSqlCeLReader As SqlCeDataReader

                    cmdLocalBarkod = New SqlCeCommand
                    cmdLocalBarkod.Connection = dbConnCE
                    cmdLocalBarkod.CommandText = "SELECT  tbSTKBARKOD.STKBARKATSAYI  FROM tbSTKBARKOD" & _
                                           " WHERE STKBARSTKKOD =@STKBARSTKKOD"
                    ' The first barcode row returned for the trimmed stock code supplies the
                    ' multiplier; the query has no ORDER BY, so with several barcode rows the
                    ' database's row order decides which one.
                    cmdLocalBarkod.Parameters.Add(New SqlCeParameter("@STKBARSTKKOD", Trim(cSTKKART.STKKOD)))
                    ObjectSqlCeLReader = cmdLocalBarkod.ExecuteReader

                    If ObjectSqlCeLReader.Read Then
                        ' A row's value replaces the default 1, e.g. a multiplier of 12 makes the
                        ' quantity 12; with no row the quantity becomes 1.
                        dMikKatSayi = IfDBNull(ObjectSqlCeLReader("STKBARKATSAYI"), 0)
                    End If
                    ObjectSqlCeLReader.Close()
                    ObjectSqlCeLReader.Dispose()
                    cmdLocalBarkod.Dispose()
                Else
                    Dim cmdOnlineBarkod As SqlCommand
                    Dim ObjectOnlineReader As SqlDataReader
                    cmdOnlineBarkod = New SqlCommand
                    ' StartDBConn is called again because the stock lookup above ran StopDBConn
                    ' unless bFormEdit was set; a failure here returns False even though the item
                    ' and price fields are already filled.
                    If Not (StartDBConn()) Then
                        MsgBox("Uzak sunucu bağlantısı yapılamadı!", 64)
                        Exit Function
                    End If
                    cmdOnlineBarkod.Connection = dbConn
                    cmdOnlineBarkod.CommandText = "SELECT  STKBARKOD.STKBARKATSAYI  FROM STKBARKOD" & _
                                        " WHERE STKBARSTKKOD =@STKBARSTKKOD"
                    cmdOnlineBarkod.Parameters.Add(New SqlParameter("@STKBARSTKKOD", Trim(cSTKKART.STKKOD)))
                    ObjectOnlineReader = cmdOnlineBarkod.ExecuteReader

                    If ObjectOnlineReader.Read Then
                        dMikKatSayi = IfDBNull(ObjectOnlineReader("STKBARKATSAYI"), 0)
                    End If
                    ObjectOnlineReader.Close()
                    cmdOnlineBarkod.Dispose()
                    If Not bFormEdit Then StopDBConn()
                End If
                ' CStr formats the multiplier with the current culture's number format.
                txtMIKTAR.Text = CStr(dMikKatSayi)
            Else
                txtMIKTAR.Text = "1"
            End If
        End If
        'Bulunan kod'a ait birim miktar'ını çarpanla çarp...
        If dMiktar > 0 Then
            txtMIKTAR.Text = CStr(dMiktar)
        End If
        ' Independent of the first quantity: with this setting at 1 an empty second quantity
        ' becomes 1, while a value already present is kept.
        If glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = 1 And txtMIKTAR2.Text = "" Then
            txtMIKTAR2.Text = "1"
        End If

        ' Success is reported only after the lookup, pricing and quantity defaults have all
        ' completed.
        FindCode = True
        Exit Function

ErrorHandler:
        ' Any runtime error above lands here; each reader is closed only if it was created,
        ' StopDBConn runs unless bFormEdit is set, and the error number and text are shown,
        ' leaving the return value False.
        If Not (sdrLocal Is Nothing) Then
            sdrLocal.Close()
        End If
        If Not (sdrOnline Is Nothing) Then
            sdrOnline.Close()
        End If

        'Stop db connection
        If Not bFormEdit Then StopDBConn()
        MsgBox("(FindCode) Hata:" & Err.Number & "-" & Err.Description)

    End Function

End Class
