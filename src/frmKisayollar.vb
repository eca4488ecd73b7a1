''' <summary>
''' Shows nine configurable shortcut buttons and a main-menu button, opened modally by FormShow once
''' images and captions are set. Each slot's caption comes from setting "ShortcutButtonN", read as a
''' numeric code whose range picks a module and whose remainder picks a fiche type. A click passes
''' the slot number to NewFiche. SendToServerAll and ClearAll cover the form with lblWait and run a
''' fixed sequence of steps. They then pump DoEvents until Timer1's first tick disables it, so the
''' closing message stays up for one timer interval.
''' </summary>
Public Class frmKisayollar

    Public Sub FormShow()
        ' An image is replaced only when its global image name is set; otherwise the button keeps
        ' its designer image.
        If glb_sResimAnaMenu <> "" Then btnAnaMenu.ActResim = GetDefaultImage(glb_sResimAnaMenu)
        If glb_sResimKisaYollar <> "" Then btnShortcut1.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        If glb_sResimKisaYollar <> "" Then btnShortcut2.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        If glb_sResimKisaYollar <> "" Then btnShortcut3.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        If glb_sResimKisaYollar <> "" Then btnShortcut4.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        If glb_sResimKisaYollar <> "" Then btnShortcut5.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        If glb_sResimKisaYollar <> "" Then btnShortcut6.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        If glb_sResimKisaYollar <> "" Then btnShortcut7.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        If glb_sResimKisaYollar <> "" Then btnShortcut8.ActResim = GetDefaultImage(glb_sResimKisaYollar)
        If glb_sResimKisaYollar <> "" Then btnShortcut9.ActResim = GetDefaultImage(glb_sResimKisaYollar)

        ' Captions must be filled before ShowDialog, which blocks until the form is closed.
        LoadShortcutCaptions()
        Me.ShowDialog()
    End Sub
    
    Private Sub LoadShortcutCaptions()
        Dim nShortCnt As Integer
        Dim nShortcutButton As Integer
        Dim eMod As ModuleNumber
        Dim sFisAdi As String
        Dim sShortcut As String

        ' Slots are read in order 1 to 9. A non-numeric setting skips only that slot and leaves
        ' its caption as it was. A code of 0 ends the loop, so every later slot also keeps its
        ' existing caption.
        For nShortCnt = 1 To 9
            sShortcut = GetSetting("ShortcutButton" & nShortCnt, "")
            If IsNumeric(sShortcut) = False Then
            Else
                nShortcutButton = sShortcut
                If nShortcutButton = 0 Then
                    Exit For
                End If

                ' Each hundred-wide range selects a module, and the code is reduced to its offset
                ' inside that range. For example, 305 becomes Faturalar with type 5, and 1712
                ' becomes Siparisler with type 12.
                If nShortcutButton >= 300 And nShortcutButton < 400 Then
                    eMod = ModuleNumber.Faturalar
                    nShortcutButton = nShortcutButton - 300
                ElseIf nShortcutButton >= 100 And nShortcutButton < 200 Then
                    eMod = ModuleNumber.StokFisleri
                    nShortcutButton = nShortcutButton - 100
                ElseIf nShortcutButton >= 600 And nShortcutButton < 700 Then
                    eMod = ModuleNumber.Irsaliyeler
                    nShortcutButton = nShortcutButton - 600
                ElseIf nShortcutButton >= 800 And nShortcutButton < 900 Then
                    eMod = ModuleNumber.OdemeTahsilat
                    nShortcutButton = nShortcutButton - 800
                ElseIf nShortcutButton >= 1700 And nShortcutButton < 1800 Then
                    eMod = ModuleNumber.Siparisler
                    nShortcutButton = nShortcutButton - 1700
                ElseIf nShortcutButton >= 3800 And nShortcutButton < 3900 Then
                    eMod = ModuleNumber.KasaFisi
                    nShortcutButton = nShortcutButton - 3800
                ElseIf nShortcutButton >= 900 And nShortcutButton < 1000 Then
                    eMod = ModuleNumber.DigerIslemler
                    nShortcutButton = nShortcutButton - 900
                End If

                ' The caption is the short description looked up for the decoded module and type
                ' pair.
                sFisAdi = GetFisTipKisaAciklama(eMod, nShortcutButton)

                ' nShortCnt is the slot index, so setting N always labels btnShortcutN.
                If nShortCnt = 1 Then
                    btnShortcut1.Caption = sFisAdi
                ElseIf nShortCnt = 2 Then
                    btnShortcut2.Caption = sFisAdi
                ElseIf nShortCnt = 3 Then
                    btnShortcut3.Caption = sFisAdi
                ElseIf nShortCnt = 4 Then
                    btnShortcut4.Caption = sFisAdi
                ElseIf nShortCnt = 5 Then
                    btnShortcut5.Caption = sFisAdi
                ElseIf nShortCnt = 6 Then
                    btnShortcut6.Caption = sFisAdi
                ElseIf nShortCnt = 7 Then
                    btnShortcut7.Caption = sFisAdi
                ElseIf nShortCnt = 8 Then
                    btnShortcut8.Caption = sFisAdi
                ElseIf nShortCnt = 9 Then
                    btnShortcut9.Caption = sFisAdi
                End If
            End If
        Next
    End Sub

    Private Sub frmKisayollar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form fills the primary screen's working area, which leaves out the taskbar.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    Private Sub btnAnaMenu_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnaMenu.pClick
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each shortcut handler passes only its slot number 1 to 9, the same index used for its
    ''' ShortcutButtonN setting, not the decoded code.
    ''' </summary>
    Private Sub btnShortcut1_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut1.pClick
        NewFiche(1)
    End Sub

    Private Sub btnShortcut2_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut2.pClick
        NewFiche(2)
    End Sub

    Private Sub btnShortcut3_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut3.pClick
        NewFiche(3)
    End Sub

    Private Sub btnShortcut4_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut4.pClick
        NewFiche(4)
    End Sub

    Private Sub btnShortcut5_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut5.pClick
        NewFiche(5)
    End Sub

    Private Sub btnShortcut6_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut6.pClick
        NewFiche(6)
    End Sub

    Private Sub btnShortcut7_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut7.pClick
        NewFiche(7)
    End Sub

    Private Sub btnShortcut8_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut8.pClick
        NewFiche(8)
    End Sub

    Private Sub btnShortcut9_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShortcut9.pClick
        NewFiche(9)
    End Sub

    Function SendToServerAll()
        On Error GoTo SendToServerAllError
        Dim bDBConnOpen As Boolean

        ' The label is stretched over the whole form and brought to the front, so it hides the
        ' buttons while the work runs.
        With lblWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Text = vbNewLine & vbNewLine & vbNewLine & "Ana bilgisayara bağlanılıyor ..."
            .Visible = True
            .BringToFront()
        End With

        ' DoEvents lets the label paint before StartDBConn, which can block the UI thread.
        Application.DoEvents()
        bDBConnOpen = False

        ' If the connection fails, the user is told, the overlay is hidden, and no send is
        ' attempted.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", vbInformation, Nothing)
            lblWait.Visible = False
            Exit Function
        End If

        ' This flag tells the error handler that the connection was opened here, so StopDBConn is
        ' only called after StartDBConn succeeded.
        bDBConnOpen = True
        lblWait.Text = vbNewLine & vbNewLine & vbNewLine & "Tüm işlemler sisteme gönderiliyor."

        ' The version check runs first, then cari, then the fiche tables, then the kasa fiches
        ' through frmKasaFisleri. Any runtime error jumps to the handler and skips every step that
        ' remains.
        versiyon_kontrol_server()
        SendCariToServer()
        Send_tbFATFIS()
        Send_tbSIPFIS()
        Send_tbSTKFIS()
        Send_tbIRSFIS()
        frmKasaFisleri.Send_KasaFisleri()

        lblWait.Text = vbNewLine & vbNewLine & vbNewLine & "Gönderilme işlemi başarıyla tamamlandı."
        ' Timer1_Tick switches the timer off, so this loop keeps the success message on screen for
        ' one interval while the UI still responds.
        Timer1.Enabled = True
        While Timer1.Enabled = True
            Application.DoEvents()
        End While

        lblWait.Visible = False
        Exit Function

