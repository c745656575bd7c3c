' Reads the entry list of one zip archive when constructed and extracts entries from it by name
' with FastZip. Each constructor stores the archive path and optional password, then Init fills
' mZipFiles with every entry (directories included) and mFileNames with file entries only, and
' sums the compressed sizes. UnPack and UnPackAll go through ExtractFile and ExtractAll to
' ProcessFile, which builds an exact-name filter for each requested entry. Init runs only from the
' constructors, so the list is not reloaded if the archive later changes.
Imports ICSharpCode.SharpZipLib
Imports LorreNex

Public Class clsUnZip
    Public sErr As New Lorbeto.clsErrors("clsUnZip")
    Public Event OnUnpack(ByVal r As Zip.ZipEntry)
    Public Shared Event Unpacking(ByVal fTotalSize As Long, ByVal fUnpackedSize As Long)
    Private mDllVersion As Integer
    ''' <summary>
    ''' Holds ZipEntry objects for every entry in archive order. Collection indexes start at 1.
    ''' </summary>
    Private mZipFiles As New Collection
    Private mFileNames As New Collection
    Private mZipFile As String = ""
    Private mPassword As String = ""
    Private mTotalArchiveSize As Long
    Private mTotalPackedSize As Long
    Const ZIP_SKIP = 0
    Const ZIP_TEST = 1
    Const ZIP_EXTRACT = 2

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ZipFile As String)
        mZipFile = ZipFile
        Init()
    End Sub

    Public Sub New(ByVal ZipFile As String, ByVal Password As String)
        mZipFile = ZipFile
        mPassword = Password
        Init()
    End Sub

    Public ReadOnly Property ZipFiles() As Collection
        Get
            Return mZipFiles
        End Get
    End Property

    Public ReadOnly Property FileNamesWithForwardSlashes() As Collection
        Get
            Return mFileNames
        End Get
    End Property

    ''' <summary>
    ''' Counts every entry, directories included, the same as ZipTotalFiles.
    ''' </summary>
    Public ReadOnly Property FileCount() As Integer
        Get
            Return mZipFiles.Count
        End Get
    End Property

    Public ReadOnly Property ZipTotalFiles() As Integer
        Get
            Return mZipFiles.Count
        End Get
    End Property

    ''' <summary>
    ''' Sum of CompressedSize over all entries; for example, entries of 100 and 250 compressed bytes
    ''' give 350.
    ''' </summary>
    Public ReadOnly Property TotalArchiveSize() As Long
        Get
            Return mTotalArchiveSize
        End Get
    End Property

    ''' <summary>
    ''' Wraps a single name in a one-element array so that both overloads share ExtractFile.
    ''' </summary>
    Public Function UnPack(ByVal fName As String, ByVal fDest As String) As Boolean
        Dim sname(0) As String
        sname(0) = fName
        Return ExtractFile(sname, fDest)
    End Function

    Public Function UnPack(ByVal fName() As String, ByVal fDest As String) As Boolean
        Return ExtractFile(fName, fDest)
    End Function

    Public Function UnPackAll(ByVal fDest As String) As Boolean
        Return ExtractAll(fDest)
    End Function

    Public Function TestArchive(ByVal fName As String) As Boolean
        Dim sname(0) As String
        sname(0) = fName
        Return TestFile(sname)
    End Function

    Public Function TestArchive(ByVal fName() As String) As Boolean
        Return TestFile(fName)
    End Function

    Public Function TestAll() As Boolean
        Return TestAllFiles()
    End Function

    ''' <summary>
    ''' Index starts at 1 and counts directory entries too, because it reads mZipFiles.
    ''' </summary>
    Public Function Filename(ByVal Index As Integer) As String
        Filename = CType(ZipFiles.Item(Index), Zip.ZipEntry).Name
    End Function

#Region "Private"

    Private Sub Init()
        Try
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
            mDllVersion = -1
        End Try

        mZipFiles.Clear()
        mFileNames.Clear()
        LoadFileList()
        ' Computed after LoadFileList, so an archive that failed to load, or was given a password,
        ' gives 0.
        mTotalArchiveSize = 0
        For Each ze As ICSharpCode.SharpZipLib.Zip.ZipEntry In mZipFiles
            mTotalArchiveSize += ze.CompressedSize
        Next

    End Sub

    Private Sub LoadFileList()
        Dim zEntry As Zip.ZipEntry
        Dim zFile As Zip.ZipFile

        Try
            zFile = New Zip.ZipFile(mZipFile)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try

        ' With a password set, only an error is recorded and no entries are loaded, which leaves
        ' both collections empty.
        If mPassword <> "" Then
            sErr.AddError("Encryption in zipfiles not supported")
        Else
            'Loop around zips
            For Each zEntry In zFile
                mZipFiles.Add(zEntry)
                If zEntry.IsFile Then
                    mFileNames.Add(zEntry.ToString())
                End If
            Next
        End If
        zFile.Close()

    End Sub

    Private Function ExtractFile(ByVal strFile() As String, ByVal szDest As String) As Boolean
        Return ProcessFile(strFile, szDest, ZIP_EXTRACT)
    End Function

    Private Function TestFile(ByVal strFile() As String) As Boolean
        Return ProcessFile(strFile, "", ZIP_TEST)
    End Function

    Private Function ProcessFile(ByVal strFile() As String, ByVal strDest As String, ByVal ZIPMode As Integer) As Boolean
        Dim f As Integer
        Dim ZipIn As New Zip.FastZip

        If ZIPMode = ZIP_EXTRACT Then
            ' Each non-empty name runs its own ExtractZip pass over the archive.
            For f = 0 To strFile.Length - 1
                ' For the name a.b;c.txt, Regex.Escape gives a\.b;c\.txt, and the filter becomes
                ' (?-i)^a\.b\;c\.txt$.
                If strFile(f) <> "" Then
                    ' FastZip takes a file filter of case-blind regular expressions split at ";", so
                    ' the name is escaped (";" with a backslash), anchored and matched with case:
                    ' only that entry is unpacked.
                    ZipIn.ExtractZip(mZipFile, strDest, "(?-i)^" & Text.RegularExpressions.Regex.Escape(strFile(f)).Replace(";", "\;") & "$")
                End If
            Next
        ElseIf ZIPMode = ZIP_TEST Then
            sErr.AddError("Testing files within zip not yet supported.")
            For f = 0 To strFile.Length - 1
                If strFile(f) <> "" Then
                End If
            Next
        End If

        ' ProcessFile always reports success.
        Return True
    End Function

    Private Function ExtractAll(ByVal strDest As String) As Boolean
        Dim tRet As Boolean = True

        ' tRet drops to False if any single entry fails, but extraction goes on with the rest.
        ' Directory entries are passed to UnPack as well.
        For Each iZip As ICSharpCode.SharpZipLib.Zip.ZipEntry In mZipFiles
            If UnPack(iZip.Name, strDest) = False Then tRet = False
        Next

        Return tRet
    End Function

    Private Function TestAllFiles() As Boolean
        Return ProcessAll("", ZIP_TEST)
    End Function

    Private Function ProcessAll(ByVal strDest As String, ByVal ZIPMode As Integer) As Boolean
        Dim ZipIn As New Zip.FastZip
        If ZIPMode = ZIP_EXTRACT Then
            ZipIn.ExtractZip(mZipFile, strDest, "1")
            ProcessAll = True
        Else
            ' In test mode, the only mode the shown callers pass, this records an error and
            ' TestAll gets False.
            sErr.AddError("Testing files within zip not yet supported.")
            ProcessAll = False
        End If
    End Function

#End Region

End Class
