Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Reflection
Imports LorreNex
Imports Lorbeto

Public Class clsZip
    'holds a collection of files with full paths
    Private mvarFilesWithPaths As New Collection()
    Private mvarZipfilename As String
    Private mvarRootDirectory As String
    ''' <summary>
    ''' Current is 1-based and is raised once per list item, including skipped ones.
    ''' </summary>
    Public Event ZipProgress(ByVal Current As Integer, ByVal TotalToZip As Integer)
    Public Event Message(ByVal Statusstring As String)
    Dim cDelay As New clsDelay
    'Caller should add the source path when adding zip filenames to the objects
    'collection, OR the RootDirectory setting can be set to indicate the path that
    'is to be removed from the full qualified file names passed to the ZipFiles method

    'Remember to reset the object before starting a new zip
    Public Sub Setup()
        ' RootDirectory is not reset here.
        mvarFilesWithPaths.Clear()
        mvarZipfilename = ""
    End Sub

    Public Sub AddMatchingFiles(ByVal SourceFolder As String, ByVal ValidExtensions As String, Optional Recursed As Boolean = False)
        Dim file As String
        Dim tmpCol As New Collection
        If Recursed Then
            clsShared.cFile.FillFilesRecursed(SourceFolder, ValidExtensions, tmpCol)
        Else
            clsShared.cFile.FillFiles(SourceFolder, ValidExtensions, tmpCol)
        End If
        For Each file In tmpCol
            ' If a listed name is already absolute, Path.Combine returns it unchanged.
            mvarFilesWithPaths.Add(System.IO.Path.Combine(SourceFolder, file))
        Next
    End Sub

    Public Sub AddSingleFile(ByVal FileWithPath As String)
        ' Nothing is ignored, but an empty string is still added.
        If Not FileWithPath Is Nothing Then
            mvarFilesWithPaths.Add(FileWithPath)
        End If
    End Sub

    Public Property RootDirectory() As String
        Get
            RootDirectory = mvarRootDirectory
        End Get
        Set(ByVal value As String)
            mvarRootDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 on success and 1 when no zip name is set or zipping fails.
    ''' </summary>
    Function MakeZipFile() As Integer
        ' In VB, Nothing compares equal to "", so an unset name also lands here.
        If mvarZipfilename = "" Then
            clsShared.cLog.AddAction("Attempting to zip, but zipfile not set!", "", "")
            Return 1
        Else
            ' The target folder is created first because File.Create needs an existing
            ' directory.
            clsShared.cFile.MkMissingDir(clsShared.cFile.PathOnly(mvarZipfilename))
            Dim bRet As Boolean
            bRet = ZipFiles(mvarFilesWithPaths, mvarZipfilename)
            If bRet Then Return 0 Else Return 1
        End If
    End Function

    Public Property ZipFilename() As String
        Get
            ZipFilename = mvarZipfilename
        End Get
        Set(ByVal value As String)
            mvarZipfilename = value
        End Set
    End Property

    'Function to use when want to zip a folder - including all files in that
    'root folder, but not including any subfolders - convenience function
    'that calls the underlying ZipFiles method
    Public Function ZipFolder(ByVal SourceDir As String, ByVal TargetZip As String) As Boolean
        Dim ret As Boolean = False
        Dim tmpcol As New Collection
        Dim trimcol As New Collection
        Dim sFile As String

        ' Returns False when the folder is empty or not found.
        If SourceDir.Length = 0 Then
            clsShared.cLog.AddAction("Unable to zip ... Source folder not specified", "", "")
            Exit Function
        Else
            If Not clsShared.cFile.FolderExists(SourceDir) Then
                clsShared.cLog.AddAction("Unable to zip ... Directory not found", "", "")
                Exit Function
            End If
        End If

        Try
            ' The trailing slash is needed because names are joined by concatenation below.
            SourceDir = clsShared.cFile.AddSlashIfMissing(SourceDir)
            ' Only the top level is listed, and "*.*" takes every file in it.
            clsShared.cFile.FillFiles(SourceDir, "*.*", tmpcol)
            For Each sFile In tmpcol
                trimcol.Add(SourceDir & sFile)
            Next
            ret = ZipFiles(trimcol, TargetZip)
        Catch ex As Exception
            ret = False
            clsShared.cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
        Return ret
    End Function

    Public Function ZipFiles(ByVal colFilesWithPaths As Collection, ByVal TargetZip As String) As Boolean
        Dim i As Integer
        Dim result As Boolean = False
        Dim zipstream As ZipOutputStream = Nothing
        Dim sourcefile As ZipEntry
        Dim destinationfilename As String = ""
        Dim sourcefilename As String = ""
        Dim instream As FileStream = Nothing

        ' Returns False, the default, without creating a file.
        If TargetZip.Length = 0 Then
            clsShared.cLog.AddAction("No name specified", "Zip file name error", "")
            Exit Function
        End If

        If colFilesWithPaths.Count = 0 Then
            clsShared.cLog.AddAction("Trying to zip an empty file list!", "", "")
            Return False
        End If

        Dim totalzips As Integer = colFilesWithPaths.Count

        Try
            ' Entry names have the RootDirectory prefix removed, so with root "C:\Data" the
            ' file "C:\Data\a\b.txt" is stored as "a/b.txt". RootDirectory survives Setup, so
            ' it also applies to later zips.
            Dim nametrans As New ZipNameTransform(mvarRootDirectory)
            Dim buffer As Byte()
            ' File.Create overwrites any archive already at TargetZip.
            zipstream = New ZipOutputStream(File.Create(TargetZip))
            ' 9 is the highest compression level.
            zipstream.SetLevel(9)
            For Each sourcefilename In colFilesWithPaths
                ' a) Get the name of the file to add
                i += 1
                ' Missing files are skipped without logging but still counted, so Current
                ' still reaches TotalToZip.
                If clsShared.cFile.FileExists(sourcefilename) Then
                    ' b) get the filename into filename format for the
                    'destination zip
                    destinationfilename = nametrans.TransformFile(sourcefilename)
                    ' c) Open the file
                    instream = File.OpenRead(sourcefilename)
                    ' d) get buffer size
                    ReDim buffer(instream.Length - 1)
                    ' e) read the file
                    instream.Read(buffer, 0, buffer.Length)
                    ' f) Create the zip entry
                    sourcefile = New ZipEntry(destinationfilename)
                    sourcefile.DateTime = clsShared.cFile.FileDate(sourcefilename)
                    sourcefile.Size = instream.Length
                    ' g) close the file
                    instream.Close()
                    ' h) Put the actual file into the zip
                    zipstream.PutNextEntry(sourcefile)
                    ' i) Write the file
                    zipstream.Write(buffer, 0, buffer.Length)
                End If
                RaiseEvent ZipProgress(i, totalzips)
            Next
            ' j) ALL done, finish ...
            zipstream.Finish()
            zipstream.Close()
            result = True

        Catch e As Exception
            result = False
            clsShared.cLog.AddAction(e, MethodInfo.GetCurrentMethod())
            ' A source file that failed while open is released.
            If Not instream Is Nothing Then instream.Close()
            ' The archive is finished and closed even after a failure, so whatever entries
            ' were written are kept and the target file is released.
            If Not zipstream Is Nothing Then
                zipstream.Finish()
                zipstream.Close()
            End If
        End Try
        Return result
    End Function

    Public Function Zip(Zipfile As String, FileToZip As String) As Boolean
        Setup()
        ZipFilename = Zipfile
        AddSingleFile(FileToZip)
        If MakeZipFile() = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function AddFileToZip(ExistingZipfile As String, FileToZip As String) As Boolean
        Dim zipper As ICSharpCode.SharpZipLib.Zip.ZipFile = Nothing
        Try
            If Not clsShared.cFile.FileExists(ExistingZipfile) Then
                ' When there is no archive yet, this goes through Zip, which resets the file
                ' list and zip name.
                Return Zip(ExistingZipfile, FileToZip)
            End If
            zipper = New ICSharpCode.SharpZipLib.Zip.ZipFile(ExistingZipfile)
            ' Names are made relative to the archive's own folder here, unlike a new archive
            ' made through Zip, which uses RootDirectory.
            zipper.NameTransform = New ICSharpCode.SharpZipLib.Zip.ZipNameTransform(clsShared.cFile.PathOnly(ExistingZipfile))
            ' Add is only allowed between BeginUpdate and CommitUpdate, and CommitUpdate
            ' rewrites the archive on disk.
            zipper.BeginUpdate()
            zipper.Add(FileToZip)
            zipper.CommitUpdate()
            zipper.Close()
            Return True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
            ' A failed update still releases the archive.
            If Not zipper Is Nothing Then zipper.Close()
            Return False
        End Try
    End Function

End Class
