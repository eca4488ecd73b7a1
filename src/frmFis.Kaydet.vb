' Saves the current voucher on this form (stock voucher, invoice, delivery note or order, chosen
' by ModulNo) when the user presses the save button. btnKaydet_Click asks for confirmation and
' calls Kaydet, which validates the account and date, asks the optional print questions, runs
' order-closing quantity checks and then calls the module's own Kaydet_* routine. A positive
' record ID from that routine counts as success. On success Kaydet advances and persists the next
' document numbers, optionally sends the account cards and invoice to the remote server, and
' offers to print using the same record ID.
#Region " Option Statements "

Option Explicit On

#End Region

#Region " Imports Statements "

Imports System.Data.SqlClient
Imports System.Math

#End Region

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Declarations "

#End Region

#Region " Kaydet "

    ''' <summary>
    ''' Returns True only after a successful save. Any early exit before the save step returns False
    ''' without writing anything. The error handler shows the error and keeps the value already
    ''' assigned, so an error raised after success (for example while advancing numbers or sending)
    ''' still returns True.
    ''' </summary>
    Private Function Kaydet() As Boolean

        On Error GoTo Hata_Kaydet

        Dim RecID As Long
        Dim Cevap As MsgBoxResult = MsgBoxResult.No
        Dim Soru As MsgBoxResult = MsgBoxResult.No

        Kaydet = False

        ' Invoices, delivery notes and orders need an account card. If none is selected,
        ' CariSelect(True) is called and the function returns False, so the user has to press save
        ' again.
        If Me.ModulNo = ModuleNumber.Faturalar Or Me.ModulNo = ModuleNumber.Irsaliyeler Or Me.ModulNo = ModuleNumber.Siparisler Then
            If cCARKART.CARKOD = "" Then
                MsgBox("Lütfen Cari Kart seçiniz!", 64)
                CariSelect(True)
                Exit Function
            End If

        End If

        ' A rejected date returns False before any dialog or save.
        If Tarih_kontrol(dtTarih.Value) = False Then Exit Function

        'Genelaciklama1 yazdırılsın mı?
        If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 = 1 Then
            Cevap = MsgBox("Fiş yazdırılsın mı?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Cevap = MsgBoxResult.No Then txtACIKLAMA1.Text = ""
            GoTo Son
        End If

        'Genelaciklama2 yazdırılsın mı?
        If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 = 1 Then
            Cevap = MsgBox("Fiş yazdırılsın mı?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Cevap = MsgBoxResult.No Then txtACIKLAMA2.Text = ""
            GoTo Son
        End If

        'Genelaciklama3 yazdırılsın mı?
        If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 = 1 Then
            Cevap = MsgBox("Fiş yazdırılsın mı?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Cevap = MsgBoxResult.No Then txtACIKLAMA3.Text = ""
            GoTo Son
        End If
Son:

        ' Each save routine returns the new record ID. A ModulNo outside these four leaves RecID
        ' at 0, which the check below treats as a failed save.
        Select Case Me.ModulNo
            Case ModuleNumber.StokFisleri
                RecID = Kaydet_STOK(Me.FTNO, False)
            Case ModuleNumber.Faturalar
                RecID = Kaydet_FATURA(Me.FTNO)
            Case ModuleNumber.Irsaliyeler
                RecID = Kaydet_IRSALIYE(Me.FTNO)
            Case ModuleNumber.Siparisler

                ' This check only applies to order-closing voucher types. Rows are scanned from
                ' index 1 up to UBound(Satir), so element 0 is never checked. The first row whose
                ' quantity is below the ordered quantity (for example MIKTAR 5 against SipMiktar
                ' 8) triggers one question. "No" aborts with False, and "Yes" stops the scan.
                If glb_bSiparistenSevkTamDegilIseUyar = 1 Then
                    If Me.FTNO = SiparisFTNO.YurtDisiSatisSiparisKapamaFisi Or Me.FTNO = SiparisFTNO.YurtIciSatisSiparisKapamaFisi Or Me.FTNO = SiparisFTNO.AlisSiparisKapamaFisi Or Me.FTNO = SiparisFTNO.UretimdenCikisSiparisKapamaFisi Or Me.FTNO = SiparisFTNO.UretimeGirisSiparisKapamaFisi Then
                        For i As Integer = 1 To UBound(Satir)
                            With Satir(i)
                                If .MIKTAR < .SipMiktar Then
                                    Soru = MsgBox("Kapanmamış siparişler var.Devam edilsin mi?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                                    If Soru = MsgBoxResult.No Then
                                        Exit Function
                                    End If
                                    Exit For
                                End If
                            End With
                        Next
                    End If
                End If

                ' This is the same scan but uses <>, so it also catches over-shipment (for example
                ' MIKTAR 10 against SipMiktar 8). If both flags are on and a row is short, the
                ' user is asked twice, once in each block.
                If glb_bSiparistenSevkEksikVeyaFazlaIseUyar = 1 Then
                    If Me.FTNO = SiparisFTNO.YurtDisiSatisSiparisKapamaFisi Or Me.FTNO = SiparisFTNO.YurtIciSatisSiparisKapamaFisi Or Me.FTNO = SiparisFTNO.AlisSiparisKapamaFisi Or Me.FTNO = SiparisFTNO.UretimdenCikisSiparisKapamaFisi Or Me.FTNO = SiparisFTNO.UretimeGirisSiparisKapamaFisi Then
                        For i As Integer = 1 To UBound(Satir)
                            With Satir(i)
                                If .MIKTAR <> .SipMiktar Then
                                    Soru = MsgBox("Sipariş açma ve kapatma arasında fark var.Devam edilsin mi?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                                    If Soru = MsgBoxResult.No Then
                                        Exit Function
                                    End If
                                    Exit For
                                End If
                            End With
                        Next
                    End If
                End If
                RecID = Kaydet_SIPARIS(Me.FTNO)
        End Select

        ' The save counts as successful only when RecID is greater than 0. From this point Kaydet
        ' is already True, so later failures do not undo it.
        If RecID > 0 Then
            bKaydedildi = True
            Kaydet = True

            ' For each non-empty document number box, IncBelgeNo derives the next number from the
            ' saved one. That number goes into the module's global and is persisted by SaveSetting
            ' under the global's own name, so the next voucher of the same kind starts from it.
            ' Empty boxes leave their stored series unchanged.
            If Trim(Me.txtEVRAKNO1.Text) <> "" Then

                Select Case Me.ModulNo
                    Case ModuleNumber.StokFisleri
                        glb_sEvrakNoStokFis1 = IncBelgeNo(Me.txtEVRAKNO1.Text, False, False)
                        SaveSetting("glb_sEvrakNoStokFis1", glb_sEvrakNoStokFis1)
                    Case ModuleNumber.Faturalar
                        glb_sEvrakNoFatura1 = IncBelgeNo(Me.txtEVRAKNO1.Text, False, False)
                        SaveSetting("glb_sEvrakNoFatura1", glb_sEvrakNoFatura1)
                    Case ModuleNumber.Irsaliyeler
                        glb_sEvrakNoIrsalye1 = IncBelgeNo(Me.txtEVRAKNO1.Text, False, False)
                        SaveSetting("glb_sEvrakNoIrsalye1", glb_sEvrakNoIrsalye1)
                    Case ModuleNumber.Siparisler
                        ' For orders, SIPGENFTACKAPA picks the series: 1 uses the opening series
                        ' and 2 uses the closing series. Any other value stores nothing.
                        If Me.cSIPGENFISTIP.SIPGENFTACKAPA = 1 Then
                            glb_sEvrakNoSiparisAcma1 = IncBelgeNo(Me.txtEVRAKNO1.Text, False, False)
                            SaveSetting("glb_sEvrakNoSiparisAcma1", glb_sEvrakNoSiparisAcma1)
                        ElseIf Me.cSIPGENFISTIP.SIPGENFTACKAPA = 2 Then
                            glb_sEvrakNoSiparisKapama1 = IncBelgeNo(Me.txtEVRAKNO1.Text, False, False)
                            SaveSetting("glb_sEvrakNoSiparisKapama1", glb_sEvrakNoSiparisKapama1)
                        End If
                End Select
            End If

            If Trim(Me.txtEVRAKNO2.Text) <> "" Then

                Select Case Me.ModulNo
                    Case ModuleNumber.StokFisleri
                        glb_sEvrakNoStokFis2 = IncBelgeNo(Me.txtEVRAKNO2.Text, False, False)
                        SaveSetting("glb_sEvrakNoStokFis2", glb_sEvrakNoStokFis2)
                    Case ModuleNumber.Faturalar
                        glb_sEvrakNoFatura2 = IncBelgeNo(Me.txtEVRAKNO2.Text, False, False)
                        SaveSetting("glb_sEvrakNoFatura2", glb_sEvrakNoFatura2)
                    Case ModuleNumber.Irsaliyeler
                        glb_sEvrakNoIrsalye2 = IncBelgeNo(Me.txtEVRAKNO2.Text, False, False)
                        SaveSetting("glb_sEvrakNoIrsalye2", glb_sEvrakNoIrsalye2)
                    Case ModuleNumber.Siparisler
                        If Me.cSIPGENFISTIP.SIPGENFTACKAPA = 1 Then
                            glb_sEvrakNoSiparis2 = IncBelgeNo(Me.txtEVRAKNO2.Text, False, False)
                            SaveSetting("glb_sEvrakNoSiparis2", glb_sEvrakNoSiparis2)
                        ElseIf Me.cSIPGENFISTIP.SIPGENFTACKAPA = 2 Then
                            glb_sEvrakNoSiparisKapama2 = IncBelgeNo(Me.txtEVRAKNO2.Text, False, False)
                            SaveSetting("glb_sEvrakNoSiparisKapama2", glb_sEvrakNoSiparisKapama2)
                        End If
                End Select
            End If

            If Trim(Me.txtEVRAKNO3.Text) <> "" Then

                Select Case Me.ModulNo
                    Case ModuleNumber.StokFisleri
                        glb_sEvrakNoStokFis3 = IncBelgeNo(Me.txtEVRAKNO3.Text, False, False)
                        SaveSetting("glb_sEvrakNoStokFis3", glb_sEvrakNoStokFis3)
                    Case ModuleNumber.Faturalar
                        glb_sEvrakNoFatura3 = IncBelgeNo(Me.txtEVRAKNO3.Text, False, False)
                        SaveSetting("glb_sEvrakNoFatura3", glb_sEvrakNoFatura3)
                    Case ModuleNumber.Irsaliyeler
                        glb_sEvrakNoIrsalye3 = IncBelgeNo(Me.txtEVRAKNO3.Text, False, False)
                        SaveSetting("glb_sEvrakNoIrsalye3", glb_sEvrakNoIrsalye3)
                    Case ModuleNumber.Siparisler
                        If Me.cSIPGENFISTIP.SIPGENFTACKAPA = 1 Then
                            glb_sEvrakNoSiparis3 = IncBelgeNo(Me.txtEVRAKNO3.Text, False, False)
                            SaveSetting("glb_sEvrakNoSiparis3", glb_sEvrakNoSiparis3)
                        ElseIf Me.cSIPGENFISTIP.SIPGENFTACKAPA = 2 Then
                            glb_sEvrakNoSiparisKapama3 = IncBelgeNo(Me.txtEVRAKNO3.Text, False, False)
                            SaveSetting("glb_sEvrakNoSiparisKapama3", glb_sEvrakNoSiparisKapama3)
                        End If
                End Select
            End If

            'Son fişi Hemen Gönder 
            If Me.ModulNo = ModuleNumber.Faturalar And glb_bSonFisiHemenGonder = 1 Then

                Dim ConnOpen As Boolean = False
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", 64)

                    GoTo CikDevamEt

                Else
                    ConnOpen = True
                    versiyon_kontrol_server()

                    If Not SendCariToServer() Then
                        MsgBox("Cari kartlar sisteme gönderilemedi!", 64)
                        GoTo CikDevamEt
                    End If

                    If Not Send_tbFATFIS() Then
                        MsgBox("Fatura kartlar sisteme gönderilemedi!", 64)
                        GoTo CikDevamEt
                    End If

CikDevamEt:
                End If

            End If

            ' If any of the three description-question flags is 1, the function returns True here
            ' without the print prompt or printing.
            If glb_bFisYazdirilmasin = 0 Then

                'Genelaciklama1 yazdırılsın mı?
                If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 = 1 Then
                    Exit Function
                End If

                'Genelaciklama2 yazdırılsın mı?
                If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 = 1 Then
                    Exit Function
                End If

                'Genelaciklama3 yazdırılsın mı?
                If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 = 1 Then
                    Exit Function
                End If

                ' When glb_bFisYazdirirkenUyarma is not 0, the voucher prints without asking.
                If glb_bFisYazdirirkenUyarma = 0 Then
                    Cevap = MsgBox("Fiş yazdırılsın mı?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                Else
                    Cevap = MsgBoxResult.Yes
                End If

                If Cevap = Microsoft.VisualBasic.MsgBoxResult.Yes Then

                    ' Each print routine receives the RecID just returned by the save, so the
                    ' record printed is the one that was written.
                    Select Case Me.ModulNo
                        Case ModuleNumber.StokFisleri
                            PrintStokFis(RecID)
                        Case ModuleNumber.Faturalar
                            PrintFatura(RecID)
                        Case ModuleNumber.Irsaliyeler
                            PrintIrsaliye(RecID)
                        Case ModuleNumber.Siparisler
                            PrintSiparis(RecID)
                    End Select

                End If
            End If

        Else
            ' If the save routine returned 0 or less, the document numbers, the send and the print
            ' steps are all skipped.
            bKaydedildi = False
            Exit Function
        End If

        ' This keeps a normal return from falling through into the error handler.
        Exit Function

HATA_Kaydet:

        MsgBox("(Kaydet) Hata:" & Err.Number & "-" & Err.Description)

    End Function

#End Region

#Region " btnKaydet_Click "

    ''' <summary>
    ''' The whole save is gated behind a Yes/No confirmation. After a successful save the button is
    ''' disabled, which stops the same voucher from being saved again from this form.
    ''' </summary>
    Private Sub btnKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click

        On Error GoTo HATA_btnKaydet_Click

        If MsgBox("Kaydetmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Kaydet?") <> MsgBoxResult.Yes Then Exit Sub

        If Kaydet() = True Then

            Me.btnKaydet.Enabled = False

            ' When glb_bFisKayitOldugundaKapatma is 1, the form stays open after saving. Otherwise
            ' Result is set to Ok before the form closes, so the code that opened the form can
            ' tell that a save happened.
            If glb_bFisKayitOldugundaKapatma = 1 Then
                Exit Sub
            Else
                Me.Result = MsgBoxResult.Ok
                Me.Close()
            End If
        End If

        Exit Sub

HATA_btnKaydet_Click:
        ' Errors raised here, or ones not handled inside Kaydet, are only shown in a message. The
        ' form stays open and the button state stays as it was.
        MsgBox("HATA:(btnKaydet_Click) " & Err.Number & " " & Err.Description)

    End Sub

#End Region

End Class
