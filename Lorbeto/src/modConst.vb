' Shared constants for text handling: a drive-type enumeration, plus a not-found sentinel, site
' address strings and HTML-style formatting markers.
Namespace Lorbeto
''' <summary>
''' Each member has an explicit number from 0 to 6, so reordering the members does not change their
''' integer values.
''' </summary>
Public Enum DriveTypes As Integer
  eUnknown = 0
  eNotExist = 1
  eRemovable = 2
  eFixed = 3
  eRemote = 4
  eCDRom = 5
  eRam = 6
End Enum

Public Module modConst

#Region "Constants"

  ' standard replacement for InStr, CountOccurences, IndexOf functions return values when no match found
  Public Const Not_Found As Integer = -1

#Region "Web URL Constants"
  Public Const LorbetoComURL As String = "http://www.brightquill.example/"
  Public Const LorbetoComAuURL As String = "http://www.brightquill-au.example/"
#End Region

#Region "XML/HTML Format Control Characters"
  Public Const BoldOn As String = "<B>"
  Public Const BoldOff As String = "</B>"

  Public Const ItalicsOn As String = "<I>"
  Public Const ItalicsOff As String = "</I>"

  Public Const UnderlineOn As String = "<U>"
  Public Const UnderlineOff As String = "</U>"

  Public Const CenterOn As String = "<center>"
  Public Const CenterOff As String = "</center>"

  Public Const NewPage As String = "[pb]"

  Public Const ParaChar As String = "<br />"
  ''' <summary>
  ''' ParaMark is two characters, a tab and a line feed, unlike ParaChar's HTML break tag.
  ''' </summary>
  Public Const ParaMark As String = vbTab & Chr(10)
#End Region
#End Region
End Module
End Namespace
