' Runs the main menu: it sizes the window to the screen, fills in the title, web-site text and
' button images from global settings, then shows itself modally. Most button handlers open a child
' form modally through that form's FormShow and dispose it once it returns. Some handlers first
' check a permission flag, a demo counter or a settings password. The connection test uses Timer1
' as a delay: it enables the timer and pumps messages until the Tick handler turns the timer off.
' Closing the menu always asks the user to confirm.
Imports OpenNETCF.Net
Imports System.ComponentModel
Imports System.IO

Public Class frmMainMenu

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Filling the primary screen's working area makes the menu cover the display, leaving out
        ' any taskbar area.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

        ' The label appears only when the "DownServerTumKart" setting holds text. With the ""
        ' default it stays hidden, and btnProgramHakkinda repeats this check after the register
        ' form closes.
        If GetSetting("DownServerTumKart", "") <> "" Then
            lblDownServerTumKart.Visible = True
        Else
            lblDownServerTumKart.Visible = False
        End If

    End Sub

    Private bActivated As Boolean = False

    ''' <summary>
    ''' Each image or text is replaced only when its global is non-empty, so an empty global keeps
    ''' the designer's default. ShowDialog blocks, so this call returns only after the menu closes.
    ''' </summary>
    Public Sub FormShow()

        If glb_sProgramAdi <> vbNullString Then
            Me.Text = glb_sProgramAdi
        End If

        If glb_sFirmaWebSiteAdi <> vbNullString Then
            Me.lblFirmaWebSiteAdi.Text = glb_sFirmaWebSiteAdi
        End If

        If glb_sResimSayfa1 <> vbNullString Then
            Me.btnSayfa1.ActResim = GetDefaultImage(glb_sResimSayfa1)
        End If

        If glb_sResimSayfa2 <> vbNullString Then
            Me.btnSayfa2.ActResim = GetDefaultImage(glb_sResimSayfa2)
        End If

        If glb_sResimKisaYollar <> vbNullString Then
            Me.btnKisayollar.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        End If

        If glb_sResimYerelAyarlar <> vbNullString Then
            Me.btnYerelAyarlar.ActResim = GetDefaultImage(glb_sResimYerelAyarlar)
        End If

        If glb_sResimGuncelle <> vbNullString Then
            Me.btnGuncelle.ActResim = GetDefaultImage(glb_sResimGuncelle)
        End If

        If glb_sResimInternetAc <> vbNullString Then
            Me.btnInternetAc.ActResim = GetDefaultImage(glb_sResimInternetAc)
        End If

        If glb_sResimAraclar <> vbNullString Then
            Me.btnAraclar.ActResim = GetDefaultImage(glb_sResimAraclar)
        End If

        If glb_sResimProgramHakkinda <> vbNullString Then
            Me.btnProgramHakkinda.ActResim = GetDefaultImage(glb_sResimProgramHakkinda)
        End If

        If glb_sResimIsSonu <> vbNullString Then
            Me.btnIsSonu.ActResim = GetDefaultImage(glb_sResimIsSonu)
        End If

        If glb_sResimCariIslemler <> vbNullString Then
            Me.btnCariIslemler.ActResim = GetDefaultImage(glb_sResimCariIslemler)
        End If

        If glb_sResimAmbarFisleri <> vbNullString Then
            Me.btnAmbarFisleri.ActResim = GetDefaultImage(glb_sResimAmbarFisleri)
        End If

        If glb_sResimAraclar <> vbNullString Then
            Me.btnAraclar.ActResim = GetDefaultImage(glb_sResimAraclar)
        End If

        If glb_sResimBaglantiyiTestEt <> vbNullString Then
            Me.btnBaglantiyiTestEt.ActResim = GetDefaultImage(glb_sResimBaglantiyiTestEt)
        End If

        If glb_sResimAyarlar <> vbNullString Then
            Me.btnAyarlar.ActResim = GetDefaultImage(glb_sResimAyarlar)
        End If

        SetYetkiKisitCariIslemler()
        Me.ShowDialog()
    End Sub

    Private Sub SetYetkiKisitCariIslemler()
    End Sub

    Private Sub frmMainMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' For example, sProgVersiyon "1.2" and glb_Versiyon 5 give "P.Ver:1.2/DB Ver:5".
        lblVersion.Text = "P.Ver:" & sProgVersiyon & "/" & "DB Ver:" & glb_Versiyon
        Call ShowDemoLabel()
    End Sub

    Private Sub frmMainMenu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Any answer except Yes cancels the close. Both btnIsSonu (through Me.Close) and closing
        ' the window pass through this prompt.
        If MsgBox("Programdan çıkmak istiyor musunuz?", MsgBoxStyle.YesNo, "Çıkış?") <> MsgBoxResult.Yes Then
            e.Cancel = True 'Do not close form
        Else

        End If
    End Sub

    Public Sub RefreshFirmaDonem()
    End Sub

    Private Sub cmdShortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut1.Click, cmdShortcut2.Click, cmdShortcut3.Click, cmdShortcut4.Click, cmdShortcut5.Click, cmdShortcut6.Click, cmdShortcut7.Click, cmdShortcut8.Click, cmdShortcut9.Click
        ' All nine shortcut buttons share this handler, and the button's caption is what gets
        ' passed to NewFiche. Changing a caption therefore changes the request.
        NewFiche(CType(sender, Button).Text)
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Object and gives Nothing; callers use it like
    ''' a Sub. In demo mode the label shows the run count, e.g. "DEMO/3".
    ''' </summary>
    Public Function ShowDemoLabel()
        If glb_bDemo = True Then
            lblDemo.Visible = True
            lblDemo2.Visible = True
            lblDemo.Text = "DEMO/" & glb_RunCount
        Else
            lblDemo.Visible = False
            lblDemo2.Visible = False
        End If
    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Turning itself off on the first tick ends the wait loops in btnBaglantiyiTestEt, so each
        ' enable gives one timer interval of delay.
        Timer1.Enabled = False
    End Sub

    Private Sub btnCariIslemler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The child form is shown modally and disposed right after it returns, and GC.Collect then
        ' reclaims its memory.
        With New frmCariIslemler
            .FormShow()
            .Dispose()
        End With
        GC.Collect()
    End Sub

    Private Sub btnSayim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
