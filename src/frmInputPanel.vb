' A modal numeric keypad dialog: the caller sets Value, calls FormInput, and reads Result and
' Value after the dialog closes. The on-screen digit, separator and delete buttons all go through
' PressKey, which edits txtValue. bIlktus and bFiyatSeparator track whether this is the first key
' and whether a decimal separator is already present. Every text change, from the buttons or the
' keyboard, passes through txtValue_TextChanged, which normalises separators and may map letters
' to digits. OK or Enter stores the text as a Double, while Cancel leaves Value as the caller set
' it.
Option Strict Off
Option Explicit On
Partial Public Class frmInputPanel

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Starts as Cancel, so a fresh instance closed without pressing OK reports Cancel; FormInput
    ''' does not reset it.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Input to FormInput, shown as the starting text. After OK it holds a Double, or 0 when the
    ''' text is not numeric.
    ''' </summary>
    Public Value As Object

    ''' <summary>
    ''' True until the first keypad key; that first key replaces the shown starting value instead of
    ''' appending to it.
    ''' </summary>
    Private bIlktus As Boolean
    Private bMiktarSeparator As Boolean = False
    Private bFiyatSeparator As Boolean = False

    ''' <summary>
    ''' Re-entrancy guard: txtValue_TextChanged rewrites Text, which raises TextChanged again.
    ''' </summary>
    Private bNoAction As Boolean = False

    Public Sub FormInput()
        txtValue.Text = Value
        ' Seeds the separator flag from the starting text so "." cannot add a second separator,
        ' e.g. to "12.5".
        bFiyatSeparator = InStr(txtValue.Text, OndalikAyrac) > 0
        bIlktus = True
        ' Blocks until the dialog closes; Result and Value are final only after this returns.
        ShowDialog()
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
    Private Sub txtValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.GotFocus
        With txtValue
            ' Moves the caret to the end so keyboard typing appends rather than inserts.
            .SelectionStart = .Text.Length
        End With
    End Sub
    ''' <summary>
    ''' Applies one keypad key: "0"–"9" append a digit, "." appends the separator once, and "SIL"
    ''' removes the last character.
    ''' </summary>
    Private Sub PressKey(ByVal sKey As String)
        If bIlktus Then
            bIlktus = False
            ' On the first key, delete and "." keep the starting value, e.g. "12" then "." gives
            ' "12."; any digit clears it, so "12" then "3" gives "3".
            If Not sKey = "SIL" And Not sKey = "." Then
                'Sil basıldığında  ve işlem girişinde . basılınca text silinmesin!
                txtValue.Text = ""
                bFiyatSeparator = False
            End If
        End If

        ' Drops a lone zero so digits don't get a leading zero: "0" then "5" gives "5", and "0"
        ' then "0" stays "0".
        If txtValue.Text = "0" Then
            txtValue.Text = ""
        End If

        Select Case sKey
            Case "1"
                txtValue.Text = txtValue.Text & "1"
            Case "2"
                txtValue.Text = txtValue.Text & "2"
            Case "3"
                txtValue.Text = txtValue.Text & "3"
            Case "4"
                txtValue.Text = txtValue.Text & "4"
            Case "5"
                txtValue.Text = txtValue.Text & "5"
            Case "6"
                txtValue.Text = txtValue.Text & "6"
            Case "7"
                txtValue.Text = txtValue.Text & "7"
            Case "8"
                txtValue.Text = txtValue.Text & "8"
            Case "9"
                txtValue.Text = txtValue.Text & "9"
            Case "0"
                txtValue.Text = txtValue.Text & "0"
            Case "SIL"
                If Len(txtValue.Text) > 0 Then
                    ' Deleting the separator clears the flag so "." can add it again.
                    If txtValue.Text.Substring(txtValue.Text.Length - 1, 1) = OndalikAyrac Then
                        'Sildiğimiz eleman . ise ayırıcı değişkeni false olsun
                        bFiyatSeparator = False
                    End If
                    txtValue.Text = Microsoft.VisualBasic.Left(txtValue.Text, Len(txtValue.Text) - 1)
                End If
            Case "."
                If Not bFiyatSeparator Then
                    txtValue.Text = txtValue.Text & OndalikAyrac
                    bFiyatSeparator = True
                End If
        End Select
        ' An empty box shows 0; for example, deleting the only digit of "7" leaves "0". The
        ' integer is converted to text implicitly under Option Strict Off.
        If txtValue.Text = "" Then txtValue.Text = 0
        txtValue.Focus()
    End Sub

