' Save click runs AyarlariKaydet, then LoadSettings, then closes the form.
Imports System.Data.SqlClient
Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click
        ' A False result keeps the form open and skips LoadSettings.
        If AyarlariKaydet() = False Then Exit Sub
        LoadSettings()
        Me.Close()
    End Sub
End Class
