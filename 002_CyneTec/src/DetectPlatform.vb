' Tells a desktop run from one on the Windows CE handheld (frmGuncelle.FormShow shows the full-card
' download view on the desktop).
Namespace DetectPlatform
    Public NotInheritable Class Platform
        ''' <summary>
        ''' True only on desktop Windows (Windows NT); False on the Windows CE handheld and elsewhere.
        ''' </summary>
        Public Shared ReadOnly Property IsDesktopWindows() As Boolean
            Get
                Return Environment.OSVersion.Platform = PlatformID.Win32NT
            End Get
        End Property
    End Class
End Namespace
