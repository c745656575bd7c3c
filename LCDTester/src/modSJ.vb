' Holds shared paths and helper objects used across the application.
Imports System.Windows.Forms.Application

Module modSJ
    Public DATAPATH As String = ""
    Public SETTINGS_FILE As String = ""
    ''' <summary>
    ''' Created first because the following field initializers run in order and pass it in.
    ''' </summary>
    Public cLog As New Lorbeto.clsLog
    Public cSettings As New Lorbeto.clsSettings(cLog)
    Public cFile As New Lorbeto.clsFile(cLog)
    Public cText As New Lorbeto.clsText(cLog)
    Public cDelay As New Lorbeto.clsDelay
    Public cSubs As New Lorbeto.clsSubs
    Public App As New Lorbeto.clsApp
    Public cSpecialFolders As New Lorbeto.clsSpecialFolders(cLog)
    Public cWWW As New Lorbeto.clsWww(cLog)
End Module
