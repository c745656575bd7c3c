' Returns the text of the first file entry in an archive whose bare file name matches the
' requested name. It reads through one clsStream that is reopened on each call, and it returns an
' empty string when nothing matches or reading fails.
Imports ICSharpCode.SharpZipLib
Imports LorreNex

Public Class clsUnzipToString
    Private cZipStream As clsStream

    Public Sub New()
        cZipStream = New clsStream
    End Sub

    Public Function UnzipToString(ByVal ZipFile As String, ByVal Filename As String) As String
        Dim zipEntry As Zip.ZipEntry
        Dim strString As String = ""
        Dim retString As String = ""
        Dim loopno As Integer = 0

        Try
            If cZipStream.OpenZipForRead(ZipFile) Then
                zipEntry = cZipStream.NextEntry
                While Not IsNothing(zipEntry)
                    ' Only the part of the entry name given by FileOnly is compared, and the loop
                    ' exits at the first match.
                    If zipEntry.IsFile AndAlso clsShared.cText.StringsEqual(clsShared.cFile.FileOnly(zipEntry.Name), Filename) Then
                        'This file is wanted..
                        If Not cZipStream.ReadNextEntryToString(strString, zipEntry.IsUnicodeText) Then
                            Exit While
                        End If
                        retString = strString
                        Exit While
                    End If
                    zipEntry = cZipStream.NextEntry
                End While
                cZipStream.CloseZip()
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return retString
    End Function

End Class
