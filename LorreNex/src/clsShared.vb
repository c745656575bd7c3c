' Holds one process-wide instance of each helper class as Shared fields, so other code reaches
' them through clsShared, and most receive the same cLog object.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports Lorbeto

Public Class clsShared
	''' <summary>
	''' Shared initializers run top to bottom on first use of clsShared, so cLog must stay first; a
	''' field moved above it would be built with Nothing as its log.
	''' </summary>
	Public Shared cLog As New clsLog() 'declared here to use later
	Public Shared cSettings As New clsSettings(cLog)
	''' <summary>
	''' A second clsSettings object, distinct from cSettings.
	''' </summary>
	Public Shared cBourseSettings As New clsSettings(cLog)
	Public Shared cShowError As New clsShowError(cLog)
	''' <summary>
	''' Also given the directory holding the application's assembly.
	''' </summary>
	Public Shared cLang As New clsLang(cLog, My.Application.Info.DirectoryPath)
	Public Shared cFileSel As New clsFileSel(cLog)
	Public Shared cHelp As New clsHelp(cLog)
	Public Shared cShowErr As New clsShowError(cLog)
	Public Shared cFile As New clsFile(cLog)
	Public Shared cHtml As New clsHtml(cLog)
	Public Shared cMath As New clsMath(cLog)
	Public Shared cSpecialFolders As New clsSpecialFolders(cLog)
	Public Shared cWWW As New clsWww(cLog)
	Public Shared cDateSubs As New clsDateSubs(cLog)
	''' <summary>
	''' Takes cDateSubs, so it must stay below that field for the same ordering reason.
	''' </summary>
	Public Shared cGetDate As New clsGetDate(cLog, cDateSubs)
	Public Shared cEncrypt As New clsEncrypt(cLog)
	Public Shared cDecrypt As New clsDecrypt(cLog)
	Public Shared cText As New clsText(cLog)
	Public Shared cFonts As New clsFonts(cLog)
	Public Shared cGetTime As New clsGetTime(cLog)
	Public Shared cBackup As New clsBackup(cLog)
	Public Shared cInternet As New clsInternet(cLog)
	Public Shared cCombo As New clsComboSubs(cLog)
	Public Shared cSubs As New clsSubs(cLog)
	Public Shared cReg As New clsReg(cLog)
	Public Shared cArray As New clsArray()
	Public Shared cCol As New clsCollections(cLog)
	Public Shared cGetPassword As New clsPassword(cLog)
	Public Shared cProgress As New clsProgress()
	Public Shared cColours As New clsColours()
	Public Shared cDelay As New clsDelay()
	Public Shared App As New clsApp()
	Public Shared cSound As New clsSounds(cLog)
	Public Shared cGraphicsAPI As New clsGraphicsAPI()
	Public Shared cControls As New clsControls()
	Public Shared cFormFont As New clsFormFont()
	Public Shared cMenuSubs As New clsMenuSubs(cLog)
	''' <summary>
	''' Built separately from cSound, so the two names refer to different objects; likewise
	''' cShowError and cShowErr.
	''' </summary>
	Public Shared cSounds As New clsSounds(cLog)
	Public Shared cOSInfo As New clsOSInfo()
End Class