Err:        On Error GoTo errHand
        Exit Sub
errHand:    MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnMasraf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
Err:        On Error GoTo errHand
        Exit Sub
errHand:    MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub btnSayfa1_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSayfa1.pClick
        ' The two page buttons swap panels. The button for the page now showing is disabled, so
        ' only the other one can be clicked.
        Panel3.BringToFront()
        btnSayfa1.Enabled = False
        btnSayfa2.Enabled = True
    End Sub

    Private Sub btnSayfa2_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSayfa2.pClick
        Panel2.BringToFront()
        btnSayfa1.Enabled = True
        btnSayfa2.Enabled = False
    End Sub

    Private Sub btnCariIslemler_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCariIslemler.pClick
        With New frmCariIslemler
            .FormShow()
            .Dispose()
        End With
        GC.Collect()
    End Sub

    Private Sub btnBaglantiyiTestEt_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBaglantiyiTestEt.pClick
Err:        On Error GoTo errHand

        ' Stretching lblWait over the whole form hides the menu and blocks clicks on its buttons
        ' while the test runs.
        With lblWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Text = vbCrLf & vbCrLf & vbCrLf & "Ana bilgisayara bağlanılıyor ..."
            .Visible = True
            .BringToFront()
        End With

        ' This lets the overlay paint before the first timer wait and the connection attempt.
        Application.DoEvents()
        Timer1.Enabled = True
        Do While Timer1.Enabled = True
            Application.DoEvents()
        Loop

        ' The success or failure text stays up for two timer intervals (the two loops below)
        ' before the overlay is hidden.
        If StartDBConn() = False Then
            lblWait.Text = vbCrLf & vbCrLf & vbCrLf & "Bağlantı başarısız!!!"
        Else
            lblWait.Text = vbCrLf & vbCrLf & vbCrLf & "Bağlantı başarılı :-)"
        End If
        ' The connection is closed whatever the result, and the error handler does the same, so a
        ' test never leaves it open.
        StopDBConn()

        Timer1.Enabled = True
        Do While Timer1.Enabled = True
            Application.DoEvents()
        Loop

        Timer1.Enabled = True
        Do While Timer1.Enabled = True
            Application.DoEvents()
        Loop
        lblWait.Visible = False

        Exit Sub
