''' <summary>
''' A modal dialog for entering or editing one cKASAHAR entry. The caller sets the public fields and
''' then calls FormNew or FormEdit, which fill the controls and show the form. A caller could also
''' set cCARKART before FormNew. The amount and the account can be chosen through helper forms.
''' Confirming validates the input, writes the values back into cKASAHAR and sets Result to Ok. The
''' caller reads cKASAHAR and Result once the dialog returns.
''' </summary>
Public Class frmKasaFisItem
    Public cKASAHAR As New clsKASAHAR(True)
    ''' <summary>
    ''' Stays Cancel unless the confirm button succeeds, so any other way of closing reports no
    ''' change.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cCARKART As New clsCARKART(False)
    Public cKASGENFISTIP As New clsKASGENFISTIP(True)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' If no account is preset and glb_bUseDefaultCari is 1, the default code is looked up locally
    ''' or online, depending on bOnlineCariKart. A failed lookup returns without ever showing the
    ''' form.
    ''' </summary>
    Public Sub FormNew()
        Me.txtISTIPKOD.Text = Me.cKASAHAR.KASHARISTIPKOD

        If Me.cCARKART.CARKOD <> "" Then
            GoTo RETURNNEXT
        Else
            If glb_bUseDefaultCari = 1 Then
                Me.cCARKART.CARKOD = glb_sDefaultCariKod

                If bOnlineCariKart = 0 Then
                    If Not Me.cCARKART.Select_Local Then
                        Exit Sub
                    End If
                Else
                    If Not Me.cCARKART.Select_Online Then
                        Exit Sub
                    End If
                End If

                GoTo RETURNNEXT
            End If
        End If

RETURNNEXT:
        Me.txtCARKOD.Text = Me.cCARKART.CARKOD
        Me.txtCARUNVAN.Text = Me.cCARKART.CARUNVAN
        LoadGCFlag()

        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' LoadGCFlag must run before LoadForm, because LoadForm sets SelectedIndex on the items that
    ''' LoadGCFlag adds.
    ''' </summary>
    Public Sub FormEdit()
        LoadGCFlag()
        LoadForm()
        Me.ShowDialog()
    End Sub
    Private Sub LoadForm()
        With Me.cKASAHAR
            'Load CariKart
            Me.cCARKART = New clsCARKART(True)
            Me.cCARKART.CARKOD = .KASHARCARKOD

            If bOnlineCariKart = 0 Then
                Me.cCARKART.Select_Local()
            Else
                Me.cCARKART.Select_Online()
            End If

            Me.txtCARKOD.Text = Me.cCARKART.CARKOD
            Me.txtCARUNVAN.Text = Me.cCARKART.CARUNVAN

            Me.txtTutar.Text = .KASHARTUTAR

            ' A stored flag of 1 or 2 overrides the choice made by LoadGCFlag and locks the combo.
            ' Other values keep that choice.
            If .KASHARGCFLAG = 1 Then
                Me.cboGCTIP.SelectedIndex = 0
                Me.cboGCTIP.Enabled = False
            ElseIf .KASHARGCFLAG = 2 Then
                Me.cboGCTIP.SelectedIndex = 1
                Me.cboGCTIP.Enabled = False
            End If
            Me.txtISTIPKOD.Text = .KASHARISTIPKOD

            Me.txtKASHARACIKLAMA.Text = .KASHARACIKLAMA
        End With
    End Sub
    Private Sub cmdKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        If Not Me.InputPanel1.Enabled Then
            Me.InputPanel1.Enabled = True
        Else
            Me.InputPanel1.Enabled = False
        End If
    End Sub
    Private Sub cmdTutar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTutar.Click
        Dim iInputPanel As New frmInputPanel
        With iInputPanel
            .Text = "TUTAR"

            ' Non-numeric text seeds the panel with 0. The text box changes only when the panel
            ' returns Ok.
            If IsNumeric(Me.txtTutar.Text) Then
                .Value = CDbl(Me.txtTutar.Text)
            Else
                .Value = 0
            End If

            .FormInput()

            If .Result = MsgBoxResult.Ok Then
                Me.txtTutar.Text = CStr(.Value)
            End If

            .Dispose()
        End With
    End Sub
    Private Sub cmdCariSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCariSelect.Click
        Dim iCariKartSelect As New frmCariKartSelect
        With iCariKartSelect
            .FormSelect()

            If .Result = MsgBoxResult.Ok Then
                ' Takes the selection form's object itself, replacing the current account.
                Me.cCARKART = .cCARKART
                Me.txtCARKOD.Text = Me.cCARKART.CARKOD
                Me.txtCARUNVAN.Text = Me.cCARKART.CARUNVAN
            End If

            .Dispose()
        End With
    End Sub
    Private Sub cmdTamam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTamam.Click
        Dim cKASAHAR As clsKASAHAR

        ' Checks run in order: account, then numeric amount, then amount above zero. Each failure
        ' shows a message and keeps the dialog open.
        If Me.cCARKART.CARKOD = "" Then
            MsgBox("Lütfen bir cari seçiniz!")
            Exit Sub
        End If

        If Not IsNumeric(Me.txtTutar.Text) Then
            MsgBox("Tutar sayısal bir ifade olmak zorundadır!")
            Exit Sub
        Else
            If CDbl(Me.txtTutar.Text) <= 0 Then
                MsgBox("Tutar sıfırdan büyük bir değer olmalıdır.")
                Exit Sub
            End If
        End If

        cKASAHAR = Me.cKASAHAR

        With cKASAHAR
            .KASHARCARKOD = Me.cCARKART.CARKOD
            .KASHARCARUNVAN = Me.cCARKART.CARUNVAN
            .KASHARTUTAR = CDbl(Me.txtTutar.Text)
            ' The net amount is set equal to the entered amount.
            .KASHARNETTUTAR = .KASHARTUTAR

            ' Index 0 stores flag 1 and index 1 stores flag 2. If nothing is selected, the
            ' existing flag is left as it was.
            If Me.cboGCTIP.SelectedIndex = 0 Then
                .KASHARGCFLAG = 1
            ElseIf Me.cboGCTIP.SelectedIndex = 1 Then
                .KASHARGCFLAG = 2
            End If

            ' Single quotes in the description are replaced by spaces before storing.
            .KASHARACIKLAMA = Replace(Me.txtKASHARACIKLAMA.Text, "'", " ")

        End With

        Me.Result = MsgBoxResult.Ok
        Me.Close()
    End Sub
    Private Sub cmdVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
    Private Sub LoadGCFlag()
        Me.cboGCTIP.Items.Clear()
        Me.cboGCTIP.Items.Add("BORC")
        Me.cboGCTIP.Items.Add("ALACAK")

        ' For example, KASGENFTTIP 2 fixes the combo on its second item. Any value other than 1 or
        ' 2 preselects the first item and leaves the combo editable.
        Select Case Me.cKASGENFISTIP.KASGENFTTIP
            Case 1
                Me.cboGCTIP.SelectedIndex = 0
                Me.cboGCTIP.Enabled = False
            Case 2
                Me.cboGCTIP.SelectedIndex = 1
                Me.cboGCTIP.Enabled = False
            Case Else
                Me.cboGCTIP.SelectedIndex = 0
                Me.cboGCTIP.Enabled = True
        End Select
    End Sub
End Class
