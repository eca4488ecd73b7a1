' Sets up the document form: it fills the primary screen's working area, starts the Satir array
' with one entry, shows, hides or locks controls from the kisit_ and glb_ settings, and fills the
' five OzelKod combo boxes. Dispose releases InputPanel1 before the base form is disposed.
Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' bNoAction stays True through InitializeComponent and both grid setups, and is cleared
        ' just before the visibility checks.
        bNoAction = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Initialize the DataGrid and DataGridList controls.
        Initialize_DataGrid()
        Initialize_DataGridList()

        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        ' Satir ends up with exactly one element, index 0, holding a new clsFisSatir.
        ReDim Satir(0)
        Satir(0) = New clsFisSatir

        bNoAction = False

        ' A zero value hides every price, total, discount and VAT control. With any other value, a
        ' glb_bGenelToplamGizleAraToplamGoster of exactly 1 hides only the grand-total and VAT
        ' labels, so the subtotals stay visible.
        If kisit_DigerFisFiyatTutar = 0 Then
            lblBirimFiyat.Visible = False
            lblTutar.Visible = False
            lblGenelToplam2.Visible = False
            lblAraToplam2.Visible = False

            lblAraToplam.Visible = False
            lblToplamIndirim.Visible = False
            lblKDVTutar.Visible = False
            lblGenelToplam.Visible = False
            lblBirimFiyat.Visible = False
            lblTutar.Visible = False
            lblSatirIndirimi.Visible = False
            lblKdv.Visible = False
            lblIskontoDetay.Visible = False
            lblNetTut.Visible = False
            panelGenelIskonto.Visible = False
            lblTopTut.Visible = False
            lblTopInd.Visible = False
            lblKdvTut.Visible = False
            lblGenTop.Visible = False
            lblTopTut2.Visible = False
        Else
            If glb_bGenelToplamGizleAraToplamGoster = 1 Then
                lblGenTop.Visible = False
                lblGenelToplam.Visible = False
                lblNetTut.Visible = False
                lblGenelToplam2.Visible = False
                lblKdvTut.Visible = False
                lblKDVTutar.Visible = False
            End If
        End If

        ' This check runs after the price block, so a zero value here hides the discount controls
        ' even when prices are shown.
        If kisit_DigerIskontoKullan = 0 Then
            panelGenelIskonto.Visible = False
            lblSatirIndirimi.Visible = False
            lblIskontoDetay.Visible = False
            lblToplamIndirim.Visible = False
            lblTopInd.Visible = False
        End If

        If kisit_DepoDegistirilebilsin = 0 Then
            cboDepo.Enabled = False
            cboKarsiDepo.Enabled = False
        End If


        ' Each call receives the combo and returns the combo that is assigned back. The last
        ' argument, 1 to 5, matches the combo's number.
        cmbOzelKod1 = LoadComboOZELKOD(cmbOzelKod1, 1, 1)
        cmbOzelKod2 = LoadComboOZELKOD(cmbOzelKod2, 1, 2)
        cmbOzelKod3 = LoadComboOZELKOD(cmbOzelKod3, 1, 3)
        cmbOzelKod4 = LoadComboOZELKOD(cmbOzelKod4, 1, 4)
        cmbOzelKod5 = LoadComboOZELKOD(cmbOzelKod5, 1, 5)


        'Start on the first tab page.
        TabControl1.SelectedIndex = TabControl1.TabPages.IndexOf(TabPage1)
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' InputPanel1 is disposed only on an explicit dispose and only when it exists.
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