' On any error the connection is stopped and the overlay removed without showing a message.
errHand:    StopDBConn()
        lblWait.Visible = False

    End Sub

    Private Sub btnGuncelle_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGuncelle.pClick
Err:        On Error GoTo errHand

        'Demo lisans kontrolü yapıyoruz.
        If DemoCounter(False, True) = False Then
            Exit Sub
        End If

        With New frmGuncelle
            .FormShow(False)
            .Dispose()
        End With

        Exit Sub
errHand:    MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnProgramHakkinda_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProgramHakkinda.pClick
        With New frmRegister
            .FormShow()
            .Dispose()
        End With
        ' The demo counter and label are checked again after the register form closes, so the menu
        ' shows the current state.
        DemoCounter(False, True)
        Call ShowDemoLabel()


        If GetSetting("DownServerTumKart", "") <> "" Then
            lblDownServerTumKart.Visible = True
        Else
            lblDownServerTumKart.Visible = False
        End If
    End Sub


    Private Sub btnIsSonu_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIsSonu.pClick
        Me.Close()
    End Sub

    Private Sub btnAraclar_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAraclar.pClick
        With New frmAraclar
            .FormShow()
            .Dispose()
        End With
    End Sub

    Private Sub btnAmbarFisleri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAmbarFisleri.Click

    End Sub

    Private Sub btnAmbarFisleri_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAmbarFisleri.pClick
Err:        On Error GoTo errHand

        ' When the flag is False the button does nothing and shows no message. btnYerelAyarlar
        ' uses its own flag the same way.
        If kisit_StokFisGiris = False Then
            Exit Sub
        End If

        With New frmStokFisleri
            .FormShow()
            .Dispose()
        End With
        Exit Sub
errHand:    MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnYerelAyarlar_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYerelAyarlar.pClick
Err:        On Error GoTo errHand

        If kisit_YerelAyarlarGiris = False Then
            Exit Sub
        End If

        With New frmYerelAyarlar
            .FormShow()
            .Dispose()
        End With
        Exit Sub
errHand:    MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnAyarlar_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAyarlar.pClick
Err:        On Error GoTo errHand
        'Ayarlar ekranına girerken parola soralım.
        Dim sAyarlarGirisParolasi As String
        ' A password is asked for only when this setting is non-empty. frmSifre receives the
        ' expected value, and any result other than Ok disposes it and leaves without opening the
        ' settings.
        sAyarlarGirisParolasi = GetSetting("AyarlarGirisParolasi", "")

        'Parola var ise.
        If sAyarlarGirisParolasi <> vbNullString Then

            With New frmSifre
                .FormEnter(sAyarlarGirisParolasi)
                If .Result <> MsgBoxResult.Ok Then
                    .Dispose()
                    Exit Sub
                End If
                .Dispose()
            End With

        End If
        With New frmAyarlar
            ' frmAyarlar is opened with ShowDialog directly rather than through a FormShow method.
            .ShowDialog()
            .Dispose()
        End With
        Exit Sub
errHand:    MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub btnKisayollar_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKisayollar.pClick
Err:        On Error GoTo errHand

        With New frmKisayollar
            .FormShow()
            .Dispose()
        End With
        Exit Sub
errHand:    MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnInternetAc_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInternetAc.pClick
        ' sRegisterInformation is used as the URL to request.
        If InternetAc(sRegisterInformation) = False Then
            MsgBox("Bağlantı başarısız!!!")
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a response comes back. Any exception gives False, such as a malformed
    ''' URL, no network, or an HTTP error status, which GetResponse raises as a WebException.
    ''' </summary>
    Public Function InternetAc(ByVal Url As String) As Boolean

        Dim bConnected As Boolean = False
        ' Checks for Connection

        Try

            Dim httpreq As System.Net.HttpWebRequest
            Dim httpres As System.Net.HttpWebResponse
            httpreq = CType(System.Net.WebRequest.Create(Url), System.Net.HttpWebRequest)
            httpres = CType(httpreq.GetResponse, System.Net.HttpWebResponse)
            ' Closing the response frees its connection. Without it, repeated checks could hold
            ' connections open.
            httpres.Close()
            bConnected = True

        Catch
            bConnected = False
        End Try

        Return bConnected

    End Function

End Class
