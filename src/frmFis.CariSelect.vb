' Picks the account record for the slip, fills the two warehouse combos, manages the barcode box's
' focus colour and keyboard, and opens the line-entry form. CariSelect replaces cCARKART, either
' by loading a configured default code (locally or online) or through a selection dialog. It then
' copies the account's fields into the header boxes and may chain into CariAdresSelect.
' LoadComboDepolar reads warehouse codes from the local SQL CE database or the remote SQL Server,
' depending on glb_bOnlineDepoKart. cmdSec_Click checks for an account, hands the form's state to
' frmFisItem, enforces line limits, then calls InsertItemList and RefreshItemList.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Cari"

    ''' <summary>
    ''' Passing True always shows the selection dialog, even when a default account is configured.
    ''' </summary>
    Private Sub cmdCariSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCariSelect.Click

        If (CariSelect(True) = False) Then Exit Sub

    End Sub

    Private Function CariSelect(Optional ByVal bReSelect As Boolean = False) As Boolean

        ' The result stays False until every header field is filled; any runtime error jumps to
        ' L0, which returns False without a message.
        CariSelect = False

        On Error GoTo L0

        ' The previous record is kept so that a cancelled dialog can restore it.
        Dim cOld As clsCARKART = cCARKART

        cCARKART = New clsCARKART(True)

        ' The default account is used only when the flag is 1 and the caller did not ask to
        ' reselect, so the button never takes this path.
        If glb_bUseDefaultCari = 1 And bReSelect = False Then
            cCARKART.CARKOD = glb_sDefaultCariKod
            If bOnlineCariKart = 0 Then
                If cCARKART.Select_Local() = False Then Exit Function
            Else
                If cCARKART.Select_Online() = False Then Exit Function
            End If
        Else

            Dim frmCariSel As New frmCariKartSelect
            With frmCariSel
                .FormSelect()
                If .Result = Microsoft.VisualBasic.MsgBoxResult.Ok Then
                    cCARKART = .cCARKART
                Else
                    ' On cancel the old record comes back; if there was none, the new empty record
                    ' stays in cCARKART.
                    If Not (cOld Is Nothing) Then cCARKART = cOld
                    .Dispose()
                    Exit Function
                End If
                .Dispose()
            End With
        End If

        Me.txtCARKOD.Text = cCARKART.CARKOD
        Me.txtCARUNVAN.Text = cCARKART.CARUNVAN
        Me.txtCARDOVKOD1.Text = cCARKART.CARDOVKOD1
        Me.txtVERGIDAIRE.Text = cCARKART.CARVERDAIRE
        Me.txtVERGIHESAPNO.Text = cCARKART.CARVERHESNO
        ' The due date is today plus the account's CARMUAFGUN days, e.g. 30 gives a date thirty
        ' days from today.
        Me.dtVadeTarihi.Value = DateTime.Today.AddDays(cCARKART.CARMUAFGUN)
        ' The discount box is overwritten only for a positive rate; zero or a negative value
        ' leaves its current text.
        If cCARKART.CARISKYUZ > 0 Then
            Me.txtIndirimOran1.Text = cCARKART.CARISKYUZ
        End If

        ' The address prompt's outcome does not change CariSelect's True result.
        If glb_bCariAdresSorulsun = 1 Then CariAdresSelect()

        CariSelect = True

        Exit Function

L0:

    End Function

    Private Function CariAdresSelect() As Boolean

        On Error GoTo L0

        CariAdresSelect = False

        ' With no account code the dialog is skipped and the function returns False.
        If cCARKART.CARKOD <> "" Then

            Dim frmAdresSel As New frmAdresSelect
            With frmAdresSel
                .FormSelect(cCARKART.CARKOD)
                If .Result = Windows.Forms.DialogResult.OK Then
                    Me.txtADRITEMNO.Text = .cADRESLER.ADRITEMNO
                    Me.txtADRADRES1.Text = .cADRESLER.ADRADRES1
                    Me.txtADRADRES2.Text = .cADRESLER.ADRADRES2
                    Me.txtADRADRES3.Text = .cADRESLER.ADRADRES3
                    Me.txtADRPOSTAKOD.Text = .cADRESLER.ADRPOSTAKOD
                    Me.txtADRULKE.Text = .cADRESLER.ADRULKE
                    Me.txtADRIL.Text = .cADRESLER.ADRIL
                    Me.txtADRILCE.Text = .cADRESLER.ADRILCE
                    Me.txtAdresKod.Text = .sAdresKod
                    ' True only when the user confirms an address; a cancel leaves the address
                    ' boxes unchanged.
                    CariAdresSelect = True
                End If
                .Dispose()
            End With

        End If

        Exit Function

L0:

        MsgBox("HATA:(CariAdresSelect) " & Err.Number & " " & Err.Description)

    End Function

#End Region

    Private Function LoadComboDepolar() As Boolean

        On Error GoTo L0

        Dim dbCmdCE As SqlCeCommand
        Dim dbReaderCE As SqlCeDataReader

        Dim dbCmd As SqlCommand
        Dim dbReader As SqlDataReader

        LoadComboDepolar = False

        ' Both combos start with a blank entry so no warehouse need be chosen, and both receive
        ' the same list.
        Me.cboDepo.Items.Clear()
        Me.cboDepo.Items.Add("")

        Me.cboKarsiDepo.Items.Clear()
        Me.cboKarsiDepo.Items.Add("")

        If glb_bOnlineDepoKart = 0 Then

            dbCmdCE = New SqlCeCommand

            ' The local connection must already be open; this method never opens it.
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanına bağlantısı yok!", MsgBoxStyle.Information)
                Exit Function
            End If

            dbCmdCE.Connection = dbConnCE

            dbCmdCE.CommandText = "SELECT DEPKOD,DEPADI FROM tbDEPO  ORDER BY DEPKOD"

            dbReaderCE = dbCmdCE.ExecuteReader()

            While dbReaderCE.Read()

                ' Only DEPKOD is shown; DEPADI is read but not used.
                Me.cboDepo.Items.Add(dbReaderCE.Item("DEPKOD"))
                Me.cboKarsiDepo.Items.Add(dbReaderCE.Item("DEPKOD"))

            End While

            dbReaderCE.Close()
            dbReaderCE.Dispose()
            dbCmdCE.Dispose()

        Else

            dbCmd = New SqlCommand()

            ' The remote connection is opened for this call and closed by StopDBConn once the
            ' reader is done.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If

            dbCmd.Connection = dbConn

            ' NOLOCK reads without taking shared locks, so uncommitted rows may appear.
            dbCmd.CommandText = "SELECT DEPKOD,DEPADI FROM DEPO WITH (NOLOCK) ORDER BY DEPKOD"

            dbReader = dbCmd.ExecuteReader()

            While dbReader.Read()

                Me.cboDepo.Items.Add(dbReader.Item("DEPKOD"))
                Me.cboKarsiDepo.Items.Add(dbReader.Item("DEPKOD"))

            End While

            dbReader.Close()
            StopDBConn()

        End If

        LoadComboDepolar = True

        Exit Function

L0:

        If Not (dbReaderCE Is Nothing) Then
            dbReaderCE.Close()
        End If

        If Not (dbReader Is Nothing) Then
            dbReader.Close()
        End If

        If Not (dbCmd Is Nothing) Then
            dbCmd.Dispose()
        End If

        ' Only the remote connection is closed on error; the local connection is left as it was.
        If glb_bOnlineDepoKart <> 0 AndAlso Not (dbConn Is Nothing) AndAlso dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If

        MsgBox("(LoadComboDepolar) - Hata:" & Err.Number & "-" & Err.Description)

    End Function

    Private Sub frmFis_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Every repaint moves focus back to the barcode box, ready for the next scan.
        Me.txtBarkod.Focus()

    End Sub

    Private Sub txtBarkod_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.LostFocus

        ' Gray while unfocused and white while focused shows whether scans will land here.
        Me.txtBarkod.BackColor = Color.Gray

    End Sub

    Private Sub txtBarkod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.GotFocus

        Me.txtBarkod.BackColor = Color.White

        ' The flag is compared as the string "1"; the input panel is enabled only if it is not
        ' already.
        If glb_bStokKoduGirerkenKlavyeAcilsin = "1" AndAlso Me.InputPanel1.Enabled = False Then
            Me.InputPanel1.Enabled = True
        End If

    End Sub

    Private Sub cmdSec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSec.Click

        On Error GoTo L0

        ' The account check applies only to invoice, waybill and order modules, and only while the
        ' grid shows no rows.
        If ModulNo = ModuleNumber.Faturalar Or ModulNo = ModuleNumber.Irsaliyeler Or ModulNo = ModuleNumber.Siparisler Then
            If Me.dgDetay.VisibleRowCount = 0 Then
                If cCARKART.CARKOD = "" Then
                    ' When an account is mandatory, the dialog is forced and entry stops if none
                    ' is chosen. Otherwise a Yes opens the dialog and exits, so the button must be
                    ' pressed again, while a No continues without an account.
                    If glb_bCariKartSecimiZorunlu = 1 Then
                        MsgBox("Cari Kart seçili değil! Lütfen Cari Kart seçiniz!", MsgBoxStyle.Information)
                        CariSelect(True)
                        If cCARKART.CARKOD = "" Then Exit Sub
                    Else
                        If MsgBox("Cari Kart seçili değil! Önce cari kart seçmek ister misiniz!", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            CariSelect(True)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        Dim iGrupla As Boolean = False

        Dim frmItem As New frmFisItem()

        With frmItem

            ' The item form receives the account, the existing lines, warehouse, slip number,
            ' module, price type, return flag and VAT rate before FormNew runs.
            .cCARKART = Me.cCARKART
            .clFisSatir.AddRange(Me.Satir)
            .GCFLAG = Me.GCFLAG
            .DEPKOD = Me.cboDepo.Text
            .FTNO = FTNO
            .ModulNo = ModulNo
            .MAINFIYTIP = MAINFIYTIP
            .MAINIADE = MAINIADE

            .FISGENKDVORAN = Me.txtKDVORAN.Text

            .FormNew()

            ' Grouping is set when grouping is on for all modules or for the current module alone.
            If .Result = MsgBoxResult.Ok Then

                'Eger tüm grupla seceneginde bu olsun
                If glb_GruplaTumu = 1 Or (glb_GruplaFatura = 1 And ModulNo = ModuleNumber.Faturalar Or
                                          glb_GruplaIrsaliye = 1 And ModulNo = ModuleNumber.Irsaliyeler Or
                                          glb_GruplaSiparis = 1 And ModulNo = ModuleNumber.Siparisler Or
                                          glb_GruplaAmbarFisi = 1 And ModulNo = ModuleNumber.StokFisleri) Then iGrupla = True
                'Miktar adedini hesapla
                Dim iMIKTAR As Integer = 0
                ' The count starts at index 1 and counts only lines with a positive quantity; e.g.
                ' quantities 2, 0 and 5 at indexes 1 to 3 give 2.
                For i As Integer = 1 To UBound(Satir) Step 1
                    If Satir(i).MIKTAR > 0 Then iMIKTAR = iMIKTAR + 1
                Next

                '  MAX ITEMS - 5 - DEMO VERSION -
                If glb_bDemo Then

                    ' Five counted lines already block a new one, so a demo slip holds at most
                    ' five.
                    If iMIKTAR >= 5 Then
                        MsgBox("Program DEMO olduğudan daha fazla ürün ekleyemezsiniz!", MsgBoxStyle.Information)
                        .Dispose()
                        Exit Sub
                    End If

                End If

                ' The check runs after the item was entered, so an item over the limit is
                ' discarded; e.g. a limit of 50 with 50 counted lines rejects it.
                If iMIKTAR >= glb_MaxSatirGiris Then
                    MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz!", MsgBoxStyle.Information)
                    .Dispose()
                    Exit Sub
                End If

                InsertItemList(.cFisSatir, True, iGrupla, False, "")
                RefreshItemList(False)

            End If

            .Dispose()

        End With

        ' The barcode box is cleared and refocused whether the item was accepted or cancelled.
        Me.txtBarkod.Text = ""
        Me.txtBarkod.Focus()

        Exit Sub

L0:

        MsgBox("HATA(cmdSec_Click): " & Err.Number & " " & Err.Description)

    End Sub

End Class
