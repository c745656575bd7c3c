' Lists the names of the file entries in a zip archive by walking its entries in order through
' clsStream, skipping directory entries.
Imports ICSharpCode.SharpZipLib

Public Class clsList
    Public Function ListFilesInZip(ByVal ZipFile As String) As Collection
        Dim ColList As New Collection
        Dim zstream As New clsStream
        Dim zipEntry As Zip.ZipEntry
        Dim strName As String = ""
        ' Any failure to open or read is swallowed, so the caller gets an empty collection or the
        ' names gathered before the error.
        Try

            If zstream.OpenZipForRead(ZipFile) Then
                zipEntry = zstream.NextEntry
                While Not IsNothing(zipEntry)
                    If zipEntry.IsFile() Then
                        ColList.Add(zipEntry.Name)
                    End If
                    zipEntry = zstream.NextEntry
                End While
                zstream.CloseZip()
            End If
        Catch ex As Exception
        End Try
        ListFilesInZip = ColList
    End Function

End Class
