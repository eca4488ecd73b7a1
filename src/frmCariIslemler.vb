' Hub form for current-account work: the constructor sizes it to the primary screen's working
' area, and FormShow applies optional button images, optionally runs route selection and then
' opens it with ShowDialog. The chosen account lives in the shared globals glb_bUseDefaultCari,
' glb_sDefaultCariKod and glb_sDefaultCariUnvan, which SetUseDefaultCari writes and
' ResetDefaultCari reloads through GetSetting when the user leaves through the main-menu button.
' Each document button checks its kisit_ flag, calls the child form's FormShow and then disposes
' that form.
Option Strict Off
Option Explicit On
Public Class frmCariIslemler

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The working area leaves out the taskbar, so the form fills only the usable part of the
        ' screen.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

    End Sub

    Private Sub SetYetkiKisitCariIslemler()


    End Sub
    ''' <summary>
    ''' Order matters: images and the permission hook run first, then route selection when
    ''' glb_bRotaTakibiYapilsin is 1, and only then ShowDialog, which blocks until the form closes.
    ''' </summary>
    Public Function FormShow()

        ' An empty image name keeps the button's existing image.
        If glb_sResimFaturalar <> "" Then
            Me.btnFaturalar.ActResim = GetDefaultImage(glb_sResimFaturalar)
        End If

        If glb_sResimSiparisler <> "" Then
            Me.btnSiparisler.ActResim = GetDefaultImage(glb_sResimSiparisler)
        End If

        If glb_sResimIrsaliyeler <> "" Then
            Me.btnIrsaliyeler.ActResim = GetDefaultImage(glb_sResimIrsaliyeler)
        End If

        If glb_sResimKasaFisleri <> "" Then
            Me.btnKasaFisleri.ActResim = GetDefaultImage(glb_sResimKasaFisleri)
        End If

        If glb_sResimCariKartlar <> "" Then
            Me.btnCariKartlar.ActResim = GetDefaultImage(glb_sResimCariKartlar)
        End If

        If glb_sResimAnaMenu <> "" Then
            Me.btnAnaMenu.ActResim = GetDefaultImage(glb_sResimAnaMenu)
        End If

        SetYetkiKisitCariIslemler()

        ' With route tracking on, the user picks the account through the visit form before the hub
        ' appears, so the labels are already filled.
        If glb_bRotaTakibiYapilsin = 1 Then
            RotaSelect()
        End If
        Me.ShowDialog()
    End Function

    ''' <summary>
    ''' All nine shortcut buttons share this handler, and the button caption is what is passed to
    ''' NewFiche, so changing a caption changes what is created.
    ''' </summary>
    Private Sub cmdShortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut9.Click, cmdShortcut8.Click, cmdShortcut7.Click, cmdShortcut6.Click, cmdShortcut5.Click, cmdShortcut4.Click, cmdShortcut3.Click, cmdShortcut2.Click, cmdShortcut1.Click

        NewFiche(CType(sender, Button).Text)

    End Sub

    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click

        CariHesapSelect(True)

    End Sub
    ''' <summary>
    ''' bCariSelect True always opens the picker. When it is False, the picker opens only when
    ''' glb_bUseDefaultCari is 0, and the labels are filled from the globals when it is 1. Example:
    ''' False with flag 1 shows the stored code and title without any dialog.
    ''' </summary>
    Private Sub CariHesapSelect(ByVal bCariSelect As Boolean)
        On Error GoTo L0


        If bCariSelect = True Or glb_bUseDefaultCari = 0 Then
            Dim cCariKart As New clsCARKART(True)

            Dim wfrmSelectCariKart As New frmCariKartSelect
            With wfrmSelectCariKart
                .FormSelect()

                ' Cancelling leaves the labels and the stored default unchanged.
                If .Result = MsgBoxResult.Ok Then
                    cCariKart = .cCARKART
                    lblCariKod.Text = cCariKart.CARKOD
                    lblCariUnvan.Text = cCariKart.CARUNVAN

                    ' Storing the choice makes later calls with bCariSelect False reuse it.
                    SetUseDefaultCari(cCariKart.CARKOD, cCariKart.CARUNVAN)
                End If

                .Dispose()

            End With
        Else
            If glb_bUseDefaultCari = 1 Then
                lblCariKod.Text = glb_sDefaultCariKod
                lblCariUnvan.Text = glb_sDefaultCariUnvan
            End If
        End If

        Exit Sub
L0:
        MsgBox("(PersonelSelect) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Because of Resume Next, a read that fails is skipped and that global keeps its in-session
    ''' value.
    ''' </summary>
    Private Function ResetDefaultCari()
        On Error Resume Next

        glb_bUseDefaultCari = GetSetting("glb_bUseDefaultCari", "")
        glb_sDefaultCariKod = GetSetting("glb_sDefaultCariKod", "")
        glb_sDefaultCariUnvan = GetSetting("glb_sDefaultCariUnvan", "")
    End Function
    Private Function SetUseDefaultCari(ByVal CARIKOD As String, ByVal CARIUNVAN As String)
        glb_bUseDefaultCari = 1
        glb_sDefaultCariKod = CARIKOD
        glb_sDefaultCariUnvan = CARIUNVAN
    End Function

    Private Sub frmCariIslemler_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    Private Sub btnFaturalar_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFaturalar.pClick


        On Error GoTo L0

        ' A flag of 0 ignores the click silently, with no message.
        If kisit_FaturaGiris = 0 Then Exit Sub

        With New frmFaturalar
            .FormShow()
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnIrsaliyeler_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIrsaliyeler.pClick

        If kisit_IrsaliyeGiris = 0 Then Exit Sub

        With New frmIrsaliyeler
            .FormShow()
            .Dispose()
        End With

    End Sub

    Private Sub btnSiparisler_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSiparisler.pClick
        On Error GoTo L0

        If kisit_SiparisGiris = 0 Then Exit Sub


        With New frmSiparisler
            .FormShow()
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Select is disabled and cancel is relabeled "Kapat", so the picker serves only for browsing
    ''' and its result is ignored.
    ''' </summary>
    Private Sub btnCariKartlar_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCariKartlar.pClick

        With New frmCariKartSelect
            .cmdSec.Enabled = False
            .cmdVazgec.Text = "Kapat"
            .FormSelect()
            .Dispose()
        End With
    End Sub

    Private Sub btnAnaMenu_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnaMenu.pClick

        On Error GoTo L0

        ' Reloading before closing replaces the account chosen in this session with the stored
        ' settings.
        Call ResetDefaultCari()
        Me.Close()

        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnKasaFisleri_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKasaFisleri.pClick

        If kisit_KasaFisiGiris = 0 Then Exit Sub

        With New frmKasaFisleri
            .FormShow()
            .Dispose()
        End With

    End Sub

    Private Sub btnRota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRota.Click
        Call RotaSelect()

    End Sub
    ''' <summary>
    ''' This is shared by FormShow and the route button, and on OK it updates the same labels and
    ''' globals as CariHesapSelect.
    ''' </summary>
    Private Sub RotaSelect()

        Dim cCariKart As New clsCARKART(True)

        Dim wfrmZiyaretTakip As New frmZiyaretTakip
        With wfrmZiyaretTakip
            .FormShow()
            If .Result = MsgBoxResult.Ok Then
                cCariKart = .cCARKART
                lblCariKod.Text = cCariKart.CARKOD
                lblCariUnvan.Text = cCariKart.CARUNVAN

                SetUseDefaultCari(cCariKart.CARKOD, cCariKart.CARUNVAN)

                ' The visit label shows only when the visit status is Basladi, and a non-OK result
                ' leaves its visibility as it was.
                If .ZiyaretDurumu = frmZiyaretTakip.eZiyaretDurumu.Basladi Then
                    lblZiyaretBilgi.Visible = True
                Else
                    lblZiyaretBilgi.Visible = False
                End If
            End If

            .Dispose()

        End With
    End Sub

End Class
