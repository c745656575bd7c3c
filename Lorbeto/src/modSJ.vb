' Holds program-wide helper instances, including the log, file, text, collection, web and App
' objects, plus upper-case "TRUE"/"FALSE" strings and the directory separator. Module fields
' initialise in declaration order, so cLog exists before the helpers that receive it.
Namespace Lorbeto
Module modSJ

    Public FalseStr As String = UCase(Convert.ToString(False))
    Public TrueStr As String = UCase(Convert.ToString(True))
    Public SEPCHAR As Char = System.IO.Path.DirectorySeparatorChar
    Public cLog As New clsLog
    Public cHelp As New clsHelp(cLog)
    Public cDelay As New clsDelay
    Public cText As New clsText(cLog)
    Public cFile As New clsFile(cLog)
    Public cWww As New clsWww(cLog)
    Public cOS As New clsOSInfo
    Public cSubs As New clsSubs
    Public App As New clsApp
    Public cInternet As New clsInternet(cLog)
    Public cHtml As New clsHtml(cLog)
    Public cDateSubs As New clsDateFunctions
    Public cCol As New clsCollections(cLog)
    Public cFileSel As New clsFileSel(cLog)

End Module
End Namespace
