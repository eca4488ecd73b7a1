''' <summary>
''' Lets the user view and edit local settings: the Depo, KarsiDepo and Kasa codes, the default
''' cari, the EvrakNo text fields, the two number formats, glb_sYeniBarkodOnek, the SATPLSKART, the
''' default price type and nine shortcut buttons. The constructor fills the combos from the local
''' SQL CE database (or from the remote server for Depo when glb_bOnlineDepoKart is nonzero). It
''' then copies the glb_ values into the controls and disables controls whose kisit_ setting is "0".
''' FormShow must be called to display the form: it puts the current Depo, KarsiDepo and Kasa codes
''' into the combos, refreshes the shortcut labels and opens the form modally. Two selection
''' handlers keep cSATPLSKART and cSTKFIYTIP in step with the combos, and the save button copies the
''' controls back into their globals and writes them with SaveSetting before closing.
''' </summary>
Public Class frmYerelAyarlar

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The Depo and Kasa lists are built once here, and FormShow later only sets their Text
        ' from the globals.
        LoadComboDepolar()
        LoadComboKasalar()
        LoadYerelAyarlar()

        ' Each kisit_ setting locks its controls only when it is exactly "0"; an empty or any
        ' other value leaves them enabled. Locked controls keep their loaded values, and cmdKaydet
        ' still saves those values unchanged.
        If GetSetting("kisit_YerelKisayol", "") = "0" Then
            cmdShortcut1.Enabled = False
            cmdShortcut2.Enabled = False
            cmdShortcut3.Enabled = False
            cmdShortcut4.Enabled = False
            cmdShortcut5.Enabled = False
            cmdShortcut6.Enabled = False
            cmdShortcut7.Enabled = False
            cmdShortcut8.Enabled = False
            cmdShortcut9.Enabled = False
        End If
        If GetSetting("kisit_DepoDegistirilebilsin", "") = "0" Then
            cboDepo.Enabled = False
            cboKarsiDepo.Enabled = False
        End If
        If GetSetting("kisit_KasaDegistirilebilsin", "") = "0" Then
            cboKasa.Enabled = False
        End If
        If GetSetting("kisit_PlasiyerDegistirilebilsin", "") = "0" Then
            cboSATPLSKART.Enabled = False
        End If
        If GetSetting("kisit_FiyatTipiDegistirilebilsin", "") = "0" Then
            cboVarsayilanFiyatTipi.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Holds the SATPLSKART currently picked in cboSATPLSKART: its SelectedIndexChanged handler
    ''' writes into it and cmdKaydet reads SATPLSKOD from it. Field initializers run before the
    ''' constructor body, so it already exists when the loaders set SelectedIndex.
    ''' </summary>
    Dim cSATPLSKART As New clsSATPLSKART(True)
    ''' <summary>
    ''' Holds the price type picked in cboVarsayilanFiyatTipi, with STKFTFIYNO 0 for the "&lt; TÜMÜ
    ''' &gt;" item; cmdKaydet saves its number.
    ''' </summary>
    Dim cSTKFIYTIP As New clsSTKFIYTIP(True)

    ''' <summary>
    ''' Copies the current glb_ values into the controls, reading the globals rather than stored
    ''' settings, except for the two formats, which come from GetSetting. Flags are integers where 1
    ''' means checked; for most checkboxes only 1 sets Checked, so any other value leaves the box in
    ''' its designer state.
    ''' </summary>
    Private Sub LoadYerelAyarlar()

        FillComboSATPLSKART()
        LoadCombo_FiyatTipi()

        If glb_bUseDefaultCari = 1 Then chkUseDefaultCari.Checked = True
        ' Called directly because setting Checked may not raise CheckStateChanged, for example
        ' when the flag is 0 and the box is already unchecked, and cmdCariSelect must still follow
        ' the box.
        chkUseDefaultCari_CheckStateChanged(Nothing, Nothing)


        If glb_bCariKartSecimiZorunlu = 1 Then chkCariKartSecimiZorunlu.Checked = True
        txtCARKOD.Text = glb_sDefaultCariKod
        txtCARUNVAN.Text = glb_sDefaultCariUnvan
        If glb_bCariAdresSecimiZorunlu = 1 Then chkCariAdresSecimiZorunlu.Checked = True
        If glb_bCariAdresSorulsun = 1 Then chkCariAdresSorulsun.Checked = True

        txtEvrakNoFatura3.Text = glb_sEvrakNoFatura3
        txtEvrakNoIrsaliye3.Text = glb_sEvrakNoIrsalye3
        txtEvrakNoSiparis3.Text = glb_sEvrakNoSiparis3
        txtEvrakNoStokFis3.Text = glb_sEvrakNoStokFis3

        txtEvrakNoFatura2.Text = glb_sEvrakNoFatura2
        txtEvrakNoIrsaliye2.Text = glb_sEvrakNoIrsalye2
        txtEvrakNoSiparis2.Text = glb_sEvrakNoSiparis2
        txtEvrakNoStokFis2.Text = glb_sEvrakNoStokFis2

        txtEvrakNoSiparisKapama2.Text = glb_sEvrakNoSiparisKapama2
        txtEvrakNoSiparisKapama3.Text = glb_sEvrakNoSiparisKapama3

        Dim tmp As String
        ' An empty stored format falls back to "#,##0.00", so with that pattern 1234.5 shows as
        ' 1,234.50.
        tmp = GetSetting("MIKTAR_FORMAT", "")
        If tmp = "" Then
            txtMIKTAR_FORMAT.Text = "#,##0.00"
        Else
            txtMIKTAR_FORMAT.Text = tmp
        End If
        tmp = GetSetting("PARA_FORMAT", "")
        If tmp = "" Then
            txtPARA_FORMAT.Text = "#,##0.00"
        Else
            txtPARA_FORMAT.Text = tmp
        End If

        txtYeniBarkodOnek.Text = glb_sYeniBarkodOnek

        txtEvrakNoSiparisAcma1.Text = glb_sEvrakNoSiparisAcma1
        txtEvrakNoSiparisKapama1.Text = glb_sEvrakNoSiparisKapama1
        txtEvrakNoFatura1.Text = glb_sEvrakNoFatura1
        txtEvrakNoIrsaliye1.Text = glb_sEvrakNoIrsalye1
        txtEvrakNoStokFis1.Text = glb_sEvrakNoStokFis1

        ' Unlike the flags above, this one sets Checked both ways.
        If glb_bPersonelSecimiZorunlu = 1 Then
            chkPersonelSecimiZorunlu.Checked = True
        Else
            chkPersonelSecimiZorunlu.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The Depo, KarsiDepo and Kasa combos get their text here rather than in the constructor, so
    ''' each call reflects the latest globals; ShowDialog then blocks until the form closes.
    ''' </summary>
    Public Sub FormShow()

        cboDepo.Text = glb_DepoKod
        cboKarsiDepo.Text = glb_KarsiDepoKod
        cboKasa.Text = glb_KasaKod
        Dim i As Long
        ' Slots 1 to 9 match the nine shortcut buttons; SetShortcutName leaves a slot alone if its
        ' stored value is not numeric.
        For i = 1 To 9
            SetShortcutName(i)
        Next

        Me.ShowDialog()
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        ' Any error while toggling InputPanel1 is ignored.
        On Error Resume Next

        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Commits the form. Each value goes first into its glb_ global, so the running program sees it
    ''' at once, and is then written with SaveSetting under its key; checkboxes are stored as 1 or
    ''' 0. Cancelling through cmdVazgec skips all of this and leaves the globals untouched.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click

        glb_DepoKod = cboDepo.Text
        glb_KarsiDepoKod = cboKarsiDepo.Text
        SaveSetting("DepoKod", glb_DepoKod)
        SaveSetting("KarsiDepoKod", glb_KarsiDepoKod)

        glb_KasaKod = cboKasa.Text
        SaveSetting("KasaKod", glb_KasaKod)

        If chkUseDefaultCari.Checked Then
            glb_bUseDefaultCari = 1
        Else
            glb_bUseDefaultCari = 0
        End If
        SaveSetting("glb_bUseDefaultCari", glb_bUseDefaultCari)

        If chkCariKartSecimiZorunlu.Checked Then
            glb_bCariKartSecimiZorunlu = 1
        Else
            glb_bCariKartSecimiZorunlu = 0
        End If
        SaveSetting("glb_bCariKartSecimiZorunlu", glb_bCariKartSecimiZorunlu)


        glb_sDefaultCariKod = txtCARKOD.Text
        SaveSetting("glb_sDefaultCariKod", glb_sDefaultCariKod)

        glb_sDefaultCariUnvan = txtCARUNVAN.Text
        SaveSetting("glb_sDefaultCariUnvan", glb_sDefaultCariUnvan)


        If chkCariAdresSecimiZorunlu.Checked Then
            glb_bCariAdresSecimiZorunlu = 1
        Else
            glb_bCariAdresSecimiZorunlu = 0
        End If
        SaveSetting("glb_bCariAdresSecimiZorunlu", glb_bCariAdresSecimiZorunlu)

        If chkCariAdresSorulsun.Checked Then
            glb_bCariAdresSorulsun = 1
        Else
            glb_bCariAdresSorulsun = 0
        End If
        SaveSetting("glb_bCariAdresSorulsun", glb_bCariAdresSorulsun)


        glb_sEvrakNoFatura3 = txtEvrakNoFatura3.Text
        SaveSetting("glb_sEvrakNoFatura3", glb_sEvrakNoFatura3)
        glb_sEvrakNoIrsalye3 = txtEvrakNoIrsaliye3.Text
        SaveSetting("glb_sEvrakNoIrsalye3", glb_sEvrakNoIrsalye3)
        glb_sEvrakNoSiparis3 = txtEvrakNoSiparis3.Text
        SaveSetting("glb_sEvrakNoSiparis3", glb_sEvrakNoSiparis3)
        glb_sEvrakNoSiparisKapama3 = txtEvrakNoSiparisKapama3.Text
        SaveSetting("glb_sEvrakNoSiparisKapama3", glb_sEvrakNoSiparisKapama3)
        glb_sEvrakNoStokFis3 = txtEvrakNoStokFis3.Text
        SaveSetting("glb_sEvrakNoStokFis3", glb_sEvrakNoStokFis3)

        glb_sEvrakNoFatura2 = txtEvrakNoFatura2.Text
        SaveSetting("glb_sEvrakNoFatura2", glb_sEvrakNoFatura2)
        glb_sEvrakNoIrsalye2 = txtEvrakNoIrsaliye2.Text
        SaveSetting("glb_sEvrakNoIrsalye2", glb_sEvrakNoIrsalye2)
        glb_sEvrakNoSiparis2 = txtEvrakNoSiparis2.Text
        SaveSetting("glb_sEvrakNoSiparis2", glb_sEvrakNoSiparis2)
        glb_sEvrakNoSiparisKapama2 = txtEvrakNoSiparisKapama2.Text
        SaveSetting("glb_sEvrakNoSiparisKapama2", glb_sEvrakNoSiparisKapama2)
        glb_sEvrakNoStokFis2 = txtEvrakNoStokFis2.Text
        SaveSetting("glb_sEvrakNoStokFis2", glb_sEvrakNoStokFis2)


        ' When personel selection is required, the stored SATPLSKART is cleared so no default
        ' applies. Otherwise the code last copied into cSATPLSKART by the combo handler is saved.
        If chkPersonelSecimiZorunlu.Checked = True Then
            glb_bPersonelSecimiZorunlu = 1
            glb_SATPLSKART = ""
        Else
            glb_bPersonelSecimiZorunlu = 0
            glb_SATPLSKART = cSATPLSKART.SATPLSKOD
        End If
        SaveSetting("glb_SATPLSKART", glb_SATPLSKART)
        SaveSetting("glb_bPersonelSecimiZorunlu", glb_bPersonelSecimiZorunlu)

        ' This value comes from the combo selection, so "< TÜMÜ >" saves 0; LoadCombo_FiyatTipi
        ' then falls back to that first item on the next load when no row matches.
        glb_VarsayilanFiyatTipi = cSTKFIYTIP.STKFTFIYNO
        SaveSetting("glb_VarsayilanFiyatTipi", glb_VarsayilanFiyatTipi)


        ' Apostrophes are turned into spaces and written back to the text box before saving, so
        ' the stored format holds no single quote; for example, #,##0'00 becomes #,##0 00.
        txtMIKTAR_FORMAT.Text = Replace(txtMIKTAR_FORMAT.Text, "'", " ")
        MIKTAR_FORMAT = txtMIKTAR_FORMAT.Text
        SaveSetting("MIKTAR_FORMAT", MIKTAR_FORMAT)
        txtPARA_FORMAT.Text = Replace(txtPARA_FORMAT.Text, "'", " ")
        PARA_FORMAT = txtPARA_FORMAT.Text
        SaveSetting("PARA_FORMAT", txtPARA_FORMAT.Text)

        glb_sYeniBarkodOnek = txtYeniBarkodOnek.Text
        SaveSetting("glb_sYeniBarkodOnek", glb_sYeniBarkodOnek)

        glb_sEvrakNoSiparisAcma1 = txtEvrakNoSiparisAcma1.Text
        SaveSetting("glb_sEvrakNoSiparisAcma1", glb_sEvrakNoSiparisAcma1)
        glb_sEvrakNoSiparisKapama1 = txtEvrakNoSiparisKapama1.Text
        SaveSetting("glb_sEvrakNoSiparisKapama1", glb_sEvrakNoSiparisKapama1)
        glb_sEvrakNoFatura1 = txtEvrakNoFatura1.Text
        SaveSetting("glb_sEvrakNoFatura1", glb_sEvrakNoFatura1)
        glb_sEvrakNoIrsalye1 = txtEvrakNoIrsaliye1.Text
        SaveSetting("glb_sEvrakNoIrsalye1", glb_sEvrakNoIrsalye1)
        glb_sEvrakNoStokFis1 = txtEvrakNoStokFis1.Text
        SaveSetting("glb_sEvrakNoStokFis1", glb_sEvrakNoStokFis1)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the price type combo with a leading "&lt; TÜMÜ &gt;" item (ID 0), followed by the
    ''' tbSTKFIYTIP rows in STKFTFIYNO order. It selects the row whose number matches the stored
    ''' glb_VarsayilanFiyatTipi setting. Each selection change raises the combo handler, which
    ''' updates cSTKFIYTIP.
    ''' </summary>
    Private Sub LoadCombo_FiyatTipi()
        Dim lVarsayilanFiyatTipi As Long
        On Error GoTo L0

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim r As SqlServerCe.SqlCeDataReader

        cboVarsayilanFiyatTipi.Items.Clear()

        Dim itm As New clsCombo(0, "< TÜMÜ >")
        cboVarsayilanFiyatTipi.Items.Add(itm)

        Dim sGlbVarsayilanFiyatTipi As String
        sGlbVarsayilanFiyatTipi = GetSetting("glb_VarsayilanFiyatTipi", "")
        ' A missing or non-numeric setting leaves the target number at 0.
        If IsNumeric(sGlbVarsayilanFiyatTipi) Then
            lVarsayilanFiyatTipi = CLng(sGlbVarsayilanFiyatTipi)
        End If

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT STKFTFIYNO, STKFTFIYADI FROM tbSTKFIYTIP ORDER BY STKFTFIYNO "
        r = cmd.ExecuteReader

        While r.Read
            itm = New clsCombo(CLng(r.Item("STKFTFIYNO")), CStr(r.Item("STKFTFIYNO")) & "-" & CStr(r.Item("STKFTFIYADI")))
            itm.nID = CLng(r.Item("STKFTFIYNO"))
            itm.sKod = CStr(r.Item("STKFTFIYNO"))
            cboVarsayilanFiyatTipi.Items.Add(itm)

            ' Selection happens as items are added, so Items.Count - 1 is the row just added. With
            ' rows 1, 2 and 3 and a stored "2", index 2 is selected, since index 0 is "< TÜMÜ >".
            If itm.nID = lVarsayilanFiyatTipi Then
                cboVarsayilanFiyatTipi.SelectedIndex = cboVarsayilanFiyatTipi.Items.Count - 1
            End If
        End While
        r.Close()
        r.Dispose()
        cmd.Dispose()

        ' When nothing matched, SelectedIndex is still -1; moving it to 0 selects "< TÜMÜ >" and
        ' raises the handler, which sets cSTKFIYTIP to 0.
        If cboVarsayilanFiyatTipi.SelectedIndex <= 0 Then
            cboVarsayilanFiyatTipi.SelectedIndex = 0
        End If

        Exit Sub
