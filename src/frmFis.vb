' Declares the controls and per-instance state of the frmFis form: WithEvents tabs, grids, text
' boxes, combo boxes, buttons, menu items and a Windows CE input panel; cls helper objects created
' with New; and plain fields for running totals, flags, row data and lists. Every field is
' instance-level, so two open frmFis windows keep separate totals, rows and helper objects. Fields
' given New are built in the order written each time a form is constructed. Fields without an
' initializer start at their type's default, which is Nothing for a reference type such as the
' Satir array or a DataTable, so they must be assigned before use.
Imports prbbutton2
Imports System.Threading
Imports System.Data.SqlClient
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets any method of the class bind to these controls' events through a Handles
    ''' clause, and assigning a different object to one of these fields moves those handlers to the
    ''' new object automatically.
    ''' </summary>
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
    ''' <summary>
    ''' The full namespace is needed because System.Threading is also imported and has its own Timer
    ''' class, so a bare Timer here would be ambiguous; this Windows Forms timer raises Tick on the
    ''' form's UI thread, so its handlers can update controls directly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents cmbOzelKod4 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOzelKod3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOzelKod2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOzelKod5 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOzelKod1 As System.Windows.Forms.ComboBox
    Friend WithEvents grList As System.Windows.Forms.DataGrid
    Friend WithEvents optCins As System.Windows.Forms.RadioButton
    Friend WithEvents optKod As System.Windows.Forms.RadioButton
    Friend WithEvents btnListele As System.Windows.Forms.Button
    Friend WithEvents txtKod As System.Windows.Forms.TextBox
    Friend WithEvents btnListeyeAktar As System.Windows.Forms.Button
    Friend WithEvents pnlWait As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtAdresKod As System.Windows.Forms.TextBox
    Friend WithEvents dtTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtKDVORAN As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    ''' <summary>
    ''' Public and not WithEvents, so code holding the form instance can read or set it; a new form
    ''' starts it at 0, which matches none of the named MsgBoxResult members.
    ''' </summary>
    Public Result As MsgBoxResult
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuVazgec As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDetay As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEtiketYazdir As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKoliNoArttir As System.Windows.Forms.MenuItem
    Friend WithEvents lblKoliNo As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents mnuTopluEtiketYazdir As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKoliNoVer As System.Windows.Forms.MenuItem
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents btnMasrafOran1 As System.Windows.Forms.Button
    Friend WithEvents txtMasrafOran1 As System.Windows.Forms.TextBox
    Friend WithEvents btnMasrafTutar1 As System.Windows.Forms.Button
    Friend WithEvents txtMasrafTutar1 As System.Windows.Forms.TextBox
    Friend WithEvents lblToplamMasraf As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents btnFaturaSec As System.Windows.Forms.Button
    Friend WithEvents mnuTumSatirlariListele As System.Windows.Forms.MenuItem
    Friend WithEvents chkCikar As System.Windows.Forms.CheckBox
    Friend WithEvents lblToplamMiktar3 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents lblToplamMiktar2 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents dgDetay As System.Windows.Forms.DataGrid
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cboFISOZELKOD3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFISOZELKOD2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFISOZELKOD1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents chkKasaKapali As System.Windows.Forms.CheckBox
    Friend WithEvents txtKASKOD As System.Windows.Forms.TextBox
    Friend WithEvents txtKASADI As System.Windows.Forms.TextBox
    Friend WithEvents btnKasaSelect As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtCARDOVKOD1 As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txtVERGIHESAPNO As System.Windows.Forms.TextBox
    Friend WithEvents txtVERGIDAIRE As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents mnuGuncelle As System.Windows.Forms.MenuItem
    Friend WithEvents dtVadeTarihi As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblPersonel As System.Windows.Forms.Label
    Friend WithEvents lblPersonelX As System.Windows.Forms.Label
    Friend WithEvents lblKdvOncesiAraToplam As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCARKOD As System.Windows.Forms.TextBox
    Friend WithEvents btnCariSelect As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblDepo As System.Windows.Forms.Label
    Friend WithEvents cboDepo As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents txtCARUNVAN As System.Windows.Forms.TextBox
    Friend WithEvents btnSec As System.Windows.Forms.Button
    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents txtBarkod As System.Windows.Forms.TextBox
    Friend WithEvents cboKarsiDepo As System.Windows.Forms.ComboBox
    Friend WithEvents lblToplamIndirim As System.Windows.Forms.Label
    Friend WithEvents lblAraToplam As System.Windows.Forms.Label
    Friend WithEvents lblGenelToplam As System.Windows.Forms.Label
    Friend WithEvents lblKDVTutar As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEVRAKNO1 As System.Windows.Forms.TextBox
    Friend WithEvents txtEVRAKNO2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtEVRAKNO3 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnKalemSil As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkSIPFISREZERVFLAG As System.Windows.Forms.CheckBox
    Friend WithEvents chkSIPFISKARSILAFLAG As System.Windows.Forms.CheckBox
    Friend WithEvents chkSIPFISKESINFLAG As System.Windows.Forms.CheckBox
    Friend WithEvents btnSiparisSec As System.Windows.Forms.Button
    Friend WithEvents chkKDVDahil As System.Windows.Forms.CheckBox
    Friend WithEvents lblToplamMiktar As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblGenelToplam2 As System.Windows.Forms.Label
    Friend WithEvents panelGenelIskonto As System.Windows.Forms.Panel
    Friend WithEvents btnIndirimTutar3 As System.Windows.Forms.Button
    Friend WithEvents txtIndirimTutar3 As System.Windows.Forms.TextBox
    Friend WithEvents btnIndirimOran3 As System.Windows.Forms.Button
    Friend WithEvents txtIndirimOran3 As System.Windows.Forms.TextBox
    Friend WithEvents btnIndirimTutar2 As System.Windows.Forms.Button
    Friend WithEvents txtIndirimTutar2 As System.Windows.Forms.TextBox
    Friend WithEvents btnIndirimOran2 As System.Windows.Forms.Button
    Friend WithEvents txtIndirimOran2 As System.Windows.Forms.TextBox
    Friend WithEvents btnIndirimTutar1 As System.Windows.Forms.Button
    Friend WithEvents txtIndirimTutar1 As System.Windows.Forms.TextBox
    Friend WithEvents btnIndirimOran1 As System.Windows.Forms.Button
    Friend WithEvents txtIndirimOran1 As System.Windows.Forms.TextBox
    Friend WithEvents lblKarsiDepo As System.Windows.Forms.Label
    ''' <summary>
    ''' InputPanel comes from Microsoft.WindowsCE.Forms and drives the device's software input
    ''' panel; it is a component rather than a control, but being declared WithEvents its
    ''' EnabledChanged event can still be handled like the buttons' events.
    ''' </summary>
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents btnInputPanel As System.Windows.Forms.Button
    Friend WithEvents btnSatirDuzelt As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtACIKLAMA3 As System.Windows.Forms.TextBox
    Friend WithEvents txtACIKLAMA2 As System.Windows.Forms.TextBox
    Friend WithEvents txtACIKLAMA1 As System.Windows.Forms.TextBox

    Friend WithEvents pnlStokDetay As System.Windows.Forms.Panel
    Friend WithEvents lblIskontoDetay As System.Windows.Forms.Label
    Friend WithEvents Iskonto As System.Windows.Forms.Label
    Friend WithEvents lblTarih As System.Windows.Forms.Label
    Friend WithEvents lblRenkBeden As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lblTutar As System.Windows.Forms.Label
    Friend WithEvents lblBirimFiyat As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblKodu As System.Windows.Forms.Label
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents lblBakiye As System.Windows.Forms.Label
    Friend WithEvents lblSiparisEksi As System.Windows.Forms.Label
    Friend WithEvents lblSiparisArti As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblStok As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lblSatirIndirimi As System.Windows.Forms.Label
    Friend WithEvents lblKdv As System.Windows.Forms.Label
    Friend WithEvents lblBarkod As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblAciklama1 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblSeriNo1 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblNetTut As System.Windows.Forms.Label
    Friend WithEvents lblInd3 As System.Windows.Forms.Label
    Friend WithEvents lblInd2 As System.Windows.Forms.Label
    Friend WithEvents lblInd1 As System.Windows.Forms.Label
    Friend WithEvents lblGenTop As System.Windows.Forms.Label
    Friend WithEvents lblKdvTut As System.Windows.Forms.Label
    Friend WithEvents lblTopTut As System.Windows.Forms.Label
    Friend WithEvents lblTopInd As System.Windows.Forms.Label
    Friend WithEvents lblAraToplam2 As System.Windows.Forms.Label
    Friend WithEvents lblTopTut2 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtADRADRES2 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRPOSTAKOD As System.Windows.Forms.TextBox
    Friend WithEvents txtADRULKE As System.Windows.Forms.TextBox
    Friend WithEvents txtADRADRES3 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRIL As System.Windows.Forms.TextBox
    Friend WithEvents txtADRILCE As System.Windows.Forms.TextBox
    Friend WithEvents txtADRADRES1 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRITEMNO As System.Windows.Forms.TextBox
    Friend WithEvents btnAdresSelect As System.Windows.Forms.Button

    '===============================================================================================================================
    'Type of Dependent objects to a specific Form
    Private cCARKART As New clsCARKART(True) ' Cari Kart Class
    ''' <summary>
    ''' This and every other field in this block initialized with New is constructed each time a
    ''' frmFis is created, in the order written and before the constructor's own statements, so each
    ''' form gets its own objects; an exception from any of these constructors stops the form from
    ''' being created.
    ''' </summary>
    Private cCARKART_KARSI As New clsCARKART(True) ' Cari Kart Class For Stock Changing Receipts Target Account
    Private cKASAKART As New clsKASAKART(True) ' Kasa Kart Class

    Private cSTKFIS As New clsSTKFIS(True) ' Stok Fis Class
    Private cFATFIS As New clsFATFIS(True) ' Fatura Fis Class
    Private cIRSFIS As New clsIRSFIS(True) ' Irsaliye Fis Class
    Private cSIPFIS As New clsSIPFIS(True) ' Siparis Fis Classs
    Private cCARFIS As New clsCARFIS(True) ' Cari Fis Class
    Private cKASFISTIP As New clsKASFISTIP(True) ' Kasa Fis Tipi Class
    Private cKASGENFISTIP As New clsKASGENFISTIP(True) ' Kasa Genel Fis Tipi Class
    Private cSTKFISTIP As New clsSTKFISTIP(True) ' Stok Fis Tipi Class
    Private cSTKGENFISTIP As New clsSTKGENFISTIP(True) ' Stok Genel Fis Tipi Class
    Private cIRSFISTIP As New clsIRSFISTIP(True) ' Irsaliye Fis Tipi Class
    Private cIRSGENFISTIP As New clsIRSGENFISTIP(True) ' Irsaliye Genel Fis Tipi Class
    Private cFATFISTIP As New clsFATFISTIP(True) ' Faturafis Fis Tipi Class
    Private cFATGENFISTIP As New clsFATGENFISTIP(True) ' Faturafis Genel Fis Tipi Class
    Private cSIPFISTIP As New clsSIPFISTIP(True) ' Siparis Fis Tipi Class
    Private cSIPGENFISTIP As New clsSIPGENFISTIP(True) ' Siparis Genel Fis Tipi Class
    Private cCARFISTIP As New clsCARFISTIP(True) ' Cari Fis Tipi Class
    Private cCARGENFISTIP As New clsCARGENFISTIP(True) ' Cari Genel Fis Tipi Class
    ''' <summary>
    ''' No New here, unlike the fields above, so this starts at its type's default (Nothing for a
    ''' class) until code in the form assigns it; reading a member before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private cDEPSTKKART As clsDEPSTKKART ' Depo Bazinda Stok Miktari Class
    ''' <summary>
    ''' Also left without an initializer, so it starts at its default and needs an assignment before
    ''' any member access.
    ''' </summary>
    Private cADRESLER As clsADRESLER ' Adres Kart Class
    '===============================================================================================================================
    ' Form Main Variables
    Public ModulNo As ModuleNumber
    ''' <summary>
    ''' Public, so code outside the form can set or read it; as a Long it starts at 0 for every new
    ''' form.
    ''' </summary>
    Public FTNO As Long
    Private bSipSevk As Boolean
    ''' <summary>
    ''' Declared without bounds, so Satir is Nothing until a ReDim or assignment gives it storage,
    ''' and indexing it or reading its Length before that throws; a later ReDim without Preserve
    ''' discards the rows already stored.
    ''' </summary>
    Private Satir() As clsFisSatir
    ''' <summary>
    ''' Starts at 0 for each form and is a separate Integer, so its value is not taken from the
    ''' length of Satir.
    ''' </summary>
    Private nSilinenSatirSayisi As Integer
    Private bKaydedildi As Boolean 'Flags fiziki Action to not repeat (double click) 

    ''' <summary>
    ''' Module-level Dim makes these fields Private: every method of the form can read and write
    ''' them, but nothing outside the form can.
    ''' </summary>
    Dim mG_ToplamMiktar As Double
    Dim mG_ToplamMiktar2 As Double
    Dim mG_ToplamMiktar3 As Double

    ''' <summary>
    ''' These Doubles start at 0 and keep whatever was last stored, so a computation that adds into
    ''' them must clear them first or it will carry earlier sums into the new totals.
    ''' </summary>
    Dim mG_ToplamIndirim As Double
    Dim mG_ToplamGenelIndirim As Double
    Dim mG_ToplamKalemIndirim As Double

    ''' <summary>
    ''' Same rule as the totals above: instance fields starting at 0, with no reset built into the
    ''' declaration, so each recomputation is responsible for its own starting value.
    ''' </summary>
    Dim mG_ToplamGenelMasraf As Double
    Dim mG_ToplamMasraf As Double
    Dim mG_AraToplam As Double
    Dim mG_KDVTutar As Double
    Dim mG_GenelToplam As Double

    Dim bNoAction As Boolean   ' Don't Change Value Fields' = True When Doing Something

    ''' <summary>
    ''' A String with no initializer starts as Nothing rather than an empty string; VB's =
    ''' comparison and Len treat Nothing like an empty string, but calling a String method on it
    ''' throws NullReferenceException.
    ''' </summary>
    Dim MAINFIYTIP As String
    Private MAINIADE As typNormalIade
    Dim GCFLAG As typGirisCikisFlag
    ''' <summary>
    ''' An ArrayList stores Object, so items read back need a cast to their real type and value-type
    ''' items are boxed; because of the New, it exists and is empty for each new form.
    ''' </summary>
    Dim arSTOKMIKTAR As New ArrayList
    Dim STOKMIKTAR1 As STOKMIKTAR
    Private bFirstCom As Boolean

    ''' <summary>
    ''' These five fields are Public and left unassigned, so they start at their default and outside
    ''' code can assign them, whereas the three cFISOZELKOD fields below are created eagerly with
    ''' New for every form.
    ''' </summary>
    Public cOZELKOD1 As clsOZELKOD
    Public cOZELKOD2 As clsOZELKOD
    Public cOZELKOD3 As clsOZELKOD
    Public cOZELKOD4 As clsOZELKOD
    Public cOZELKOD5 As clsOZELKOD
    Public cFISOZELKOD1 As New clsOZELKOD(True)
    Public cFISOZELKOD2 As New clsOZELKOD(True)
    Public cFISOZELKOD3 As New clsOZELKOD(True)
    ''' <summary>
    ''' One Dim with one As clause gives both dt and dtList the type DataTable; neither is created
    ''' here, so both start as Nothing until a table is assigned.
    ''' </summary>
    Dim dt, dtList As DataTable
    ''' <summary>
    ''' A Private Integer starting at 0 for each form, kept apart from both Satir and
    ''' nSilinenSatirSayisi.
    ''' </summary>
    Dim SatirCounter As Integer
    Dim bFaturaKontrol As Boolean
    ''' <summary>
    ''' Another untyped ArrayList created empty per form; Contains and IndexOf compare using each
    ''' item's Equals, so items with equal values match even when they are different objects.
    ''' </summary>
    Dim clBarkodlar As New ArrayList
    ''' <summary>
    ''' Declared after the flag and list fields but initialized with New like the helper objects
    ''' near the top, so it too is constructed with each form, and being declared with Dim it is
    ''' Private.
    ''' </summary>
    Dim cSATPLSKART As New clsSATPLSKART(True)
#End Region

End Class
