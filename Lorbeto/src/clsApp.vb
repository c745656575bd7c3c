' Reports where the running application lives and how it identifies itself, reading each value
' from My.Application.Info on every call with nothing cached.
Option Explicit On

Namespace Lorbeto
Public Class clsApp

    Public ReadOnly Property Path() As String
        Get
            Return My.Application.Info.DirectoryPath
        End Get
    End Property

    Public ReadOnly Property PathWithSlash() As String
        Get
            Return My.Application.Info.DirectoryPath & SEPCHAR
        End Get
    End Property

    Public Function Version() As String
        Return My.Application.Info.Version.ToString
    End Function

    Public ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Public ReadOnly Property ExeName() As String
        Get
            ' Built from the assembly name plus a fixed .exe suffix, not read from the running
            ' file.
            Return My.Application.Info.AssemblyName & ".exe"
        End Get
    End Property

End Class

End Namespace
