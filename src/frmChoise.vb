' Modal prompt for choosing a sale type: each button handler stores its choice in SatisTipi and
' closes the form, and the caller reads SatisTipi after FormShow returns.
Partial Public Class frmChoise
    ''' <summary>
    ''' Starts as Iptal, so closing the dialog without pressing any button reports a cancel.
    ''' </summary>
    Public SatisTipi As eSatisTipi = eSatisTipi.Iptal

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Blocks until the dialog closes and always returns Nothing; the choice is only available
    ''' through SatisTipi.
    ''' </summary>
    Public Function FormShow() 'Object
        Me.ShowDialog()
        Return Nothing

    End Function

    Private Sub cmdPesin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPesin.Click

        Me.SatisTipi = eSatisTipi.Pesin
        Me.Close()

    End Sub

    Private Sub cmdVadeli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVadeli.Click

        Me.SatisTipi = eSatisTipi.Vadeli
        Me.Close()

    End Sub

    ''' <summary>
    ''' Stacks three buttons at full form width, each a third of the form height rounded to the
    ''' nearest integer; a 200-pixel form gives heights of 67 and tops of 0, 67 and 134.
    ''' </summary>
    Private Sub PreformatForm()

        btnPesin.Left = 0
        btnPesin.Width = Me.Width
        btnPesin.Top = 0
        btnPesin.Height = CType(Me.Height / 3, Int32)

        btnVadeli.Left = 0
        btnVadeli.Width = Me.Width
        btnVadeli.Top = btnPesin.Height
        btnVadeli.Height = CType(Me.Height / 3, Int32)

        btnIptal.Left = 0
        btnIptal.Width = Me.Width
        btnIptal.Top = btnVadeli.Height + btnPesin.Height
        btnIptal.Height = CType(Me.Height / 3, Int32)

    End Sub

    Private Sub frmChoise_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnIptal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIptal.Click
        SatisTipi = eSatisTipi.Iptal
        Me.Close()
    End Sub

    Private Sub btnKredili_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKredili.Click
        SatisTipi = eSatisTipi.Kredili
        Me.Close()
    End Sub

    Private Sub btnTahsilat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTahsilat.Click
        SatisTipi = eSatisTipi.Tahsilat
        Me.Close()
    End Sub
End Class
