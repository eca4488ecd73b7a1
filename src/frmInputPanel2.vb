' A modal on-screen keypad dialog for editing one text value. The caller sets Value, then calls
' FormInput, which loads Value into txtValue, arms the first-press flag and blocks in ShowDialog
' until the form closes. The keypad buttons all route through PressKey, which edits txtValue. OK
' or Enter copies the text back into Value and sets Result to Ok, while Cancel leaves Result as
' Cancel. Every text change is upper-cased, and when bInputPanelAlpha is 1, letters are turned
' into keypad digits.
Partial Public Class frmInputPanel2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Armed by FormInput. The first PressKey after opening clears the preloaded text, so a digit
    ''' replaces the old value instead of appending to it.
    ''' </summary>
    Dim bIlktus As Boolean

    ''' <summary>
    ''' Starts as Cancel, so any close that does not go through cmdTamam_Click leaves the caller
    ''' seeing Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Serves as both input and output. It is read into the text box by FormInput and overwritten
    ''' with the box's text only on OK.
    ''' </summary>
    Public Value As Object


    Dim bMiktarSeparator As Boolean = False
    Dim bFiyatSeparator As Boolean = False
    ''' <summary>
    ''' Reentry guard for txtValue_TextChanged, which assigns txtValue.Text itself and would
    ''' otherwise fire again from inside its own handler.
    ''' </summary>
    Dim bNoAction As Boolean = False


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set Value before calling this. The call does not return until the dialog closes, after which
    ''' Result and Value hold the outcome.
    ''' </summary>
    Public Sub FormInput()
        txtValue.Text = Value

        bIlktus = True

        ShowDialog()
    End Sub
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Close()
    End Sub
    Private Sub txtValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.GotFocus
        With txtValue
            ' Puts the caret at the end, so keyboard typing appends rather than inserting at the
            ' start.
            .SelectionStart = .Text.Length
        End With
    End Sub

    ''' <summary>
    ''' Example: Value "12" is loaded; pressing "5" first clears the box and gives "5". Pressing
    ''' "SIL" first instead gives "1", and pressing "." first gives "12.".
    ''' </summary>
    Private Sub PressKey(ByVal sKey As String)
        If bIlktus Then
            bIlktus = False

            If sKey <> "SIL" And sKey <> "." Then txtValue.Text = ""
        End If

        Select Case sKey
            Case "1" : txtValue.Text = txtValue.Text + "1"
            Case "2" : txtValue.Text = txtValue.Text + "2"
            Case "3" : txtValue.Text = txtValue.Text + "3"
            Case "4" : txtValue.Text = txtValue.Text + "4"
            Case "5" : txtValue.Text = txtValue.Text + "5"
            Case "6" : txtValue.Text = txtValue.Text + "6"
            Case "7" : txtValue.Text = txtValue.Text + "7"
            Case "8" : txtValue.Text = txtValue.Text + "8"
            Case "9" : txtValue.Text = txtValue.Text + "9"
            Case "0" : txtValue.Text = txtValue.Text + "0"
            Case "SIL"
                If Len(txtValue.Text) > 0 Then
                    ' If the character being deleted equals OndalikAyrac, bFiyatSeparator is reset
                    ' before the character is removed.
                    If txtValue.Text.Substring(txtValue.Text.Length - 1, 1) = OndalikAyrac Then bFiyatSeparator = False
                    txtValue.Text = Microsoft.VisualBasic.Left(txtValue.Text, Len(txtValue.Text) - 1)
                End If
            Case "." : txtValue.Text = txtValue.Text + "."
            Case " " : txtValue.Text = txtValue.Text + " "
            Case "-" : txtValue.Text = txtValue.Text + "-"
            Case "," : txtValue.Text = txtValue.Text + ","
            Case "+" : txtValue.Text = txtValue.Text + "+"

        End Select

        ' The box never stays empty. For example, "7" followed by SIL shows "0", and a following
        ' "5" then appends to give "05".
        If txtValue.Text = "" Then txtValue.Text = 0

        ' Returns focus to the text box after a button click, so keyboard input keeps working.
        txtValue.Focus()
    End Sub

    Private Sub cmdTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click

        ' Stores the raw text, not a parsed number; any conversion is left to the caller.
        Value = txtValue.Text
        Result = MsgBoxResult.Ok

        Close()

    End Sub

    Private Sub frmInputPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Runs on every repaint, keeping keyboard focus in the text box while the dialog is shown.
        txtValue.Focus()
    End Sub

    Private Sub cmd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        PressKey("1")
    End Sub

    Private Sub cmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        PressKey("2")
    End Sub

    Private Sub cmd3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
        PressKey("3")
    End Sub

    Private Sub cmd4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4.Click
        PressKey("4")
    End Sub

    Private Sub cmd5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5.Click
        PressKey("5")
    End Sub

    Private Sub cmd6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn6.Click
        PressKey("6")
    End Sub

    Private Sub cmd7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn7.Click
        PressKey("7")
    End Sub

    Private Sub cmd8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn8.Click
        PressKey("8")
    End Sub

    Private Sub cmd9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9.Click
        PressKey("9")
    End Sub

    Private Sub cmd0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click
        PressKey("0")
    End Sub

    Private Sub cmdNokta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNokta.Click
        PressKey(".")
    End Sub

    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSil.Click
        PressKey("SIL")
    End Sub

    Private Sub txtValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        If bNoAction = True Then Exit Sub

        bNoAction = True

        Dim lSelect As Long

        ' Saved because reassigning Text moves the caret.
        lSelect = txtValue.SelectionStart
        ' Upper-casing first means the letter mapping below only has to handle capitals.
        txtValue.Text = UCase(txtValue.Text)

        If bInputPanelAlpha = 1 Then
            ' Numeric text is left alone. Otherwise each letter becomes its telephone-keypad
            ' digit, so "ab1" becomes "AB1" and then "221", and "s" becomes "7".
            If Not IsNumeric(txtValue.Text) Then
                txtValue.Text = Replace(txtValue.Text, " ", " ")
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
                txtValue.Text = Replace(txtValue.Text, "+", "+")
            End If
        End If

        ' Each replacement swaps one character for one character, so the length is unchanged and
        ' the saved caret position still fits.
        txtValue.SelectionStart = lSelect

        bNoAction = False

    End Sub

    Private Sub txtValue_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtValue.KeyPress
        ' Enter (character code 13) behaves like the OK button, storing the text and closing.
        If Asc(e.KeyChar) = 13 Then cmdTamam_Click(sender, e)
    End Sub

    Private Sub cmdBosluk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBosluk.Click
        PressKey(" ")
    End Sub

    Private Sub cmdTire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTire.Click
        PressKey("-")
    End Sub

    Private Sub cmdVirgul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVirgul.Click
        PressKey(",")
    End Sub

    Private Sub cmdArti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArti.Click
        PressKey("+")
    End Sub
End Class
