' Wraps a forward-only ZipInputStream over an archive file. OpenZipForRead opens it, NextEntry
' moves from entry to entry, ReadNextEntryToString reads the data of the entry just reached, and
' CloseZip releases it. The ZipOpen flag is the shared state: while it is False, NextEntry returns
' Nothing and ReadNextEntryToString returns False, so callers' loops end.
Imports ICSharpCode.SharpZipLib
Imports LorreNex

Public Class clsStream
    Private ZipOpen As Boolean
    Private strmZipInputStream As Zip.ZipInputStream

    Public Function OpenZipForRead(ByVal Zipfile) As Boolean
        Try
            strmZipInputStream = New Zip.ZipInputStream(System.IO.File.OpenRead(Zipfile))
            ZipOpen = True
            OpenZipForRead = True
        Catch ex As Exception
            ZipOpen = False
            OpenZipForRead = False
        End Try
    End Function

    Public Function MoveToLocation(ByVal ZipLoc As Long) As Boolean
        Try
            strmZipInputStream.Seek(ZipLoc, IO.SeekOrigin.Begin)
            MoveToLocation = True
        Catch ex As Exception
            MoveToLocation = False
        End Try
    End Function

    Public Function NextEntry() As Zip.ZipEntry
        If ZipOpen = True Then
            NextEntry = strmZipInputStream.GetNextEntry
        Else
            NextEntry = Nothing
        End If
    End Function

    ''' <summary>
    ''' Reads the current entry to its end, because Read returns 0 once that entry's data is used
    ''' up. strData is set only after the whole entry is read, so on an error it stays empty and the
    ''' result is False.
    ''' </summary>
    Public Function ReadNextEntryToString(ByRef strData As String, ByVal asUnicode As Boolean) As Boolean
        Dim ReadBytes() As Byte
        Dim BytesRead As Integer = 2048
        ' The decoder keeps the bytes of a character split between two reads until the next read.
        Dim oDecoder As System.Text.Decoder = New System.Text.UTF8Encoding().GetDecoder
        Dim ReadChars(BytesRead + 1) As Char

        ReadNextEntryToString = False
        strData = ""
        If ZipOpen = False Then Exit Function
        ' ReDim with an upper bound of 2048 makes 2049 bytes, so each read asks for up to 2049
        ' bytes, and ReadChars has 2050 slots.
        ReDim ReadBytes(BytesRead)

        Dim strBuildString As New System.Text.StringBuilder

        Try
            BytesRead = strmZipInputStream.Read(ReadBytes, 0, ReadBytes.Length)
            While BytesRead > 0
                If asUnicode Then
                    strBuildString.Append(ReadChars, 0, oDecoder.GetChars(ReadBytes, 0, BytesRead, ReadChars, 0))
                Else
                    ' Each chunk is decoded on its own as ASCII, so bytes above 127 come out as
                    ' question marks.
                    strBuildString.Append(New System.Text.ASCIIEncoding().GetString(ReadBytes, 0, BytesRead))
                End If
                BytesRead = strmZipInputStream.Read(ReadBytes, 0, ReadBytes.Length)
            End While
            ReadNextEntryToString = True
            strData = strBuildString.ToString
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Function

    Public Sub CloseZip()
        Try
            strmZipInputStream.Close()
        Catch ex As Exception
        Finally
            ' The flag is cleared in Finally so that it drops even when closing throws.
            ZipOpen = False
        End Try
    End Sub

End Class
