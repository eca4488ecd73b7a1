' Declares the controls and state of a Windows Forms dialog as a partial class, so its members may
' be spread over several source files that compile into one type. Every control is held in a
' Friend WithEvents field: any method of the class with a Handles clause naming one is wired to
' that control's events, and code in the same assembly can reach the controls directly. Private
' Double fields hold running figures, while the Public fields let a caller set context on an
' instance before it is shown.
Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A WithEvents field rebinds handlers when reassigned: setting it to a new control detaches
    ''' Handles-clause handlers from the old one and attaches them to the new, and setting it to
    ''' Nothing detaches them. Each field is Nothing until assigned.
    ''' </summary>
    Friend WithEvents btnTamam As System.Windows.Forms.Button
    Friend WithEvents txtMIKTAR2 As System.Windows.Forms.TextBox
    Friend WithEvents lblBirim2 As System.Windows.Forms.Label
    Friend WithEvents btnMiktar2 As System.Windows.Forms.Button
    Friend WithEvents lblSTKACIKLAMA As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtACIKLAMA3 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtACIKLAMA2 As System.Windows.Forms.TextBox
    Friend WithEvents lblINDIRIMLIFIYAT As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnFiyatListesi As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblINDIRIMLIFIYATKDV As System.Windows.Forms.Label
    Friend WithEvents btnDOVIZLIFIYAT As System.Windows.Forms.Button
    Friend WithEvents txtDOVIZLIFIYAT As System.Windows.Forms.TextBox
    Friend WithEvents lblDOVIZTURU As System.Windows.Forms.Label
    Friend WithEvents lblDOVIZKODU As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnPartiSelect As System.Windows.Forms.Button
    Friend WithEvents txtPARTIKOD As System.Windows.Forms.TextBox
    Friend WithEvents lblBakiye2 As System.Windows.Forms.Label
    Friend WithEvents lblBakiye3 As System.Windows.Forms.Label
    Friend WithEvents txtOZELKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblRezerveGirisBakiyeLabel As System.Windows.Forms.Label
    Friend WithEvents lblRezerveCikisBakiyeLabel As System.Windows.Forms.Label
    Friend WithEvents lblRezerveGirisBakiye As System.Windows.Forms.Label
    Friend WithEvents lblRezerveCikisBakiye As System.Windows.Forms.Label
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    ''' <summary>
    ''' Declaring the TabPage fields does not place them in TabControl1; a page appears only once it
    ''' is added to that control's TabPages collection.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnKDVOranGir As System.Windows.Forms.Button
    Friend WithEvents btnMiktarGir As System.Windows.Forms.Button
    Friend WithEvents txtMIKTAR As System.Windows.Forms.TextBox
    Friend WithEvents btnFiyatGir As System.Windows.Forms.Button
    Friend WithEvents txtFIYAT As System.Windows.Forms.TextBox
    Friend WithEvents btnStokSelect As System.Windows.Forms.Button
    Friend WithEvents txtSTKKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSTKCINSI As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtBARKOD As System.Windows.Forms.TextBox
    Friend WithEvents txtKDVORAN As System.Windows.Forms.TextBox
    Friend WithEvents cboSTKBIRIM As System.Windows.Forms.ComboBox
    Friend WithEvents lblAraToplam As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtSERINO1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtACIKLAMA1 As System.Windows.Forms.TextBox
    Friend WithEvents cboBEDEN As System.Windows.Forms.ComboBox
    Friend WithEvents cboRENK As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblAraToplam2 As System.Windows.Forms.Label
    Friend WithEvents lblTIndirim As System.Windows.Forms.Label
    ''' <summary>
    ''' The discount buttons come in Oran and Tutar pairs numbered one to five, and each pair shares
    ''' its number with the matching text boxes.
    ''' </summary>
    Friend WithEvents cmdIndirimTutar3 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimOran3 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimTutar2 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimOran2 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimTutar1 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimOran1 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimTutar4 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimOran4 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimTutar5 As System.Windows.Forms.Button
    Friend WithEvents cmdIndirimOran5 As System.Windows.Forms.Button
    Friend WithEvents txtIndirimTutar5 As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirimOran5 As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirimTutar4 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' These Doubles start at 0.0 and use binary floating point, so adding decimal amounts such as
    ''' 0.1 and 0.2 gives 0.30000000000000004 rather than exactly 0.3. Comparisons against exact
    ''' totals therefore need rounding or a tolerance.
    ''' </summary>
    Private mG_AraToplam As Double
    Private mG_AraToplamDovizli As Double
    Private mG_Toplam As Double
    Private mG_KdvTutar As Double
    Private mG_ToplamTutar As Double
    Private mG_IndirimTutar As Double
    ''' <summary>
    ''' Until a caller assigns them, the String fields here start as Nothing and the numeric ones at
    ''' zero.
    ''' </summary>
    Public MAINFIYTIP As String
    Public MAINIADE As typNormalIade
    Public DEPKOD As String
    Public GCFLAG As typGirisCikisFlag
    ''' <summary>
    ''' Long is 64-bit, so FTNO holds values far beyond the Integer limit of 2,147,483,647.
    ''' </summary>
    Public FTNO As Long
    Public ModulNo As ModuleNumber
    ''' <summary>
    ''' Integer holds whole numbers only. Assigning 18.5 rounds to even and stores 18 when implicit
    ''' narrowing is allowed, and does not compile under Option Strict On.
    ''' </summary>
    Public FISGENKDVORAN As Integer
    ''' <summary>
    ''' The three GENELINDIRIMYUZ values are independent Double fields, each zero until set.
    ''' </summary>
    Public GENELINDIRIMYUZ1 As Double
    Public GENELINDIRIMYUZ2 As Double
    Public GENELINDIRIMYUZ3 As Double
    ''' <summary>
    ''' Unlike MAINFIYTIP, this price-type string is Private, so only the form's own code can set
    ''' it.
    ''' </summary>
    Private SIPHARFIYTIP As String
    ''' <summary>
    ''' False by default, so the form starts out of edit mode until code sets this flag.
    ''' </summary>
    Private bFormEdit As Boolean
End Class