#Region "Klavye Tuşları"
    Private Sub cmdTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTamam.Click
        ' Non-numeric text, including an empty box, is stored as 0 rather than raising an error.
        If IsNumeric(txtValue.Text) Then
            Value = CDbl(txtValue.Text)
        Else
            Value = 0
        End If
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub
    Private Sub frmInputPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Refocuses the text box on every repaint so keyboard input keeps reaching it.
        txtValue.Focus()
    End Sub
    Private Sub cmd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd1.Click
        PressKey("1")
    End Sub
    Private Sub cmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd2.Click
        PressKey("2")
    End Sub
    Private Sub cmd3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd3.Click
        PressKey("3")
    End Sub
    Private Sub cmd4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd4.Click
        PressKey("4")
    End Sub
    Private Sub cmd5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd5.Click
        PressKey("5")
    End Sub
    Private Sub cmd6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd6.Click
        PressKey("6")
    End Sub
    Private Sub cmd7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd7.Click
        PressKey("7")
    End Sub
    Private Sub cmd8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd8.Click
        PressKey("8")
    End Sub
    Private Sub cmd9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd9.Click
        PressKey("9")
    End Sub
    Private Sub cmd0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd0.Click
        PressKey("0")
    End Sub
    Private Sub cmdNokta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNokta.Click
        PressKey(".")
    End Sub
    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        PressKey("SIL")
    End Sub
#End Region

    'Karakterlere çevir
    Private Sub txtValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        If bNoAction = True Then Exit Sub
        bNoAction = True
        ' The caret position is saved because each Text assignment below moves the caret; it is
        ' restored at the end.
        Dim SelectStart As Long = txtValue.SelectionStart

        txtValue.Text = UCase(txtValue.Text)

        ' Both "," and "." become WhatToUseDecimalPointer, so either key on a physical keyboard
        ' gives the same separator.
        txtValue.Text = Replace(txtValue.Text, ",", WhatToUseDecimalPointer)

        txtValue.Text = Replace(txtValue.Text, ".", WhatToUseDecimalPointer)

        If bInputPanelAlpha = 1 Then
            ' The letter mapping runs only when the whole text is not already numeric. It follows
            ' the phone-keypad layout, so "ABC" becomes "222", space becomes "1" and "+" becomes
            ' "0".
            If Not IsNumeric(txtValue.Text) Then
                txtValue.Text = Replace(txtValue.Text, " ", "1")
                txtValue.Text = Replace(txtValue.Text, "A", "2")
                txtValue.Text = Replace(txtValue.Text, "B", "2")
                txtValue.Text = Replace(txtValue.Text, "C", "2")
                txtValue.Text = Replace(txtValue.Text, "D", "3")
                txtValue.Text = Replace(txtValue.Text, "E", "3")
                txtValue.Text = Replace(txtValue.Text, "F", "3")
                txtValue.Text = Replace(txtValue.Text, "G", "4")
                txtValue.Text = Replace(txtValue.Text, "H", "4")
                txtValue.Text = Replace(txtValue.Text, "I", "4")
                txtValue.Text = Replace(txtValue.Text, "J", "5")
                txtValue.Text = Replace(txtValue.Text, "K", "5")
                txtValue.Text = Replace(txtValue.Text, "L", "5")
                txtValue.Text = Replace(txtValue.Text, "M", "6")
                txtValue.Text = Replace(txtValue.Text, "N", "6")
                txtValue.Text = Replace(txtValue.Text, "O", "6")
                txtValue.Text = Replace(txtValue.Text, "P", "7")
                txtValue.Text = Replace(txtValue.Text, "Q", "7")
                txtValue.Text = Replace(txtValue.Text, "R", "7")
                txtValue.Text = Replace(txtValue.Text, "S", "7")
                txtValue.Text = Replace(txtValue.Text, "T", "8")
                txtValue.Text = Replace(txtValue.Text, "U", "8")
                txtValue.Text = Replace(txtValue.Text, "V", "8")
                txtValue.Text = Replace(txtValue.Text, "W", "9")
                txtValue.Text = Replace(txtValue.Text, "X", "9")
                txtValue.Text = Replace(txtValue.Text, "Y", "9")
                txtValue.Text = Replace(txtValue.Text, "Z", "9")
                txtValue.Text = Replace(txtValue.Text, "+", "0")
            End If
        End If
        txtValue.SelectionStart = SelectStart
        bNoAction = False
    End Sub

    Private Sub txtValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtValue.KeyPress
        ' Enter (character code 13) acts like the OK button.
        If Asc(e.KeyChar) = 13 Then
            cmdTamam_Click(sender, e)
        End If
    End Sub
End Class
