' Holds the details of one file (name, folder, full path, creation and last-write times, byte
' length, and size in units of 1,024,000 bytes) and, if asked, its raw bytes. The constructors
' fill it through ReadFileDetails or ReadFileDetailsPlusContent, while SetFileDetails fills it
' from given values without touching the disk. LoadContent reads from the stored full path, so one
' of those two must run first. Failures come back as False results rather than exceptions.
Imports System.Text

Namespace Lorbeto
Public Class clsFileType
    Private VB6TextEncoding As Encoding = Encoding.GetEncoding(28591)
    Private mvarFilenameOnly As String = ""
    Private mvarFileWithPath As String = ""
    Private mvarPathOnly As String = ""
    Private mvarCreateDate As Date
    Private mvarModDate As Date
    Private mvarSize As Long
    Private mvarMBSize As Double

    ''' <summary>
    ''' Stays Nothing until LoadContent succeeds.
    ''' </summary>
    Dim mvarContent() As Byte
    Public ReadOnly Property strContent() As Byte()
        Get
            strContent = mvarContent
        End Get
    End Property

    Sub New()

    End Sub

    Sub New(sFilename As String)
        If Not ReadFileDetails(sFilename) Then Finalize()
    End Sub

    ''' <summary>
    ''' With ReadContent False nothing is read, so every field keeps its default.
    ''' </summary>
    Sub New(sFilename As String, ReadContent As Boolean)
        If ReadContent = True Then
            If Not ReadFileDetailsPlusContent(sFilename) Then Finalize()
        End If
    End Sub

    Public ReadOnly Property strFilenameOnly() As String
        Get
            strFilenameOnly = mvarFilenameOnly
        End Get
    End Property

    Public ReadOnly Property strPathOnly() As String
        Get
            strPathOnly = mvarPathOnly
        End Get
    End Property

    Public ReadOnly Property strFileWithPath() As String
        Get
            strFileWithPath = mvarFileWithPath
        End Get
    End Property

    Public ReadOnly Property dFileCreateDate() As Date
        Get
            dFileCreateDate = mvarCreateDate
        End Get
    End Property

    Public ReadOnly Property dFileModDate() As Date
        Get
            dFileModDate = mvarModDate
        End Get
    End Property

    Public ReadOnly Property lFileSize() As Long
        Get
            lFileSize = mvarSize
        End Get
    End Property
    Public ReadOnly Property MBSize() As Double
        Get
            MBSize = mvarMBSize
        End Get
    End Property


    Public Function ReadFileDetails(Filename As String) As Boolean
        ' Starts as True; any exception, such as a missing file or a bad path, turns it to False,
        ' and fields assigned before the failure keep their new values.
        ReadFileDetails = True
        Try

            Dim FI As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(Filename)

            mvarCreateDate = FI.CreationTime
            mvarSize = FI.Length
            ' The "/" operator gives a Double, so 2,048,000 bytes gives 2.0 and 512,000 bytes
            ' gives 0.5.
            mvarMBSize = FI.Length / 1024000

            mvarFilenameOnly = System.IO.Path.GetFileName(Filename)
            mvarFileWithPath = Filename
            mvarPathOnly = System.IO.Path.GetDirectoryName(Filename)
            mvarModDate = System.IO.File.GetLastWriteTime(Filename)
        Catch ex As Exception
            ReadFileDetails = False
        End Try

    End Function

    ''' <summary>
    ''' Fills the details from the caller's values with no disk access; mvarMBSize is not set here
    ''' and keeps whatever it held before.
    ''' </summary>
    Public Sub SetFileDetails(CreateDate As Date, Moddate As Date, FileWithPath As String, Size As Long)
        mvarCreateDate = CreateDate
        mvarModDate = Moddate
        mvarSize = Size
        mvarFilenameOnly = System.IO.Path.GetFileName(FileWithPath)
        mvarFileWithPath = FileWithPath
        mvarPathOnly = System.IO.Path.GetDirectoryName(FileWithPath)
    End Sub

    Public Function ReadFileDetailsPlusContent(Filename As String) As Boolean
        ReadFileDetailsPlusContent = False
        Try
            ' LoadContent runs only after the details succeed, because it reads from the path
            ' those details store.
            If ReadFileDetails(Filename) Then
                If LoadContent() Then
                    ReadFileDetailsPlusContent = True
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

    Public Function LoadContent() As Boolean
        Try
            LoadContent = False
            ' An empty file name means the object was never filled, so nothing is read and the
            ' result is False; a read error also returns False and leaves any earlier content in
            ' place.
            If strFilenameOnly <> "" Then
                mvarContent = System.IO.File.ReadAllBytes(strFileWithPath)

                LoadContent = True
            End If

        Catch ex As Exception

        End Try
    End Function
End Class

End Namespace
