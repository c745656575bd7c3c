' Returns per-user and system folder paths from My.Computer.FileSystem.SpecialDirectories. Most
' results are normalised to end in a slash by clsFile, which is built on the same clsLog passed
' in. Failures fall back to the documents-based application folder, so callers get a path instead
' of an exception.
Namespace Lorbeto
Public Class clsSpecialFolders

  Private cLog As clsLog
  Private cFile As clsFile

  Public Sub New(ByRef LoggingClass As clsLog)
    cLog = LoggingClass
    cFile = New clsFile(cLog)
  End Sub

  Public Function LocalAppFolderWithVersion() As String
    Return cFile.AddSlashIfMissing(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData)
  End Function

  Public Function LocalAppFolderNoVersion() As String
    Dim strAppDataFolder As String = ""
    Try
      strAppDataFolder = cFile.AddSlashIfMissing(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData)
      ' CurrentUserApplicationData ends in Company\Product\Version. Dropping its last folder gives
      ' a path shared by every version, for example ...\Company\Product\.
      Return cFile.RemoveLastFolder(strAppDataFolder)
    Catch ex As Exception
      ' This fallback returns without logging, unlike UserTempFolder.
      Return MyDocsAppFolder()
    End Try
  End Function

  Public Function TempFolder() As String
    Return My.Computer.FileSystem.SpecialDirectories.Temp
  End Function

  Public Function ProgramFilesFolder() As String
    Return My.Computer.FileSystem.SpecialDirectories.ProgramFiles
  End Function

  Public Function UserTempFolder() As String
    Try
      Return cFile.AddSlashIfMissing(My.Computer.FileSystem.SpecialDirectories.Temp)
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
      Return MyDocsAppFolder()
    End Try
  End Function

  Public ReadOnly Property MyDocsFolder As String
    Get
      Return cFile.AddSlashIfMissing(My.Computer.FileSystem.SpecialDirectories.MyDocuments)
    End Get
  End Property

  Public Function MyDocsAppFolder() As String
    Try
      ' Path.Combine adds no trailing slash here, unlike MyDocsFolder. If the title makes Combine
      ' throw, the bare documents folder is returned instead.
      Return IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, My.Application.Info.Title)
    Catch ex As Exception
      Return My.Computer.FileSystem.SpecialDirectories.MyDocuments
    End Try
  End Function

End Class
End Namespace
