' Lets the user choose what a numbered shortcut button should open, then saves that choice.
' FormSelect records the slot number and shows the form modally. Each category button opens
' frmFisTipSelect for its module. If that dialog returns Ok, the handler adds the category's fixed
' offset to FTNO and writes the total both through SaveSetting and into ShortcutButton. The caller
' reads Result once FormSelect returns.
Option Strict Off
Option Explicit On
Public Class frmShortcutSelect
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Starts as Cancel, so closing the window without a handler setting Ok reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' This is the slot set by FormSelect. It builds the setting key (slot 3 gives
    ''' "ShortcutButton3") and is the ShortcutButton index.
    ''' </summary>
    Private nShortcutButtonNo As Long = 0
    ''' <summary>
    ''' Call this instead of ShowDialog directly, so the slot is set before any handler runs.
    ''' ShowDialog blocks until a handler closes the form.
    ''' </summary>
    Public Sub FormSelect(ByVal pShortcutbuttonNo As Long)
        nShortcutButtonNo = pShortcutbuttonNo
        Me.ShowDialog()
    End Sub
    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Result = MsgBoxResult.Cancel
        Me.Close()

    End Sub
    ''' <summary>
    ''' Stores FTNO plus 300, so FTNO 5 is saved as 305.
    ''' </summary>
    Private Sub cmdFatura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFatura.Click
        Dim obj As New frmFisTipSelect
        With obj
            .FormSelectShortcut(ModuleNumber.Faturalar)
            ' The setting and the array change only on Ok. Otherwise this form still closes, with
            ' Result left as Cancel.
            If .Result = MsgBoxResult.Ok Then
                Result = MsgBoxResult.Ok
                SaveSetting("ShortcutButton" & nShortcutButtonNo, .FTNO + 300)
                ShortcutButton(nShortcutButtonNo) = .FTNO + 300
            End If
            ' Disposed only after Result and FTNO have been read.
            .Dispose()
        End With
        Me.Close()
    End Sub
    Private Sub cmdSiparis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiparis.Click
        Dim obj As New frmFisTipSelect
        With obj
            .FormSelectShortcut(ModuleNumber.Siparisler)
            If .Result = MsgBoxResult.Ok Then
                Result = MsgBoxResult.Ok
                ' The offset here is 1700, so FTNO 2 becomes 1702.
                SaveSetting("ShortcutButton" & nShortcutButtonNo, .FTNO + 1700)
                ShortcutButton(nShortcutButtonNo) = .FTNO + 1700
            End If
            .Dispose()
        End With
        Me.Close()
    End Sub
    Private Sub cmdKasaFis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKasaFis.Click
        Dim obj As New frmFisTipSelect
        With obj
            .FormSelectShortcut(ModuleNumber.KasaFisi)
            If .Result = MsgBoxResult.Ok Then
                Result = MsgBoxResult.Ok
                ' The offset here is 3800.
                SaveSetting("ShortcutButton" & nShortcutButtonNo, .FTNO + 3800)
                ShortcutButton(nShortcutButtonNo) = .FTNO + 3800
            End If
            .Dispose()
        End With
        Me.Close()
    End Sub
    Private Sub cmdIrsaliye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIrsaliye.Click
        Dim obj As New frmFisTipSelect
        With obj
            .FormSelectShortcut(ModuleNumber.Irsaliyeler)
            If .Result = MsgBoxResult.Ok Then
                Result = MsgBoxResult.Ok
                ' The offset here is 600.
                SaveSetting("ShortcutButton" & nShortcutButtonNo, .FTNO + 600)
                ShortcutButton(nShortcutButtonNo) = .FTNO + 600
            End If
            .Dispose()
        End With
        Me.Close()
    End Sub
    Private Sub cmdStokFis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStokFis.Click
        Dim obj As New frmFisTipSelect
        With obj
            .FormSelectShortcut(ModuleNumber.StokFisleri)
            If .Result = MsgBoxResult.Ok Then
                Result = MsgBoxResult.Ok
                ' The offset here is 100.
                SaveSetting("ShortcutButton" & nShortcutButtonNo, .FTNO + 100)
                ShortcutButton(nShortcutButtonNo) = .FTNO + 100
            End If
            .Dispose()
        End With
        Me.Close()
    End Sub
    Private Sub cmdIptalEt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIptalEt.Click
        ' Stores 0 under the slot key and reports Ok without opening any sub-dialog. Only the
        ' setting is written here.
        Call SaveSetting("ShortcutButton" & nShortcutButtonNo, 0)
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub btnDiger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiger.Click
        Dim obj As New frmFisTipSelect
        With obj
            .FormSelectShortcut(ModuleNumber.DigerIslemler)
            If .Result = MsgBoxResult.Ok Then
                Result = MsgBoxResult.Ok
                ' The offset here is 900, so FTNO 4 becomes 904.
                SaveSetting("ShortcutButton" & nShortcutButtonNo, .FTNO + 900)
                ShortcutButton(nShortcutButtonNo) = .FTNO + 900
            End If
            .Dispose()
        End With
        Me.Close()

    End Sub
End Class
