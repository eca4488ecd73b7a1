' A modal form creates or edits one record in the local tbCARKART table, together with its two
' address rows (ADRITEMNO 1 and 2) and its buy and sell price-type numbers. A caller uses FormNew
' or FormEdit, which set the insert/update mode, fill the controls and show the form with
' ShowDialog. Both price combos are filled from tbSTKFIYTIP, and their SelectedIndexChanged
' handlers copy the chosen number into the cSTKFIYTIPALIS and cSTKFIYTIPSATIS holders, which
' Kaydet reads. The save button runs Kaydet, which validates the input, copies the controls into
' the clsCARKART and clsADRESLER objects and writes them through Insert_Local or Update_Local. A
' separate button proposes an unused code for the typed prefix, using either the local or the
' server database.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class frmCariKartItem
    ''' <summary>
    ''' Stays Cancel unless a save through btnKaydet succeeds, so after ShowDialog returns the
    ''' caller can read this to tell a save from a close.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    '-----------------------------------------------------------------------
    Enum IslemTipi
        Insert
        Update
    End Enum

    ''' <summary>
    ''' Set by FormNew or FormEdit before the form is shown; Kaydet uses it to pick Insert_Local or
    ''' Update_Local for the card record.
    ''' </summary>
    Private m_IslemTipi As frmCariKartItem.IslemTipi
    ''' <summary>
    ''' Public, so after the dialog closes the caller can read the values that were saved.
    ''' </summary>
    Public cCARKART As New clsCARKART(True)
    ''' <summary>
    ''' Holds only the price-type number and text last chosen in cboCARSTKALISFIYNO; Kaydet copies
    ''' STKFTFIYNO from here rather than reading the combo.
    ''' </summary>
    Private cSTKFIYTIPALIS As New clsSTKFIYTIP(True)
    Private cSTKFIYTIPSATIS As New clsSTKFIYTIP(True)
    ''' <summary>
    ''' Invoice-side and shipping-side address holders, always addressed by ADRKOD1 = card code with
    ''' ADRITEMNO 1 and 2 respectively.
    ''' </summary>
    Private cADRESLER_FATURA As New clsADRESLER(True)
    Private cADRESLER_SEVK As New clsADRESLER(True)

    '-----------------------------------------------------------------------
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        ' Sizes the form to the primary screen's working area, which leaves out areas such as the
        ' taskbar.
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    Public Sub FormNew()
        ' Insert mode: both combos get no preselected number, so LoadCombo selects the empty
        ' placeholder at index 0.
        m_IslemTipi = frmCariKartItem.IslemTipi.Insert

        cboCARSTKALISFIYNO = LoadCombo(cboCARSTKALISFIYNO)
        cboCARSTKSATISFIYNO = LoadCombo(cboCARSTKSATISFIYNO)

        Me.ShowDialog()
    End Sub

    Public Sub FormEdit(ByVal sCARKOD As String)
        ' Update mode: the code box is locked so the key used for the load cannot change before
        ' the save.
        m_IslemTipi = frmCariKartItem.IslemTipi.Update

        txtCARKOD.ReadOnly = True

        ' The form is shown only if the card row exists; otherwise the user gets a message and
        ' Result stays Cancel.
        If LoadForm(sCARKOD) = False Then
            MsgBox("Cari Kart yüklenemedi!", MsgBoxStyle.Information)
        Else
            Me.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Returns False with no message of its own when the card row is not found, so FormEdit reports
    ''' that case; runtime errors are shown here and also return False.
    ''' </summary>
    Private Function LoadForm(ByVal sCARKOD As String) As Boolean
        On Error GoTo L0

        Dim bRET As Boolean = False

        cCARKART.CARKOD = sCARKOD
        If cCARKART.Select_Local() = False Then Return bRET

        With cCARKART
            txtCARKOD.Text = .CARKOD
            If .bTransfer <> 2 Then txtCARKOD.ReadOnly = True
            txtCARUNVAN.Text = .CARUNVAN
            txtCARUNVAN2.Text = .CARUNVAN2
            txtCARUNVAN3.Text = .CARUNVAN3
            cboCARDOVKOD1.Text = .CARDOVKOD1
            txtCARYETKILI.Text = .CARYETKILI
            txtCARYETKILI2.Text = .CARYETKILI2
            txtCARYETKILI3.Text = .CARYETKILI3
            txtCARACIK1.Text = .CARACIK1
            txtCARACIK2.Text = .CARACIK2
            txtCARACIK3.Text = .CARACIK3
            txtCARACIK4.Text = .CARACIK4
            txtCARACIK5.Text = .CARACIK5
            txtCARVERDAIRE.Text = .CARVERDAIRE
            txtCARVERHESNO.Text = .CARVERHESNO

            ' Passing the stored number preselects the matching combo item, and this also fires
            ' the selection handler that loads the price-type holder.
            cboCARSTKALISFIYNO = LoadCombo(cboCARSTKALISFIYNO, .CARSTKALISFIYNO)
            cboCARSTKSATISFIYNO = LoadCombo(cboCARSTKSATISFIYNO, .CARSTKSATISFIYNO)

        End With

        With cADRESLER_FATURA
            .ADRKOD1 = sCARKOD
            .ADRITEMNO = 1

            ' The return value is ignored, so if no row with item number 1 exists the text boxes
            ' get whatever the holder currently contains.
            .Select_Local()

            txtADRYETKILI.Text = .ADRYETKILI
            txtADRADRES1.Text = .ADRADRES1
            txtADRADRES2.Text = .ADRADRES2
            txtADRADRES3.Text = .ADRADRES3
            txtADRTEL1.Text = .ADRTEL1
            txtADRTEL2.Text = .ADRTEL2
            txtADRTEL3.Text = .ADRTEL3
            txtADRFAX1.Text = .ADRFAX1
            txtADRFAX2.Text = .ADRFAX2
            txtADRFAX3.Text = .ADRFAX3
            txtADRPOSTAKOD.Text = .ADRPOSTAKOD
            txtADRULKE.Text = .ADRULKE
            txtADRIL.Text = .ADRIL
            txtADRILCE.Text = .ADRILCE
        End With

        With cADRESLER_SEVK
            .ADRKOD1 = sCARKOD
            .ADRITEMNO = 2

            .Select_Local()

            txtADRYETKILISEVK.Text = .ADRYETKILI
            txtADRADRES1SEVK.Text = .ADRADRES1
            txtADRADRES2SEVK.Text = .ADRADRES2
            txtADRADRES3SEVK.Text = .ADRADRES3
            txtADRTEL1SEVK.Text = .ADRTEL1
            txtADRTEL2SEVK.Text = .ADRTEL2
            txtADRTEL3SEVK.Text = .ADRTEL3
            txtADRFAX1SEVK.Text = .ADRFAX1
            txtADRFAX2SEVK.Text = .ADRFAX2
            txtADRFAX3SEVK.Text = .ADRFAX3
            txtADRPOSTAKODSEVK.Text = .ADRPOSTAKOD
            txtADRULKESEVK.Text = .ADRULKE
            txtADRILSEVK.Text = .ADRIL
            txtADRILCESEVK.Text = .ADRILCE

        End With

        LoadForm = True
        Exit Function