SendToServerAllError:
        ' The connection is closed only if this call opened it and it is still open.
        If bDBConnOpen = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        lblWait.Visible = False
        MsgBox("(SendToServerAll) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    Function ClearAll()
        On Error GoTo ClearAllError

        With lblWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Text = vbNewLine & vbNewLine & vbNewLine & "Temizleme işlemine başlandı ..."
            .Visible = True
            .BringToFront()
        End With

        Application.DoEvents()
        lblWait.Text = vbNewLine & vbNewLine & vbNewLine & "Tüm fişler temizleniyor."

        ' The other forms' Temizle methods run in this order. An error in one of them goes
        ' straight to ClearAllError, so the forms after it are not cleared.
        frmFaturalar.Temizle()
        frmIrsaliyeler.Temizle()
        frmSiparisler.Temizle()
        frmStokFisleri.Temizle()
        frmKasaFisleri.Temizle()

        lblWait.Text = vbNewLine & vbNewLine & vbNewLine & "Tüm fişler temizlendi."
        ' This uses the same timer wait as SendToServerAll, so the completion text is shown for
        ' one interval.
        Timer1.Enabled = True
        While Timer1.Enabled = True
            Application.DoEvents()
        End While
        lblWait.Visible = False
        Exit Function

ClearAllError:
        lblWait.Visible = False
        MsgBox("(ClearAll) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Disabling the timer on its first tick ends the wait loops in SendToServerAll and ClearAll.
    ''' The interval comes from Timer1's configuration.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
    End Sub

End Class
