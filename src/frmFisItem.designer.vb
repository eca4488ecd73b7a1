Partial Class frmFisItem
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtIndirimOran4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirimTutar3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirimOran3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirimTutar2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirimOran2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirimTutar1 As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirimOran1 As System.Windows.Forms.TextBox
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblIsk5 As System.Windows.Forms.Label
    Friend WithEvents lblIsk4 As System.Windows.Forms.Label
    Friend WithEvents lblIsk3 As System.Windows.Forms.Label
    Friend WithEvents lblIsk2 As System.Windows.Forms.Label
    Friend WithEvents lblIsk1 As System.Windows.Forms.Label
    Friend WithEvents lblTInd As System.Windows.Forms.Label
    Friend WithEvents lblAraTop As System.Windows.Forms.Label
    Friend WithEvents lblAraTop2 As System.Windows.Forms.Label
    Friend WithEvents lblBakiyeSiparis As System.Windows.Forms.Label
    Friend WithEvents lblBakiye1 As System.Windows.Forms.Label
End Class
