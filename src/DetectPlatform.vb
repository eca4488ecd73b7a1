Namespace DetectPlatform
    Public Class Platform
        ''' <summary>
        ''' True when the program does not run on a Windows CE device (frmGuncelle then offers
        ''' downloading all cards).
        ''' </summary>
        Public Shared ReadOnly Property IsDesktopWindows() As Boolean
            Get
                Return Environment.OSVersion.Platform <> PlatformID.WinCE
            End Get
        End Property
    End Class
End Namespace
