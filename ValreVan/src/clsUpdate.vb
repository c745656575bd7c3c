' Edits a zip archive in place through SharpZipLib's ZipFile update calls. OpenZip must succeed
' before AddOrUpdateFile, which leaves the archive open. AddOrUpdateMultipleFiles opens the
' archive itself, builds it with clsZip when it cannot be opened, adds all files in one update,
' and then closes it. ZipOpen records whether zFile may be used.
Imports ICSharpCode.SharpZipLib
Imports LorreNex

Public Class clsUpdate
    Private zFile As Zip.ZipFile
    Private ZipOpen As Boolean
    Public Event UpdateProgress(ByVal Current As Integer, ByVal TotalToZip As Integer)
    Public Event Message(ByVal Statusstring As String)

    ''' <summary>
    ''' Returns False (its default) when the archive cannot be opened; the error is logged and not
    ''' raised.
    ''' </summary>
    Public Function OpenZip(ByVal ZipfileWithPath As String) As Boolean
        ' Cleared first, so a closed object from an earlier call does not count as open.
        zFile = Nothing
        Try
            zFile = New Zip.ZipFile(ZipfileWithPath)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
        If Not zFile Is Nothing Then
            OpenZip = True
            ZipOpen = True
        End If
    End Function

    Public Function AddOrUpdateFile(ByVal FileToUpdate As String) As Boolean
        AddOrUpdateFile = False
        If ZipOpen = False Then Exit Function
        Try
            Dim sPath As String = clsShared.cFile.PathOnly(FileToUpdate)
            ' The file's folder becomes the trim prefix, so the entry is stored under its name
            ' without that folder. Each call commits its own update.
            zFile.NameTransform = New Zip.ZipNameTransform(sPath)
            zFile.BeginUpdate()
            zFile.Add(FileToUpdate)
            zFile.CommitUpdate()
            AddOrUpdateFile = True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Function

    Public Function AddOrUpdateMultipleFiles(ByVal ZipFile As String, ByVal RootFolder As String, ByRef FileCol As Collection) As Boolean
        Dim ctr As Integer
        Dim FileEach As String
        Dim iCount As Integer
        Dim cZip As clsZip
        'Open zipfile here

        AddOrUpdateMultipleFiles = False
        ' An empty collection returns False before any archive is touched.
        If FileCol.Count = 0 Then Exit Function
        Try
            ' When the archive cannot be opened, a new one is built from the first item with
            ' clsZip and opened again. If that second open fails, the result is False.
            If OpenZip(ZipFile) = False Then
                cZip = New clsZip
                cZip.Setup()
                cZip.ZipFilename = ZipFile
                cZip.RootDirectory = RootFolder
                cZip.AddSingleFile(FileCol(1))
                cZip.MakeZipFile()
                If OpenZip(ZipFile) = False Then Return False
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Try
            ctr = 0
            iCount = FileCol.Count
            If iCount > 0 Then
                zFile.NameTransform = New Zip.ZipNameTransform(RootFolder)
                ' All additions share one BeginUpdate and CommitUpdate pair; for three files,
                ' UpdateProgress fires with 1,3 then 2,3 then 3,3 before the commit.
                zFile.BeginUpdate()
                For Each FileEach In FileCol
                    ctr += 1
                    ' Items are combined with RootFolder, which is also the trim prefix for entry
                    ' names.
                    zFile.Add(System.IO.Path.Combine(RootFolder, FileEach))
                    RaiseEvent UpdateProgress(ctr, iCount)
                Next
                RaiseEvent Message("Committing Zip changes")
                zFile.CommitUpdate()
                RaiseEvent Message("Zip operation complete")
            End If
            AddOrUpdateMultipleFiles = True
        Catch ex As Exception
            RaiseEvent Message(ex.Message)
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
        ' Reached after success or after a caught error, so the archive is closed either way.
        CloseZip()
    End Function

    Public Function CloseZip() As Boolean
        CloseZip = False
        ' Returns False with no action when nothing is open; ZipOpen is cleared even if Close
        ' throws.
        If ZipOpen = False Then Exit Function
        Try
            zFile.Close()
            CloseZip = True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        Finally
            ZipOpen = False
        End Try
    End Function
End Class
