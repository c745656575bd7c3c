' Packs a collection of file paths into one zip archive and records the archive name only when the
' build succeeds, so LatestBackupFile reports the most recent successful backup. Errors are logged
' through the shared log and not raised.
Imports LorreNex

Public Class clsBackup
    ''' <summary>
    ''' Set only when MakeZipFile returns 0, so a failed backup keeps the earlier value.
    ''' </summary>
    Private mvarLatestBackupFile As String

    Public ReadOnly Property LatestBackupFile() As String
        Get
            LatestBackupFile = mvarLatestBackupFile
        End Get
    End Property

    Public Function BackupToZip(ByVal SourceFilesWithPaths As Collection, ByVal ZipFilename As String) As Boolean
        Dim cZip As New clsZip
        Dim ctr As Integer
        Dim RootFolder As String
        Dim iResult As Integer = 1
        ' After logging, Resume Next continues at the following statement, so one failing
        ' AddSingleFile skips only that file, and a MakeZipFile that throws leaves iResult at 1.
        On Error GoTo Err_BackupToZip
        ' An empty collection ends here, and the result is False (the function's default) with no
        ' archive made.
        If SourceFilesWithPaths.Count = 0 Then Exit Function
        BackupToZip = False
        ' The folder of the first path becomes the root directory for every file added.
        RootFolder = clsShared.cFile.PathOnly(SourceFilesWithPaths.Item(1))
        cZip.Setup()
        cZip.RootDirectory = RootFolder
        cZip.ZipFilename = ZipFilename
        For ctr = 1 To SourceFilesWithPaths.Count
            cZip.AddSingleFile(SourceFilesWithPaths.Item(ctr))
        Next
        iResult = cZip.MakeZipFile()
        If iResult = 0 Then
            BackupToZip = True
            mvarLatestBackupFile = ZipFilename
        Else
            BackupToZip = False
        End If
        Exit Function
Err_BackupToZip:
        clsShared.cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Function

End Class
