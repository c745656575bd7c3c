Imports ICSharpCode.SharpZipLib

Public Class clsDelete
    ''' <summary>
    ''' No error handling here, so exceptions reach the caller, after the archive is closed.
    ''' </summary>
    Public Sub DeleteFromZip(ByVal ZipFileWithPath As String, ByVal FileToDelete As String)
        Dim zFile As New Zip.ZipFile(ZipFileWithPath)
        Try
            zFile.BeginUpdate()
            ' Commits only when the entry was found. Otherwise the archive is left unchanged.
            If zFile.Delete(FileToDelete) Then
                zFile.CommitUpdate()
            End If
        Finally
            zFile.Close()
        End Try
    End Sub

End Class
