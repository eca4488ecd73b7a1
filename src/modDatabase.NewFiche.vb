' Turns a numbered shortcut button into a new document form and, for some document kinds, an
' immediate upload to the remote server. It also creates the local print-design table, requests an
' index on the address table, and pushes pending visit records to the server. NewFiche reads the
' button's stored code and decodes its hundreds block into a module and a document type. It then
' opens the matching form and, if enabled, sends related data in a fixed order.
' Create_tbPrintDesigns and SendZiyaretToServer both work on the shared dbConnCE connection and,
' on any error, show a message box and return False.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports OpenNETCF
Partial Module modDatabase

    ''' <summary>
    ''' Only "1" to "9" are accepted; any other input returns Nothing without side effects. The
    ''' button's setting holds a code whose hundreds block picks the module and whose remainder is
    ''' the document type.
    ''' </summary>
    Public Function NewFiche(ByVal sbuf As String) As Object
        '*******************************************************************
        'NewFiche - Yeni Evrak Alınması
        '*******************************************************************
        Dim frmDigerIslemler As frmKisayollar
        Dim frmFaturalar As frmFis

        Dim sModuleCode As ModuleNumber
        Dim lSonNo As Long
        If Not IsNumeric(sbuf) Then
            Exit Function
        End If
        If Not (CLng(sbuf) >= 1 And CLng(sbuf) <= 9) Then
            Exit Function
        End If
        Dim lngNo As Long = CLng(sbuf)
        ' The default "" fails IsNumeric, so a button with no stored setting exits here, as does a
        ' stored 0 below.
        sbuf = GetSetting("ShortcutButton" & lngNo, "")
        If Not IsNumeric(sbuf) Then
            Exit Function
        End If
        lSonNo = CLng(sbuf)
        If lSonNo = 0 Then
            Exit Function
        End If

        ' Worked example: a stored 305 gives Faturalar with FTNO 5, and 3812 gives KasaFisi with
        ' 12. A code outside every block leaves sModuleCode at the enum's default value and lSonNo
        ' unreduced.
        If (lSonNo >= 300 And lSonNo < 400) Then
            sModuleCode = ModuleNumber.Faturalar
            lSonNo = lSonNo - 300
        ElseIf (lSonNo >= 100 And lSonNo < 200) Then
            sModuleCode = ModuleNumber.StokFisleri
            lSonNo = lSonNo - 100
        ElseIf (lSonNo >= 600 And lSonNo < 700) Then
            sModuleCode = ModuleNumber.Irsaliyeler
            lSonNo = lSonNo - 600
        ElseIf (lSonNo >= 800 And lSonNo < 900) Then
            sModuleCode = ModuleNumber.SiparisFisleri
            lSonNo = lSonNo - 800
        ElseIf (lSonNo >= 1700 And lSonNo < 1800) Then
            sModuleCode = ModuleNumber.Siparisler
            lSonNo = lSonNo - 1700
        ElseIf (lSonNo >= 3800 And lSonNo < 3900) Then
            sModuleCode = ModuleNumber.KasaFisi
            lSonNo = lSonNo - 3800
        ElseIf ((lSonNo >= 900) And (lSonNo < 1000)) Then
            sModuleCode = ModuleNumber.DigerIslemler
            lSonNo = lSonNo - 900
        End If

        ' These five modules share the frmFis form. FormNew runs the form, and Result is read
        ' after it returns.
        If sModuleCode = ModuleNumber.SiparisFisleri Or sModuleCode = ModuleNumber.StokFisleri Or sModuleCode = ModuleNumber.Faturalar _
            Or sModuleCode = ModuleNumber.Irsaliyeler Or sModuleCode = ModuleNumber.Siparisler Then
            frmFaturalar = New frmFis
            With frmFaturalar
                .ModulNo = sModuleCode
                .FTNO = lSonNo
                .Text = modZendaria.GetFisTipAciklama(sModuleCode, lSonNo)
                Call .FormNew()
                ' Data is uploaded only when the form reports Result 1 and glb_bSonFisiHemenGonder
                ' equals 1. Otherwise the form is simply disposed below.
                If .Result = 1 Then
                    'Son Fişi Hemen Yolla aktifse
                    If Not glb_bSonFisiHemenGonder = 1 Then
                    Else
                        Dim bStartDBConn As Boolean = False

                        ' Every exit from this upload path disposes the form first, because the
                        ' normal Dispose further down is skipped by Exit Function.
                        If Not StartDBConn() Then
                            MsgBox("Uzak sunucu bağlantısı yapılamadı!", vbInformation)
                            .Dispose()
                            Exit Function
                        Else
                            bStartDBConn = True
                        End If

                        versiyon_kontrol_server()

                        ' Parti and cari records are sent before the document table. A failure at
                        ' any step stops the remaining sends, and the function returns without
                        ' further notice here.
                        If Not SendPartiToServer() Then
                            .Dispose()
                            Exit Function
                        End If
                        If Not SendCariToServer() Then
                            .Dispose()
                            Exit Function
                        End If
                        '*********************************************************************
                        If sModuleCode = ModuleNumber.Faturalar Then
                            If Not Send_tbFATFIS() Then
                                .Dispose()
                                Exit Function
                            End If
                        ElseIf sModuleCode = ModuleNumber.Irsaliyeler Then
                            If Not Send_tbIRSFIS() Then
                                .Dispose()
                                Exit Function
                            End If
                        ElseIf sModuleCode = ModuleNumber.Siparisler Then
                            If Not Send_tbSIPFIS() Then
                                .Dispose()
                                Exit Function
                            End If
                        ElseIf sModuleCode = ModuleNumber.StokFisleri Then
                            If Not Send_tbSTKFIS() Then
                                .Dispose()
                                Exit Function
                            End If
                        ElseIf sModuleCode = ModuleNumber.SiparisFisleri Then

                        End If
                        '*********************************************************************
                    End If
                End If
                .Dispose()
            End With
        End If

        ' Cash documents use their own form and are never uploaded from here, whatever the form's
        ' outcome.
        If sModuleCode = ModuleNumber.KasaFisi Then

            Dim frmFis As New frmKasaFis
            With frmFis
                .ModulNo = sModuleCode
                .FTNO = lSonNo
                .Text = modZendaria.GetFisTipAciklama(sModuleCode, lSonNo)
                .FormNew()
                .Dispose()
            End With

        End If

        ' For the other-operations block, the remainder picks one action from DigerFTNO. An
        ' unlisted remainder does nothing.
        If sModuleCode = ModuleNumber.DigerIslemler Then
            Select Case lSonNo
                Case DigerFTNO.SendToserverAll
                    frmDigerIslemler = New frmKisayollar
                    frmDigerIslemler.SendToServerAll()
                    frmDigerIslemler.Dispose()
                Case DigerFTNO.ClearAll

                    frmDigerIslemler = New frmKisayollar
                    frmDigerIslemler.ClearAll()
                    frmDigerIslemler.Dispose()


                Case DigerFTNO.StokSorgu
                    Dim frmStokSorgu As New frmStokSorgu

                    frmStokSorgu.FormShow()
                    frmStokSorgu.Dispose()
                Case Else

            End Select
        End If

    End Function

    ''' <summary>
    ''' Checks INFORMATION_SCHEMA for the table, optionally drops it, and creates it if absent.
    ''' Returns True when all steps succeed. Any error jumps to hata, which reports it and leaves
    ''' the result False.
    ''' </summary>
    Public Function Create_tbPrintDesigns(Optional ByVal bForceRecreate As Boolean = False) As Boolean
        On Error GoTo hata
        Dim oComm As SqlServerCe.SqlCeCommand
        Dim oRdr As SqlServerCe.SqlCeDataReader
        Create_tbPrintDesigns = False
        Dim bExist As Boolean
        oComm = New SqlServerCe.SqlCeCommand
        bExist = False

        oComm.Connection = dbConnCE
        oComm.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbPrintDesigns'"
        oRdr = oComm.ExecuteReader
        If oRdr.Read Then
            bExist = True
        End If
        oRdr.Close()
        oRdr.Dispose()
        oComm.Dispose()

        ' bForceRecreate has an effect only when the table already exists. A missing table is
        ' simply created.
        If bExist And bForceRecreate Then
            oComm = New SqlServerCe.SqlCeCommand
            oComm.Connection = dbConnCE
            oComm.CommandText = "DROP TABLE tbPrintDesigns"
            oComm.ExecuteNonQuery()
            oComm.Dispose()
            bExist = False
        End If

        If Not bExist Then
            oComm = New SqlServerCe.SqlCeCommand
            oComm.Connection = dbConnCE
            ' MID is an auto-numbered column starting at 1. The integer columns default to 0 when
            ' omitted on insert.
            oComm.CommandText = "CREATE TABLE tbPrintDesigns (MID INT IDENTITY(1,1),prn_RECno INT DEFAULT 0, prn_lastup_date DATETIME , prn_ana_evrak_turu INT DEFAULT 0, prn_dizayn_adi nVARCHAR(50))"
            oComm.ExecuteNonQuery()
            oComm.Dispose()

        End If

        Create_tbPrintDesigns = True
        Exit Function
