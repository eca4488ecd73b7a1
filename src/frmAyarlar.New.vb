Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Main Procedures"

    ''' <summary>
    ''' InitializeComponent must run before the resize, or the designer size it applies would
    ''' overwrite the working-area size.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Bu çağrı Windows Form Tasarımcısı için gereklidir.
        InitializeComponent()

        'Formu tam ekran boyutuna getir
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        ' WorkingArea excludes the areas the shell reserves, so the form fills the usable screen
        ' without covering them.
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    'Form, dispose(Dispose()) metoduyla dağıtılıyor(yayınlanıyor, salınıyor).
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
