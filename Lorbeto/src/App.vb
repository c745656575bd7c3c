Imports System.IO

Namespace Lorbeto
''' <summary>
''' Reports facts about the running program and machine through shared members, so no instance is
''' needed and nothing is stored: each call reads My.Computer or My.Application.Info afresh.
''' PathWithSlash is the program's folder with SEPCHAR appended, and ExeName is the assembly name
''' with ".exe" added.
''' </summary>
Public Class App

    Public Shared ReadOnly Property ComputerName() As String
        Get
            Return My.Computer.Name
        End Get
    End Property

    Public Shared ReadOnly Property Path() As String
        Get
            Return My.Application.Info.DirectoryPath
        End Get
    End Property

    Public Shared ReadOnly Property PathWithSlash() As String
        Get
            Return My.Application.Info.DirectoryPath & SEPCHAR
        End Get
    End Property

    Public Shared Function Version() As String
        Return My.Application.Info.Version.ToString
    End Function

    Public Shared ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Public Shared ReadOnly Property ExeName() As String
        Get
            Return My.Application.Info.AssemblyName + ".exe"
        End Get
    End Property

End Class
End Namespace