L0:
        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
        LoadForm = False
    End Function

    ''' <summary>
    ''' Closes the form and sets Result to Ok only when Kaydet returns True; a failed validation
    ''' leaves the form open for correction.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click
        On Error GoTo L0

        If Kaydet() Then
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
        Exit Sub
L0:
        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Exit Function in the checks below returns the default False, so nothing is written unless
    ''' all three checks pass.
    ''' </summary>
    Private Function Kaydet() As Boolean
        On Error GoTo L0

        Dim bRET As Boolean = False
        If txtCARKOD.Text = "" Then
            MsgBox("Lütfen cari kod giriniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        If txtCARUNVAN.Text = "" Then
            MsgBox("Lütfen Unvan 1 i giriniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' LoadCombo always adds a placeholder at index 0 and selects it when no stored number
        ' matches, so this check stops the save only when the selection is -1.
        If Me.cboCARSTKSATISFIYNO.Items.Count > 0 And Me.cboCARSTKSATISFIYNO.SelectedIndex < 0 Then
            MsgBox("Lütfen Satış Fiyat Tanımını seçiniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        'Kayıt kayıt girmemiş olduğumuzdan...
        If cCARKART.CARKOD = "" Then
            'girilen bilgiyi kontrol et..
            If CariKodVarMi(True, txtCARKOD.Text) = True Then
                MsgBox("Aynı cari kodundan başka bir kayıt daha var!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If

        ' Every card field is overwritten from the controls, so fields not shown on the form keep
        ' whatever Select_Local loaded, or the defaults for a new record.
        With cCARKART
            .CARKOD = txtCARKOD.Text
            .CARUNVAN = txtCARUNVAN.Text
            .CARUNVAN2 = txtCARUNVAN2.Text
            .CARUNVAN3 = txtCARUNVAN3.Text
            .CARDOVKOD1 = cboCARDOVKOD1.Text
            .CARYETKILI = txtCARYETKILI.Text
            .CARYETKILI2 = txtCARYETKILI2.Text
            .CARYETKILI3 = txtCARYETKILI3.Text
            .CARACIK1 = txtCARACIK1.Text
            .CARACIK2 = txtCARACIK2.Text
            .CARACIK3 = txtCARACIK3.Text
            .CARACIK4 = txtCARACIK4.Text
            .CARACIK5 = txtCARACIK5.Text

            .CARSTKALISFIYNO = cSTKFIYTIPALIS.STKFTFIYNO
            .CARSTKSATISFIYNO = cSTKFIYTIPSATIS.STKFTFIYNO

            .CARVERDAIRE = txtCARVERDAIRE.Text
            .CARVERHESNO = txtCARVERHESNO.Text
            ' Today gives only the date, with the time part set to midnight.
            .dteEditDate = Today

            If m_IslemTipi = frmCariKartItem.IslemTipi.Insert Then 'Yeni kayıt yapılıyorsa...
                .CARCALFLAG = 1

                ' New rows are marked 2; the update branch below keeps a 2 unchanged, so a row
                ' that has not yet been sent still counts as new.
                .bTransfer = 2
                .Insert_Local()
            Else

                '2:yeni kayıt (henüz aktarılmamış)
                '3:eski kayıt (daha önceden aktarılmış)

                If .bTransfer <> 2 Then
                    .bTransfer = 3
                End If

                .Update_Local()
            End If
        End With

        ' The invoice address is written only if at least one of these fields holds text; ADRULKE
        ' is copied but is not part of the test, so a country entered on its own does not cause a
        ' save.
        If txtADRYETKILI.Text <> "" Or txtADRADRES1.Text <> "" Or txtADRADRES2.Text <> "" Or txtADRADRES3.Text <> "" Or _
           txtADRPOSTAKOD.Text <> "" Or txtADRIL.Text <> "" Or txtADRILCE.Text <> "" Or _
           txtADRTEL1.Text <> "" Or txtADRTEL2.Text <> "" Or txtADRTEL3.Text <> "" Or _
           txtADRFAX1.Text <> "" Or txtADRFAX2.Text <> "" Or txtADRFAX3.Text <> "" Then
            With cADRESLER_FATURA
                .ADRKOD1 = cCARKART.CARKOD
                .ADRITEMNO = 1

                .ADRYETKILI = txtADRYETKILI.Text
                .ADRADRES1 = txtADRADRES1.Text
                .ADRADRES2 = txtADRADRES2.Text
                .ADRADRES3 = txtADRADRES3.Text
                .ADRFAX1 = txtADRFAX1.Text
                .ADRFAX2 = txtADRFAX2.Text
                .ADRFAX3 = txtADRFAX3.Text
                .ADRPOSTAKOD = txtADRPOSTAKOD.Text
                .ADRTEL1 = txtADRTEL1.Text
                .ADRTEL2 = txtADRTEL2.Text
                .ADRTEL3 = txtADRTEL3.Text
                .ADRULKE = txtADRULKE.Text
                .ADRIL = txtADRIL.Text
                .ADRILCE = txtADRILCE.Text

                ' All three fields still at zero means no stored row was loaded into this holder,
                ' so the row is inserted with fixed values 2, 1 and 1; a row loaded by LoadForm
                ' carries nonzero values and is updated instead.
                If .ADRMODUL = 0 And .ADRKONU = 0 And .ADRTIP = 0 Then
                    .ADRMODUL = 2
                    .ADRKONU = 1
                    .ADRTIP = 1
                    .bTransfer = 2
                    .Insert_Local()
                Else

                    '2:yeni kayıt (henüz aktarılmamış)
                    '3:eski kayıt (daha önceden aktarılmış)

                    If .bTransfer <> 2 Then
                        .bTransfer = 3
                    End If

                    .Update_Local()
                End If
            End With
        End If

        ' Same rule for the shipping address (item 2): for example, if only txtADRTEL1SEVK is
        ' filled in, the condition is true and that row is inserted or updated.
        If txtADRYETKILISEVK.Text <> "" Or txtADRADRES1SEVK.Text <> "" Or txtADRADRES2SEVK.Text <> "" Or txtADRADRES3SEVK.Text <> "" Or _
           txtADRPOSTAKODSEVK.Text <> "" Or txtADRILSEVK.Text <> "" Or txtADRILCESEVK.Text <> "" Or _
           txtADRTEL1SEVK.Text <> "" Or txtADRTEL2SEVK.Text <> "" Or txtADRTEL3SEVK.Text <> "" Or _
           txtADRFAX1SEVK.Text <> "" Or txtADRFAX2SEVK.Text <> "" Or txtADRFAX3SEVK.Text <> "" Then
            With cADRESLER_SEVK
                .ADRKOD1 = cCARKART.CARKOD
                .ADRITEMNO = 2

                .ADRYETKILI = txtADRYETKILISEVK.Text
                .ADRADRES1 = txtADRADRES1SEVK.Text
                .ADRADRES2 = txtADRADRES2SEVK.Text
                .ADRADRES3 = txtADRADRES3SEVK.Text
                .ADRFAX1 = txtADRFAX1SEVK.Text
                .ADRFAX2 = txtADRFAX2SEVK.Text
                .ADRFAX3 = txtADRFAX3SEVK.Text
                .ADRPOSTAKOD = txtADRPOSTAKODSEVK.Text
                .ADRTEL1 = txtADRTEL1SEVK.Text
                .ADRTEL2 = txtADRTEL2SEVK.Text
                .ADRTEL3 = txtADRTEL3SEVK.Text
                .ADRULKE = txtADRULKESEVK.Text
                .ADRIL = txtADRILSEVK.Text
                .ADRILCE = txtADRILCESEVK.Text

                If .ADRMODUL = 0 And .ADRKONU = 0 And .ADRTIP = 0 Then
                    .ADRMODUL = 2
                    .ADRKONU = 1
                    .ADRTIP = 1
                    .bTransfer = 2
                    .Insert_Local()
                Else

                    '2:yeni kayıt (henüz aktarılmamış)
                    '3:eski kayıt (daha önceden aktarılmış)

                    If .bTransfer <> 2 Then
                        .bTransfer = 3
                    End If

                    .Update_Local()
                End If
            End With
        End If

        Kaydet = True
        Exit Function
L0:
        MsgBox("(Kaydet) Hata:" & Err.Number & "-" & Err.Description)
        Kaydet = False
    End Function

    ''' <summary>
    ''' When bLocal is True the lookup runs on the local SQL CE table tbCARKART; otherwise it runs
    ''' on the server table CARKART. The code is trimmed before the match, so "A1 " and "A1" match
    ''' the same row.
    ''' </summary>
    Public Function CariKodVarMi(ByVal bLocal As Boolean, ByVal sCARKOD As String) As Boolean
        Dim bRET As Boolean = False

        If bLocal = True Then
            'Veri tabanında aynı cari kodundan kayıt var mı diye kontrol et
            Dim SQL As New SqlCeCommand
            SQL.Connection = dbConnCE
            SQL.CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbCARKART " & _
                              "WHERE CARKOD = @CARKOD"
            SQL.Parameters.Add(New SqlCeParameter("@CARKOD", Trim(sCARKOD)))

            ' COUNT(*) returns a single number; IfDBNull maps a null result to 0, and any count
            ' above zero means the code is already used.
            If modUtility.IfDBNull(SQL.ExecuteScalar(), 0) > 0 Then bRET = True
            SQL.Dispose()
        Else
            Dim SQL As New SqlClient.SqlCommand
            ' If the server connection cannot be opened, the function exits with the default
            ' False, which reads the same as "code not found".
            If modUtility.StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            Dim bClearConn As Boolean = True

            SQL.Connection = dbConn
            SQL.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARKART " & _
                              "WHERE CARKOD = @CARKOD"
            SQL.Parameters.Add(New SqlClient.SqlParameter("@CARKOD", Trim(sCARKOD)))

            If modUtility.IfDBNull(SQL.ExecuteScalar(), 0) > 0 Then bRET = True

            ' bClearConn is always True here, so the server connection opened above is closed
            ' after every server lookup.
            If bClearConn = True Then modUtility.StopDBConn()
        End If

        Return bRET
    End Function

    ''' <summary>
    ''' Rebuilds the list and returns the same ComboBox instance, so the callers' assignment back to
    ''' the field keeps the same reference. sID chooses the preselected item.
    ''' </summary>
    Private Function LoadCombo(ByVal cboCombo As ComboBox, Optional ByVal sID As String = "") As ComboBox
        On Error GoTo L0

        Dim SQL As New SqlCeCommand
        Dim DR As SqlCeDataReader
        Dim cCOMBO As clsCombo
        Dim nID As Integer

        cboCombo.Items.Clear()

        ' A non-numeric or empty sID becomes -1, which matches no row, so the placeholder stays
        ' selected.
        If IsNumeric(sID) Then
            nID = sID
        Else
            nID = -1
        End If

        ' Index 0 is always a placeholder with number 0 and empty text, so the real price types
        ' start at index 1.
        cCOMBO = New clsCombo(0, "")
        cboCombo.Items.Add(cCOMBO)

        SQL.Connection = dbConnCE
        SQL.CommandText = "SELECT STKFTFIYNO, STKFTFIYADI FROM tbSTKFIYTIP ORDER BY STKFTFIYNO "
        DR = SQL.ExecuteReader
        Do While DR.Read
            cCOMBO = New clsCombo(DR!STKFTFIYNO, DR!STKFTFIYNO & "-" & DR!STKFTFIYADI)
            cCOMBO.nID = DR!STKFTFIYNO
            cCOMBO.sKod = DR!STKFTFIYNO
            cboCombo.Items.Add(cCOMBO)

            ' Example: rows 1, 3 and 5 with sID "3" give items placeholder, 1, 3, 5, so
            ' SelectedIndex becomes 2.
            If cCOMBO.nID = nID Then
                cboCombo.SelectedIndex = cboCombo.Items.Count - 1
            End If
        Loop
        DR.Close()
        DR.Dispose()
        SQL.Dispose()

        ' Falls back to the placeholder when nothing matched; changing from -1 to 0 raises
        ' SelectedIndexChanged, so the price-type holder is reset to number 0.
        If cboCombo.SelectedIndex <= 0 Then cboCombo.SelectedIndex = 0
        Return cboCombo
