''' <summary>
''' An on-screen Turkish keyboard dialog that edits one text box. The caller sets sCaption and
''' sSetText before showing it; Load copies them in and puts the caret at the end. Each character
''' button inserts its own caption at the caret, Backspace removes the character before it, and
''' Enter stores the text in sGetText and closes. Cap and Shift both flip one shared case flag and
''' recase every button caption, and Shift is released after a single character is typed.
''' </summary>
Public Class frmTurkceKlavye

    Public sCaption As String
    ''' <summary>
    ''' Filled only by Enter, so closing the form any other way leaves it unchanged.
    ''' </summary>
    Public sGetText As String
    Public sSetText As String
    ''' <summary>
    ''' Shared by Cap and Shift, so each press of either one inverts it.
    ''' </summary>
    Private MAKECHARUCASE As Boolean = False
    Dim pCAP As Boolean = False
    Dim pSHIFT As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnBackSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackSpace.Click
        'getcaret position into  variable called CareteralPosition
        Dim CareteralPosition = txtEdit.SelectionStart
        'Initialize the slection length of the text to 0
        txtEdit.SelectionLength = 0
        'making the textbox to have focus.
        txtEdit.Focus()

        ' Mid is 1-based: with "abcde" and the caret at 3, it keeps "ab" and "de", giving "abde"
        ' with the caret moved to 2. A caret at 0 has nothing before it to remove.
        If CareteralPosition = 0 Then
            ' do nothing
        Else
            'Implement the Backspce Key Functionality Removal of Character from a Particular Position
            txtEdit.Text = Mid(txtEdit.Text, 1, CareteralPosition - 1) & _
                     Mid(txtEdit.Text, CareteralPosition + 1, Len(txtEdit.Text))
            'Again giving focus to the textbox,incase if the focus is lost due to the above operations
            txtEdit.Focus()
            'Bringing the Caret to its Original position
            txtEdit.SelectionStart = CareteralPosition - 1
            'Setting the Selecetion Length
            txtEdit.SelectionLength = 0
        End If

    End Sub

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        sGetText = Me.txtEdit.Text
        Me.Close()
    End Sub

    Private Sub KEY(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click, btn2.Click, btn3.Click, btn4.Click, btn5.Click, btn6.Click, btn7.Click, btn8.Click, btn9.Click, btn0.Click, btngt.Click, btnp.Click, btno.Click, btnit.Click, btnu.Click, btny.Click, btnt.Click, btnr.Click, btne.Click, btnw.Click, btnq.Click, btnEsit.Click, btnut.Click, btni.Click, btnst.Click, btnl.Click, btnk.Click, btnj.Click, btnh.Click, btng.Click, btnf.Click, btnd.Click, btns.Click, btna.Click, btnVirgul.Click, btnNokta.Click, btnct.Click, btnot.Click, btnm.Click, btnn.Click, btnb.Click, btnv.Click, btnc.Click, btnx.Click, btnz.Click, btnSpace.Click, btnEksi.Click

        Dim ChangeButton As Button = sender
        Dim CareteralPosition = txtEdit.SelectionStart
        ' The button caption is spliced in at the caret: "abc" with the caret at 1 and button "x"
        ' gives "axbc", with the caret then set to 2.
        txtEdit.Text = Mid(txtEdit.Text, 1, CareteralPosition) & ChangeButton.Text & Mid(txtEdit.Text, CareteralPosition + 1, Len(txtEdit.Text))

        txtEdit.Focus()
        txtEdit.SelectionStart = CareteralPosition + 1
        txtEdit.SelectionLength = 0

        ' Shift holds for one character only, so its handler runs again to release it and undo the
        ' case change.
        If pSHIFT = True Then
            btnShift_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frmTurkceKlavye_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = sCaption
        txtEdit.Text = sSetText
        txtEdit.Focus()
        txtEdit.SelectionStart = Len(txtEdit.Text)
        txtEdit.SelectionLength = 0
    End Sub

    Private Sub btnCap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCap.Click

        MAKECHARUCASE = Not MAKECHARUCASE

        If btnCap.BackColor = Color.Blue Then
            btnCap.BackColor = Color.DimGray
            pCAP = False
        Else
            btnCap.BackColor = Color.Blue
            pCAP = True
        End If


        ChangeCharacters(MAKECHARUCASE)

    End Sub

    Private Sub btnShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShift.Click

        MAKECHARUCASE = Not MAKECHARUCASE

        If btnShift.BackColor = Color.Red Then
            btnShift.BackColor = Color.DimGray
            pSHIFT = False
        Else
            btnShift.BackColor = Color.Red
            pSHIFT = True
        End If


        ChangeCharacters(MAKECHARUCASE)
    End Sub


    Private Sub ChangeCharacters(ByVal MAKECHARUCASE As Boolean)
        Dim oControl As Control
        ' Only controls placed directly on the form are walked.
        For Each oControl In Me.Controls
            If TypeOf oControl Is Button Then
                ' The two i buttons are set explicitly after recasing, so the dotted İ and the
                ' dotless ı stay distinct in each case.
                If MAKECHARUCASE Then
                    oControl.Text = UCase(oControl.Text)
                    If oControl.Name = "btni" Then oControl.Text = "İ"
                Else
                    oControl.Text = LCase(oControl.Text)
                    If oControl.Name = "btnit" Then oControl.Text = "ı"
                End If
            End If
        Next
    End Sub
End Class
