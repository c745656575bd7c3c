' Finds the folder that holds a named settings file by trying places in a fixed order, and the
' first match wins. It tries a folder listed in basepath.ini in the current directory, then the
' current directory, the application folder, the parent of the user's application-data folder, and
' a subfolder of My Documents named after the assembly. Each probe has its own Try, so a failure
' falls through to the next one. If no place has the file, the result is the application-data
' parent, or with PreferMyDocs the My Documents subfolder, which is created.
Imports System.IO
Imports System.Reflection

Namespace Lorbeto
Public Class clsFindSettingsFolder
    Private cFile As clsFile

    Sub New(ByRef LoggingClass As clsLog)
        cFile = New clsFile(LoggingClass)
    End Sub

    Public Function FindSettingsFolder(SettingsFilename As String, Optional PreferMyDocs As Boolean = False) As String
        ' Any directory part is dropped, so only the bare file name is looked for in each place.
        SettingsFilename = Path.GetFileName(SettingsFilename)

        FindSettingsFolder = ""

        Dim sTempFilename As String = Path.Combine(CurDir(), "basepath.ini")
        Dim sPath As String
        Try
            If My.Computer.FileSystem.FileExists(sTempFilename) Then
                ' Line breaks are removed and the text is trimmed; the folder is used even if the
                ' settings file is not in it, as long as the folder exists.
                FindSettingsFolder = My.Computer.FileSystem.ReadAllText(sTempFilename).Replace(vbCr, "").Replace(vbLf, "").Trim
                If FindSettingsFolder <> "" Then
                    ' A folder that does not exist is discarded so the later probes still run.
                    If Not My.Computer.FileSystem.DirectoryExists(FindSettingsFolder) Then FindSettingsFolder = ""
                End If
            End If
        Catch ex As Exception

        End Try
        Try
            If FindSettingsFolder = "" Then
                sPath = Path.Combine(CurDir(), SettingsFilename)
                If cFile.FileExists(sPath) Then FindSettingsFolder = Path.GetDirectoryName(sPath)
            End If
        Catch ex As Exception

        End Try

        Try
            If FindSettingsFolder = "" Then
                sPath = Path.Combine(My.Application.Info.DirectoryPath, SettingsFilename)
                If cFile.FileExists(sPath) Then FindSettingsFolder = Path.GetDirectoryName(sPath)
            End If
        Catch ex As Exception

        End Try

        Try
            If FindSettingsFolder = "" Then
                sPath = Path.Combine(GetLocalAppFolder, SettingsFilename)
                If cFile.FileExists(sPath) Then FindSettingsFolder = Path.GetDirectoryName(sPath)
            End If
        Catch ex As Exception

        End Try

        Try
            ' This probe is skipped when My Documents itself does not exist.
            If FindSettingsFolder = "" AndAlso cFile.FolderExists(My.Computer.FileSystem.SpecialDirectories.MyDocuments) Then
                sPath = Path.Combine(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, My.Application.Info.AssemblyName), SettingsFilename)
                If cFile.FileExists(sPath) Then FindSettingsFolder = Path.GetDirectoryName(sPath)
            End If
        Catch ex As Exception

        End Try

        Try
            If FindSettingsFolder = "" Then
                ' None of the probes found the file, so a default folder is returned even though
                ' the file is not there.
                FindSettingsFolder = GetLocalAppFolder()

                If PreferMyDocs AndAlso cFile.FolderExists(My.Computer.FileSystem.SpecialDirectories.MyDocuments) Then
                    FindSettingsFolder = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, My.Application.Info.AssemblyName)
                    Try
                        ' A failed create is ignored, and the path is still returned.
                        cFile.MkMissingDir(FindSettingsFolder)
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Drops the last part of the application-data path: "C:\A\B\C" splits into "C:","A","B","C",
    ''' the last item becomes empty, and the join gives "C:\A\B\" with a trailing separator. Any
    ''' error returns "".
    ''' </summary>
    Private Function GetLocalAppFolder() As String
        GetLocalAppFolder = ""
        Try
            GetLocalAppFolder = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
            Dim sNames() As String
            sNames = Split(GetLocalAppFolder, Path.DirectorySeparatorChar)
            sNames(sNames.Length - 1) = ""
            GetLocalAppFolder = Join(sNames, Path.DirectorySeparatorChar)
        Catch ex As Exception

        End Try
    End Function
End Class
End Namespace