hata:
        MsgBox("(Create_tbPrintDesigns) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Passes the table name and the two key columns ADRKOD1 and ADRITEMNO to CreateIndexCE. No
    ''' value is assigned to the return, so callers get Nothing.
    ''' </summary>
    Public Function CreateIndexCE_tbADRESLER()

        CreateIndexCE("tbADRESLER", "ADRKOD1,ADRITEMNO", False, False)

    End Function

    ''' <summary>
    ''' Each local visit row with bTransfer 0 is loaded, inserted online, and marked 1 locally only
    ''' if the insert succeeded. All marked rows are then deleted, so failed rows remain for a later
    ''' run. Returns True on completion and False after any error.
    ''' </summary>
    Public Function SendZiyaretToServer() As Boolean
        On Error GoTo hata

        Dim oCommCE As SqlServerCe.SqlCeCommand
        Dim oRdrCE As SqlServerCe.SqlCeDataReader


        Dim oItem As clsZIYARET_HAREKETLERI

        oCommCE = New SqlServerCe.SqlCeCommand
        oItem = New clsZIYARET_HAREKETLERI(True)
        oCommCE.Connection = dbConnCE

        oCommCE.CommandText = "SELECT ID FROM tbZIYARET_HAREKETLERI WHERE bTransfer = 0 "
        oRdrCE = oCommCE.ExecuteReader

        Do While oRdrCE.Read
            ' A fresh object per row keeps fields from a previous row from carrying into the next
            ' one.
            oItem = New clsZIYARET_HAREKETLERI(True)
            oItem.ID = CLng(oRdrCE.Item("ID"))

            oItem.Select_Local()
            If oItem.Insert_Online Then
                oItem.bTransfer = 1
                oItem.Update_Local()
            End If
        Loop
        oRdrCE.Close()
        oRdrCE.Dispose()

        'sadece transfer edilmisleri sil
        oCommCE.CommandText = "DELETE FROM tbZIYARET_HAREKETLERI WHERE bTransfer = 1 "
        ' Rows already marked 1 before this call are removed as well, not just the ones marked in
        ' this run.
        oCommCE.ExecuteNonQuery()
        oCommCE.Dispose()
        SendZiyaretToServer = True

        Exit Function

hata:
        ' The reader is closed only if it was created, since the error may occur before
        ' ExecuteReader. The command is not disposed on this path.
        If oRdrCE IsNot Nothing Then
            oRdrCE.Close()
            oRdrCE.Dispose()
        End If
        MsgBox("HATA(SendZiyaretToServer): " & Err.Number & " " & Err.Description)
    End Function

End Module
