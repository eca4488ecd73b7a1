''' <summary>
''' Edits three fixed general receipt description values: FormShow copies the global values into the
''' text boxes and shows the form modally, and saving copies each box back into its global and
''' persists it under a key equal to that global's name.
''' </summary>
Public Class frmAraclarAyarlar

    Public Sub FormShow()
        txtFisGenelAciklama1SabitDeger.Text = glb_sFisGenelAciklama1SabitDeger
        txtFisGenelAciklama2SabitDeger.Text = glb_sFisGenelAciklama2SabitDeger
        txtFisGenelAciklama3SabitDeger.Text = glb_sFisGenelAciklama3SabitDeger
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Closing without saving leaves the globals and stored settings unchanged, since only Kaydet
    ''' copies the boxes back.
    ''' </summary>
    Private Sub btnKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub

    Private Sub btnKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click
        Kaydet()
        Me.Close()
    End Sub

    Private Sub Kaydet()

        glb_sFisGenelAciklama1SabitDeger = txtFisGenelAciklama1SabitDeger.Text
        SaveSetting("glb_sFisGenelAciklama1SabitDeger", glb_sFisGenelAciklama1SabitDeger)

        glb_sFisGenelAciklama2SabitDeger = txtFisGenelAciklama2SabitDeger.Text
        SaveSetting("glb_sFisGenelAciklama2SabitDeger", glb_sFisGenelAciklama2SabitDeger)

        glb_sFisGenelAciklama3SabitDeger = txtFisGenelAciklama3SabitDeger.Text
        SaveSetting("glb_sFisGenelAciklama3SabitDeger", glb_sFisGenelAciklama3SabitDeger)

    End Sub

End Class
