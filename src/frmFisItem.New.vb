' Builds the line-item entry form and adjusts it to global permission settings before it is shown.
' After designer setup, the constructor reads the kisit_ flags: a value of exactly 0 hides or
' disables the related price, VAT and discount controls, and any other value leaves them as
' designed. When glb_bFisDetaydaTumRenkBedenlerGelsin is 1, the colour and size combos are filled
' at the start. Dispose releases InputPanel1 and then calls the base form.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports OpenNETCF.Net.NetworkInformation
Imports OpenNETCF.Net
Imports System.IO.Ports
Imports Bluebird.Printer
Imports CommDev
Imports System.Data.Odbc

Partial Public Class frmFisItem

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as Cancel, so a caller reading it after the form closes sees Cancel unless other code
    ''' sets a different value.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cFisSatir As New clsFisSatir
    Public bKDVDahil As Boolean = False
    Private bufSatir As New clsFisSatir
    Private bNoAction As Boolean = False
    Private bNoActionMiktar As Boolean = False
    Friend cCARKART As New clsCARKART(True)
    Private cSTKKART As New clsSTKKART(True)
    Public clFisSatir As New ArrayList
    Friend hxd_bBirimliBarkod As Boolean = False

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		' The flag is True only while InitializeComponent runs, so any code that reads it during
		' control creation sees True.
		bNoAction = True
		InitializeComponent()
        bNoAction = False

        ' Zero hides the whole price, VAT, subtotal and discount area. The discount block below
        ' may hide some of the same controls again, which changes nothing.
        If kisit_DigerFisFiyatTutar = 0 Then
            lblAraToplam.Visible = False
            lblAraToplam2.Visible = False
            lblTIndirim.Visible = False
            btnKDVOranGir.Visible = False
            txtKDVORAN.Visible = False

            btnFiyatGir.Visible = False
            txtFIYAT.Visible = False

            cmdIndirimOran1.Visible = False
            txtIndirimOran1.Visible = False

            cmdIndirimOran2.Visible = False
            txtIndirimOran2.Visible = False

            cmdIndirimOran3.Visible = False
            txtIndirimOran3.Visible = False

            cmdIndirimOran4.Visible = False
            txtIndirimOran4.Visible = False

            cmdIndirimOran5.Visible = False
            txtIndirimOran5.Visible = False

            cmdIndirimTutar1.Visible = False
            txtIndirimTutar1.Visible = False

            cmdIndirimTutar2.Visible = False
            txtIndirimTutar2.Visible = False

            cmdIndirimTutar3.Visible = False
            txtIndirimTutar3.Visible = False

            cmdIndirimTutar4.Visible = False
            txtIndirimTutar4.Visible = False

            cmdIndirimTutar5.Visible = False
            txtIndirimTutar5.Visible = False

            lblIsk1.Visible = False
            lblIsk2.Visible = False
            lblIsk3.Visible = False
            lblIsk4.Visible = False
            lblIsk5.Visible = False

            lblAraTop.Visible = False
            lblAraTop2.Visible = False
            lblTInd.Visible = False
        End If 'DigerFisFiyatTutar kapalı

        ' Hides only the five discount-rate pairs, the five discount-amount pairs and their labels
        ' and total. The subtotal, price and VAT controls stay as they were set above.
        If kisit_DigerIskontoKullan = 0 Then

            txtIndirimOran1.Visible = False
            txtIndirimOran2.Visible = False
            txtIndirimOran3.Visible = False
            txtIndirimOran4.Visible = False
            txtIndirimOran5.Visible = False

            txtIndirimTutar1.Visible = False
            txtIndirimTutar2.Visible = False
            txtIndirimTutar3.Visible = False
            txtIndirimTutar4.Visible = False
            txtIndirimTutar5.Visible = False

            cmdIndirimOran1.Visible = False
            cmdIndirimOran2.Visible = False
            cmdIndirimOran3.Visible = False
            cmdIndirimOran4.Visible = False
            cmdIndirimOran5.Visible = False

            cmdIndirimTutar1.Visible = False
            cmdIndirimTutar2.Visible = False
            cmdIndirimTutar3.Visible = False
            cmdIndirimTutar4.Visible = False
            cmdIndirimTutar5.Visible = False


            lblIsk1.Visible = False
            lblIsk2.Visible = False
            lblIsk3.Visible = False
            lblIsk4.Visible = False
            lblIsk5.Visible = False
            lblTIndirim.Visible = False
            lblTInd.Visible = False
        End If

        ' This check and the next disable controls rather than hide them, so VAT and price stay
        ' visible but cannot be edited.
        If kisit_DigerFisKDVDeg = 0 Then
            btnKDVOranGir.Enabled = False
            txtKDVORAN.Enabled = False
        End If

        If kisit_DigerFiyatDeg = 0 Then
            btnFiyatGir.Enabled = False
            txtFIYAT.Enabled = False
        End If


        ' Only a value of exactly 1 preloads every colour and size. Otherwise the combos keep what
        ' InitializeComponent gave them.
        If glb_bFisDetaydaTumRenkBedenlerGelsin = 1 Then
            LoadComboRenkAll()
            LoadComboBedenAll()
        End If

    End Sub

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' InputPanel1 is released only when disposing is True, and is skipped when it was never
        ' created.
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
	End Sub

#End Region

End Class