L0:
        If Not DR Is Nothing Then
            DR.Close()
        End If

        MsgBox("(LoadCombo_FiyatTipi) Hata:" & Err.Number & "-" & Err.Description)
        Return cboCombo
    End Function

    ''' <summary>
    ''' Keeps cSTKFIYTIPALIS in step with the combo; Kaydet reads the number from the holder and not
    ''' from the combo.
    ''' </summary>
    Private Sub cboCARSTKALISFIYNO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCARSTKALISFIYNO.SelectedIndexChanged
        Dim cCOMBO As clsCombo = cboCARSTKALISFIYNO.SelectedItem
        cSTKFIYTIPALIS.STKFTFIYNO = cCOMBO.nID
        cSTKFIYTIPALIS.STKFTFIYADI = cCOMBO.sAciklama
    End Sub

    Private Sub cboCARSTKSATISFIYNO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCARSTKSATISFIYNO.SelectedIndexChanged
        Dim cCOMBO As clsCombo = cboCARSTKSATISFIYNO.SelectedItem
        cSTKFIYTIPSATIS.STKFTFIYNO = cCOMBO.nID
        cSTKFIYTIPSATIS.STKFTFIYADI = cCOMBO.sAciklama
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces the typed text, used as a prefix, with the next free code; if an error occurs the
    ''' text comes back unchanged.
    ''' </summary>
    Private Sub btnNEXTCARKOD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEXTCARKOD.Click
        txtCARKOD.Text = GetNEXTCARKOD(txtCARKOD.Text)
    End Sub

    ''' <summary>
    ''' Finds the highest existing code that starts with CARKOD, passes it to modUtility.IncBelgeNo,
    ''' and repeats the increment while the result already exists. Codes are ordered by string
    ''' comparison, so "C9" sorts after "C10".
    ''' </summary>
    Private Function GetNEXTCARKOD(ByVal CARKOD As String) As String
        On Error GoTo L1

        Dim sCARKOD As String
        Dim DR As SqlCeDataReader
        Dim DR2 As SqlClient.SqlDataReader
        ' The online path (re)opens the server connection and leaves it open.
        If modMain.bOnlineCariKart = 1 Then
            Dim SQL2 As New SqlClient.SqlCommand
            modUtility.StartDBConn()
            SQL2.Connection = dbConn
            SQL2.CommandText = "SELECT TOP 1 CARKOD AS MaxCARKOD FROM CARKART  " & _
                                "WITH (NOLOCK) " & _
                                "WHERE CARKOD Like @CARKOD " & _
                                "ORDER BY CARKOD DESC "
            SQL2.Parameters.Add(New SqlClient.SqlParameter("@CARKOD", CARKOD & "%"))
            ' With no matching row, ExecuteScalar gives no value and IfDBNull turns that into "",
            ' which is then what gets incremented.
            sCARKOD = modUtility.IfDBNull(SQL2.ExecuteScalar(), "")
        Else
            Dim SQL As New SqlCeCommand

            SQL.Connection = dbConnCE
            SQL.CommandText = "SELECT CARKOD AS MaxCARKOD FROM tbCARKART " & _
                              "WHERE CARKOD Like @CARKOD " & _
                              "ORDER BY CARKOD DESC "
            SQL.Parameters.Add(New SqlCeParameter("@CARKOD", CARKOD & "%"))
            DR = SQL.ExecuteReader
            ' Only the first row of the descending result is read, which makes it the highest code
            ' with that prefix.
            If DR.Read Then
                sCARKOD = modUtility.IfDBNull(DR!MaxCARKOD, "")
            End If
            DR.Close()
            DR.Dispose()
        End If

' Loop target: each pass increments the candidate again until no row matches it.
L4:
        sCARKOD = modUtility.IncBelgeNo(sCARKOD, False, False)

        If modMain.bOnlineCariKart = 1 Then
            Dim SQL As New SqlClient.SqlCommand
            SQL.Connection = dbConn
            SQL.CommandText = "SELECT TOP 1 CARKOD AS MaxCARKOD " & _
                              "FROM CARKART WITH (NOLOCK) " & _
                              "WHERE CARKOD Like @CARKOD " & _
                              "ORDER BY CARKOD DESC "
            ' This parameter has no trailing %, so Like matches only a code equal to the candidate
            ' (apart from any wildcard characters inside it).
            SQL.Parameters.Add(New SqlClient.SqlParameter("@CARKOD", sCARKOD))
            If modUtility.IfDBNull(SQL.ExecuteScalar(), "") <> "" Then GoTo L4
        Else
            Dim SQL As New SqlCeCommand
            SQL.Connection = dbConnCE
            SQL.CommandText = "SELECT CARKOD AS MaxCARKOD " & _
                              "FROM tbCARKART " & _
                              "WHERE CARKOD Like @CARKOD " & _
                              "ORDER BY CARKOD DESC "
            SQL.Parameters.Add(New SqlCeParameter("@CARKOD", sCARKOD))

            DR = SQL.ExecuteReader
            If DR.Read Then
                DR.Close()
                DR.Dispose()
                GoTo L4
            End If
            DR.Close()
            DR.Dispose()
        End If
' The successful path falls through this label to return the first candidate that no row matched.
L0:
        Return sCARKOD
L1:
        If Not DR Is Nothing Then DR.Close()
        If Not DR2 Is Nothing Then DR2.Close()
        MsgBox("HATA:(GetNextCariKod) " & Err.Number & " " & Err.Description)
        ' Returns the input unchanged on error, so the caller puts the same text back into
        ' txtCARKOD.
        Return CARKOD
    End Function

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        ' Each press flips InputPanel1.Enabled, so pressing the button again undoes the previous
        ' press.
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub
End Class
