''' <summary>
''' Serves as a tools menu: FormShow applies any configured button images from global settings, then
''' shows the form modally, so it returns only after this form closes. Each tool button opens
''' another form through its FormShow and disposes it once that call returns. The main menu button
''' just closes this form. On load the form is sized to the primary screen's working area.
''' </summary>
Public Class frmAraclar

    Public Sub FormShow()
        'Menu aktarma parametrelerinde resim adi kaydedilmisse
        If (glb_sResimAyarlar <> "") Then
            brnAyarlar.ActResim = GetDefaultImage(glb_sResimAyarlar)
        End If
        If (glb_sResimStokFiyatSorgu <> "") Then
            btnStokFiyatSorgu.ActResim = GetDefaultImage(glb_sResimStokFiyatSorgu)
        End If
        If (glb_sResimAnaMenu <> "") Then
            btnAnaMenu.ActResim = GetDefaultImage(glb_sResimAnaMenu)
        End If
        ' Images are assigned before ShowDialog because ShowDialog blocks until the form is
        ' closed.
        Me.ShowDialog()
    End Sub

    Private Sub frmAraclar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    Private Sub btnAnaMenu_pClick1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnaMenu.pClick
        ' Closing ends the ShowDialog call in FormShow and returns control to its caller.
        Me.Close()
    End Sub

    Private Sub btnStokFiyatSorgu_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStokFiyatSorgu.pClick
        Dim myStokSorgu = New frmStokSorgu
        myStokSorgu.FormShow()
        myStokSorgu.Dispose()
    End Sub

    Private Sub brnAyarlar_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brnAyarlar.pClick
        Dim myFrmAraclarAyarlar = New frmAraclarAyarlar
        myFrmAraclarAyarlar.FormShow()
        myFrmAraclarAyarlar.Dispose()
    End Sub

    Private Sub btnEtiketler_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEtiketler.pClick
        Dim myFrmEtiketler = New frmEtiketler
        myFrmEtiketler.FormShow()
        myFrmEtiketler.Dispose()
    End Sub

    Private Sub brnRaporlar_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brnRaporlar.pClick
        Dim myFrmRaporlar = New frmRaporlar
        myFrmRaporlar.FormShow()
        myFrmRaporlar.Dispose()
    End Sub
End Class
