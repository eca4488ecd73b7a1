Public Class frmMesaj
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub LoadForm(ByVal sBaslik As String)
        Me.Text = sBaslik
        Me.Show()

    End Sub
    Public Sub MesajGoster(ByVal Mesaj As String)
        With Me.lblWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .BringToFront()
        End With
        Application.DoEvents()
        ' The two line breaks move the message down from the label's top edge.
        Me.lblWait.Text = vbNewLine & vbNewLine & Mesaj
        ' Lets the new text paint before the caller's blocking work resumes on this thread.
        Application.DoEvents()
    End Sub
End Class
