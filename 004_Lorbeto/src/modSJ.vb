Namespace Lorbeto
''' <summary>
''' Shared instances used by every class here, created when the module is first used.
''' </summary>
Module modSJ

    ''' <summary>
    ''' Holds "FALSE"; TrueStr likewise holds "TRUE".
    ''' </summary>
    Public FalseStr As String = UCase(Convert.ToString(False))
    Public TrueStr As String = UCase(Convert.ToString(True))
    Public SEPCHAR As Char = System.IO.Path.DirectorySeparatorChar
    Public cHelp As New clsHelp
    Public cDelay As New clsDelay
    Public cText As New clsText
    Public cFile As New clsFile
    Public cLog As New clsLog
    Public cWww As New clsWww
    Public cOS As New clsOSInfo
    Public cSubs As New clsSubs
    Public App As New clsApp
    Public cInternet As New clsInternet
    Public cHtml As New clsHtml
    Public cDateSubs As New clsDateFunctions
    Public cCol As New clsCollections
    Public cFileSel As New clsFileSel

End Module
End Namespace
