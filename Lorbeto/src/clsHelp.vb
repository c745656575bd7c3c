' Opens help pages by passing a file path to clsFile.RunFile. Bare file names are resolved against
' a help folder under App.Path, and the overloads without a file open help\index.htm there. The
' constructor hands the caller's log to a new clsFile, which every show call then uses.
Imports System.IO

Namespace Lorbeto
Public Class clsHelp

    Dim cFile As clsFile
    Dim cLog As clsLog
    Dim App As New App


    Public Sub New(ByRef LoggingClass As clsLog)
        'Constructor for the Help Class
        cLog = LoggingClass
        cFile = New clsFile(cLog)
    End Sub

    Public Sub ShowHelpFile(HelpFile As String)
        cFile.RunFile(HelpFile)
    End Sub

    Public Sub ShowHelpFile(HelpFolder As String, HelpFile As String)
        cFile.RunFile(Path.Combine(HelpFolder, HelpFile))
    End Sub

    Public Sub ShowHelp()
        ShowHelpFile(Path.Combine(Path.Combine(App.Path, "help"), "index.htm"))
    End Sub


    Public Sub ShowHelp(HelpFile As String)

        ' A name whose folder part from PathOnly has two characters or fewer, such as a bare
        ' "topic.htm", is joined onto App.Path\help. A longer folder part is used unchanged.
        If cFile.PathOnly(HelpFile).Length <= 2 Then
            HelpFile = Path.Combine(Path.Combine(App.Path, "help"), HelpFile)
        End If

        ShowHelpFile(HelpFile)

    End Sub

    ''' <summary>
    ''' Shows the main help page
    ''' </summary>
    ''' <param name="Handle">Handle of calling form</param>
    ''' <remarks></remarks>
    Public Sub ShowHelp(ByVal Handle As Integer)
        ShowHelp()
    End Sub


End Class
End Namespace
