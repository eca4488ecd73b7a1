''' <summary>
''' Report menu dialog that fills the primary screen's working area, shown modally, and opens a new
''' report viewer for each chosen report type.
''' </summary>
Public Class frmRaporlar

    Public Sub FormShow()
        ' The working area leaves out the taskbar, so the size is set before ShowDialog.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.ShowDialog()
    End Sub

    Private Sub btnGunSonuSatisRaporu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGunSonuSatisRaporu.Click
        Dim frmRaporAc As New frmRapor
        frmRaporAc.FormShow(Raporlar.GunSonuSatis)
        ' Each click creates its own viewer, which is disposed once FormShow returns.
        frmRaporAc.Dispose()
    End Sub

    Private Sub btnKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub

    Private Sub btnGunSonuStokDurumRaporu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGunSonuStokDurumRaporu.Click
        Dim frmRaporAc As New frmRapor
        frmRaporAc.FormShow(Raporlar.DepoStokDurum)
        frmRaporAc.Dispose()
    End Sub
End Class
