' The operating-system facts the main window shows and acts on.
Friend Module OsInfo
    Private Function IsVersion(ByVal major As Integer, ByVal minor As Integer) As Boolean
        Dim v As Version = Environment.OSVersion.Version
        Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso v.Major = major AndAlso v.Minor = minor
    End Function
    Friend Function IsWindows7() As Boolean
        Return IsVersion(6, 1)
    End Function
    Friend Function IsWindows8() As Boolean
        Return IsVersion(6, 2)
    End Function
    Friend Function IsWindows7OrLater() As Boolean
        Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version >= New Version(6, 1)
    End Function
    Friend Function IsDpiScaled() As Boolean
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Return g.DpiX <> 96
        End Using
    End Function
    Friend Function Is64BitOs() As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function
End Module