' Any failure closes the reader if one was opened and reports the error number and text; the combo
' keeps whatever items were added before the failure.
L0:
        If Not r Is Nothing Then r.Close()
        MsgBox("(LoadCombo_FiyatTipi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Lists only tbSATPLSKART rows whose SATPLSCALFLAG is not 0, shown as code-unvan. It selects
    ''' the row whose code equals glb_SATPLSKART, which is read from the global rather than from
    ''' GetSetting. Null columns become empty strings.
    ''' </summary>
    Private Sub FillComboSATPLSKART()
        On Error GoTo L0

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim r As SqlServerCe.SqlCeDataReader

        cmd.Connection = dbConnCE
        cmd.CommandText = " SELECT SATPLSKOD,SATPLSUNVAN FROM tbSATPLSKART WHERE SATPLSCALFLAG <> 0"
        r = cmd.ExecuteReader

        cboSATPLSKART.Items.Clear()

        Dim cbokey As String
        cbokey = glb_SATPLSKART

        While r.Read
            Dim itm As New clsComboSrting(IfDBNull(r.Item("SATPLSKOD"), ""), IfDBNull(r.Item("SATPLSKOD"), "") & "-" & IfDBNull(r.Item("SATPLSUNVAN"), ""))
            ' sID carries the code that is compared below and read by the selection handler; sKod
            ' carries the unvan.
            itm.sID = IfDBNull(r.Item("SATPLSKOD"), "")
            itm.sKod = IfDBNull(r.Item("SATPLSUNVAN"), "")

            cboSATPLSKART.Items.Add(itm)

            ' If no code matches, nothing is selected and this load does not update cSATPLSKART.
            If itm.sID = cbokey Then
                cboSATPLSKART.SelectedIndex = cboSATPLSKART.Items.Count - 1
            End If
        End While
        r.Close()
        r.Dispose()
        cmd.Dispose()


        Exit Sub
L0:
        If Not r Is Nothing Then r.Close()
        MsgBox("(FillComboSATPLSKART) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' These handlers are not bound with Handles here; they reuse the save and cancel handlers.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdKaydet_Click(sender, e)
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdVazgec_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Builds the same code list into cboDepo and cboKarsiDepo, each starting with an empty item so
    ''' that no Depo can be chosen. When glb_bOnlineDepoKart is 0 it reads tbDEPO from the local
    ''' database, which must already be open. Any other value opens the remote connection, reads
    ''' DEPO and closes the connection again.
    ''' </summary>
    Private Sub LoadComboDepolar()
        On Error GoTo L0

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim cmds As New SqlClient.SqlCommand

        Dim r As SqlServerCe.SqlCeDataReader
        Dim rs As SqlClient.SqlDataReader

        cboDepo.Items.Clear()
        cboDepo.Items.Add("")
        cboKarsiDepo.Items.Clear()
        cboKarsiDepo.Items.Add("")

        If glb_bOnlineDepoKart = 0 Then
            ' Exiting here leaves both combos holding only the empty item.
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanına bağlantısı yok!", MsgBoxStyle.Information)
                Exit Sub
            End If

            cmd.Connection = dbConnCE
            cmd.CommandText = "SELECT DEPKOD,DEPADI FROM tbDEPO  ORDER BY DEPKOD"
            r = cmd.ExecuteReader

            While r.Read()
                cboDepo.Items.Add(r.Item("DEPKOD"))
                cboKarsiDepo.Items.Add(r.Item("DEPKOD"))
            End While
            r.Close()
            r.Dispose()
            cmd.Dispose()
        Else
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Sub
            End If

            cmds.Connection = dbConn
            cmds.CommandText = "SELECT DEPKOD,DEPADI FROM DEPO ORDER BY DEPKOD"
            rs = cmds.ExecuteReader

            While rs.Read()
                cboDepo.Items.Add(rs.Item("DEPKOD"))
                cboKarsiDepo.Items.Add(rs.Item("DEPKOD"))
            End While
            rs.Close()
            ' The remote connection is opened and closed inside this load, so it does not stay
            ' open after the list is read.
            StopDBConn()
        End If

        Exit Sub
' The error path closes any open reader and, in online mode, the remote connection before
' reporting the error.
L0:
        If Not r Is Nothing Then r.Close()
        If Not rs Is Nothing Then rs.Close()
        If glb_bOnlineDepoKart <> 0 Then StopDBConn()
        MsgBox("(LoadComboDepolar) - Hata:" & Err.Number & "-" & Err.Description, vbOKOnly)
    End Sub

    ''' <summary>
    ''' Always reads tbKASAKART from the local database; a blank first item lets no Kasa be chosen,
    ''' and null codes appear as empty entries.
    ''' </summary>
    Private Sub LoadComboKasalar()
        On Error GoTo L0

        Dim local As Boolean

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim cmds As New SqlClient.SqlCommand

        Dim r As SqlServerCe.SqlCeDataReader
        Dim rs As SqlClient.SqlDataReader
        local = False

        cboKasa.Items.Clear()
        cboKasa.Items.Add("")

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT KASKOD FROM tbKASAKART ORDER BY KASKOD"
        r = cmd.ExecuteReader

        While r.Read()
            cboKasa.Items.Add(IfDBNull(r.Item("KASKOD"), ""))
        End While
        r.Close()
        r.Dispose()
        cmd.Dispose()


        Exit Sub
L0:
        If Not r Is Nothing Then r.Close()
        If Not rs Is Nothing Then rs.Close()
        MsgBox("(LoadComboKasalar) - Hata:" & Err.Number & "-" & Err.Description, vbOKOnly)
    End Sub

    ''' <summary>
    ''' Opens the selection form for slot 1 and, only on Ok, refreshes the slot's label from the
    ''' stored setting; the form is disposed either way. Slots 2 to 9 below repeat this with their
    ''' own numbers.
    ''' </summary>
    Private Sub cmdShortcut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut1.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(1)
            If .Result = MsgBoxResult.Ok Then

                SetShortcutName(1)

            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdShortcut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut2.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(2)
            If .Result = MsgBoxResult.Ok Then
                SetShortcutName(2)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Turns the stored ShortcutButtonN value into a module and a number within that module, then
    ''' shows the text from GetFisTipAciklama in the slot's label. An empty or non-numeric value
    ''' leaves the label unchanged.
    ''' </summary>
    Private Sub SetShortcutName(ByVal nShortcutNo As Long)
        Dim sKey As String
        Dim lFISID As Long
        Dim eMod As ModuleNumber

        sKey = GetSetting("ShortcutButton" & nShortcutNo, "")
        If Not IsNumeric(sKey) Then
            Exit Sub
        End If

        lFISID = CLng(sKey)

        ' Each block of 100 selects a module and the offset inside it: 305 gives Faturalar and 5,
        ' and 1712 gives Siparisler and 12. A number outside every range keeps eMod at its default
        ' value and lFISID unsubtracted.
        If lFISID >= 300 And lFISID < 400 Then
            'Fatura
            eMod = ModuleNumber.Faturalar
            lFISID = lFISID - 300
        ElseIf lFISID >= 100 And lFISID < 200 Then
            'Stok Fisi
            eMod = ModuleNumber.StokFisleri
            lFISID = lFISID - 100
        ElseIf lFISID >= 600 And lFISID < 700 Then
            'Irsaliye
            eMod = ModuleNumber.Irsaliyeler
            lFISID = lFISID - 600
        ElseIf lFISID >= 800 And lFISID < 900 Then
            'Varis Irsaliyesi
            eMod = ModuleNumber.VarisIrsaliy
            lFISID = lFISID - 800
        ElseIf lFISID >= 1700 And lFISID < 1800 Then
            'Satis Siparisi
            eMod = ModuleNumber.Siparisler
            lFISID = lFISID - 1700
        ElseIf lFISID >= 3800 And lFISID < 3900 Then
            'Kasa Fisi
            eMod = ModuleNumber.KasaFisi
            lFISID = lFISID - 3800
        ElseIf lFISID >= 900 And lFISID < 1000 Then
            'Diğer İşlemler
            eMod = ModuleNumber.DigerIslemler
            lFISID = lFISID - 900
        End If

        ' Slot numbers other than 1 to 9 update no label.
        Select Case nShortcutNo
            Case 1
                txtShortcut1.Text = GetFisTipAciklama(eMod, lFISID)
            Case 2
                txtShortcut2.Text = GetFisTipAciklama(eMod, lFISID)
            Case 3
                txtShortcut3.Text = GetFisTipAciklama(eMod, lFISID)
            Case 4
                txtShortcut4.Text = GetFisTipAciklama(eMod, lFISID)
            Case 5
                txtShortcut5.Text = GetFisTipAciklama(eMod, lFISID)
            Case 6
                txtShortcut6.Text = GetFisTipAciklama(eMod, lFISID)
            Case 7
                txtShortcut7.Text = GetFisTipAciklama(eMod, lFISID)
            Case 8
                txtShortcut8.Text = GetFisTipAciklama(eMod, lFISID)
            Case 9
                txtShortcut9.Text = GetFisTipAciklama(eMod, lFISID)
        End Select
    End Sub

    Private Sub cmdShortcut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut3.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(3)
            If .Result = MsgBoxResult.Ok Then
                SetShortcutName(3)
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdShortcut4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut4.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(4)
            If .Result = MsgBoxResult.Ok Then
                SetShortcutName(4)
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdShortcut5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut5.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(5)
            If .Result = MsgBoxResult.Ok Then
                SetShortcutName(5)
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdShortcut6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut6.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(6)
            If .Result = MsgBoxResult.Ok Then
                SetShortcutName(6)
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdShortcut7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut7.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(7)
            If .Result = MsgBoxResult.Ok Then
                SetShortcutName(7)
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdShortcut8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut8.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(8)
            If .Result = MsgBoxResult.Ok Then
                SetShortcutName(8)
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdShortcut9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut9.Click
        Dim frm As New frmShortcutSelect
        With frm
            .FormSelect(9)
            If .Result = MsgBoxResult.Ok Then
                SetShortcutName(9)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Lets the user pick a cari. The code and unvan text boxes are overwritten only on Ok, and
    ''' they are saved only when cmdKaydet runs.
    ''' </summary>
    Private Sub cmdCariSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCariSelect.Click

        Dim cCARKART As New clsCARKART(True)

        Dim frm As New frmCariKartSelect
        With frm
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cCARKART = .cCARKART
                txtCARKOD.Text = cCARKART.CARKOD
                txtCARUNVAN.Text = cCARKART.CARUNVAN
            End If
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' The cari picker button is enabled only while the default cari box is checked;
    ''' LoadYerelAyarlar also calls this handler directly.
    ''' </summary>
    Private Sub chkUseDefaultCari_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseDefaultCari.CheckStateChanged

        If chkUseDefaultCari.Checked = True Then
            cmdCariSelect.Enabled = True
        Else
            cmdCariSelect.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Keeps cSATPLSKART in step with the chosen item, taking the code from sID and the name from
    ''' sAciklama; cmdKaydet relies on this copy rather than reading the combo.
    ''' </summary>
    Private Sub cboSATPLSKART_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSATPLSKART.SelectedIndexChanged
        Dim it As clsComboSrting

        it = cboSATPLSKART.SelectedItem
        cSATPLSKART.SATPLSKOD = it.sID
        cSATPLSKART.SATPLSUNVAN = it.sAciklama
    End Sub

    ''' <summary>
    ''' Works the same way for the price type: cmdKaydet saves cSTKFIYTIP.STKFTFIYNO, which is 0
    ''' when "&lt; TÜMÜ &gt;" is chosen.
    ''' </summary>
    Private Sub cboVarsayilanFiyatTipi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVarsayilanFiyatTipi.SelectedIndexChanged
        Dim it As clsCombo

        it = cboVarsayilanFiyatTipi.SelectedItem
        cSTKFIYTIP.STKFTFIYNO = it.nID
        cSTKFIYTIP.STKFTFIYADI = it.sAciklama
    End Sub

    Private Sub cboDepo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDepo.SelectedIndexChanged

    End Sub
End Class
