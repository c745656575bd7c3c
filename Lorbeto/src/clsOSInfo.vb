Namespace Lorbeto
''' <summary>
''' Names the operating system the program runs on.
''' </summary>
Public Class clsOSInfo

    ''' <summary>
    ''' What fOSName gives on any system that is not Windows.
    ''' </summary>
    Public ReadOnly Property NotWindowsOSString() As String
        Get
            Return "Not Windows"
        End Get
    End Property

    ''' <summary>
    ''' The Windows version's name, or NotWindowsOSString elsewhere.
    ''' </summary>
    Public Function fOSName() As String
        Dim os As OperatingSystem = Environment.OSVersion
        If os.Platform <> PlatformID.Win32NT AndAlso os.Platform <> PlatformID.Win32Windows Then Return NotWindowsOSString
        Return "Windows " & os.Version.ToString
    End Function

End Class
End Namespace
