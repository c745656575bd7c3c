Imports System.IO
Imports System.Text

Namespace Lorbeto
''' <summary>
''' File and folder helpers. Text is written as UTF-8 with a byte order mark when Unicode is set,
''' else in the system's default encoding with none; reading detects a byte order mark.
''' </summary>
Public Class clsFile

    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
    End Sub

    Public ReadOnly Property SepChar() As Char
        Get
            Return Path.DirectorySeparatorChar
        End Get
    End Property

    Private Sub LogError(ByVal ex As Exception, ByVal Method As Reflection.MethodBase)
        If cLog IsNot Nothing Then cLog.AddAction(ex, Method)
    End Sub

    Private Function TextEncoding(ByVal Unicode As Boolean) As Encoding
        If Unicode Then Return New UTF8Encoding(True)
        ' A plain write has no byte order mark; Mono's default encoding, UTF-8, would write one.
        If Encoding.Default.CodePage = Encoding.UTF8.CodePage Then Return New UTF8Encoding(False)
        Return Encoding.Default
    End Function

#Region "Names and folders"
    Public Function FileExists(ByVal Filename As String) As Boolean
        Return Filename <> "" AndAlso File.Exists(Filename)
    End Function

    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Return FolderPath <> "" AndAlso Directory.Exists(FolderPath)
    End Function

    Public Sub MkMissingDir(ByVal FolderPath As String)
        Try
            If FolderPath <> "" AndAlso Not Directory.Exists(FolderPath) Then Directory.CreateDirectory(FolderPath)
        Catch ex As Exception
            LogError(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Function AddSlashIfMissing(ByVal FolderPath As String) As String
        If FolderPath.EndsWith(SepChar) OrElse FolderPath.EndsWith("/") Then Return FolderPath
        Return FolderPath & SepChar
    End Function

    ''' <summary>
    ''' The parent of a folder, with its trailing slash: "/a/b/" gives "/a/".
    ''' </summary>
    Public Function RemoveLastFolder(ByVal FolderPath As String) As String
        Dim sParent As String = Path.GetDirectoryName(FolderPath.TrimEnd(SepChar, "/"c))
        If sParent Is Nothing Then Return FolderPath
        Return AddSlashIfMissing(sParent)
    End Function

    ''' <summary>
    ''' The folder of a file, without the trailing slash.
    ''' </summary>
    Public Function PathOnly(ByVal Filename As String) As String
        Return Path.GetDirectoryName(Filename)
    End Function

    ''' <summary>
    ''' The file name with its extension, without the folder.
    ''' </summary>
    Public Function FileOnly(ByVal Filename As String) As String
        Return Path.GetFileName(Filename)
    End Function

    Public Function FileExPath(ByVal Filename As String) As String
        Return FileOnly(Filename)
    End Function

    ''' <summary>
    ''' The extension without its dot: "a.txt" gives "txt", "*.*" gives "*".
    ''' </summary>
    Public Function ExtOnly(ByVal Filename As String) As String
        Return Path.GetExtension(Filename).TrimStart("."c)
    End Function

    Public Function FileDate(ByVal Filename As String) As Date
        Return File.GetLastWriteTime(Filename)
    End Function

    Public Sub EraseFile(ByVal Filename As String)
        Try
            If FileExists(Filename) Then File.Delete(Filename)
        Catch ex As Exception
            LogError(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the names (without folder) of the files in FolderPath that match Pattern, keyed by name.
    ''' Pattern may hold several patterns split by ";".
    ''' </summary>
    Public Sub FillFiles(ByVal FolderPath As String, ByVal Pattern As String, ByRef Files As Collection)
        FillFrom(FolderPath, Pattern, Files, SearchOption.TopDirectoryOnly)
    End Sub

    ''' <summary>
    ''' As FillFiles, through all subfolders; each name is relative to FolderPath.
    ''' </summary>
    Public Sub FillFilesRecursed(ByVal FolderPath As String, ByVal Pattern As String, ByRef Files As Collection)
        FillFrom(FolderPath, Pattern, Files, SearchOption.AllDirectories)
    End Sub

    Private Sub FillFrom(ByVal FolderPath As String, ByVal Pattern As String, ByRef Files As Collection, ByVal Depth As SearchOption)
        Try
            If Not FolderExists(FolderPath) Then Exit Sub
            Dim sRoot As String = AddSlashIfMissing(FolderPath)
            If Pattern = "" Then Pattern = "*"
            For Each sPattern As String In Pattern.Split(";"c)
                For Each sFile As String In Directory.GetFiles(FolderPath, sPattern.Trim, Depth)
                    Dim sName As String = sFile.Substring(sRoot.Length)
                    If Not Files.Contains(sName) Then Files.Add(sName, sName)
                Next
            Next
        Catch ex As Exception
            LogError(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a file or web address with the program the system has for it: off Windows, xdg-open,
    ''' the desktop's opener.
    ''' </summary>
    Public Sub RunFile(ByVal Filename As String)
        Try
            Dim osInfo As New clsOSInfo
            If osInfo.fOSName = osInfo.NotWindowsOSString Then Process.Start("xdg-open", """" & Filename & """") Else Process.Start(Filename)
        Catch ex As Exception
            LogError(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Reading"
    Public Function IsUnicodeFile(ByVal Filename As String) As Boolean
        Dim bytes(2) As Byte
        Using fs As New FileStream(Filename, FileMode.Open, FileAccess.Read)
            Dim n As Integer = fs.Read(bytes, 0, 3)
            If n >= 2 AndAlso ((bytes(0) = &HFF AndAlso bytes(1) = &HFE) OrElse (bytes(0) = &HFE AndAlso bytes(1) = &HFF)) Then Return True
            Return n = 3 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF
        End Using
    End Function

    Public Function OpenFile(ByVal Filename As String) As StreamReader
        Return New StreamReader(Filename, Encoding.Default, True)
    End Function

    Public Function OpenAutoFile(ByVal Filename As String) As StreamReader
        Return New StreamReader(Filename, New UTF8Encoding(False), True)
    End Function

    ''' <summary>
    ''' Reads a whole file into Text, by its byte order mark, else as Unicode says; False on failure.
    ''' </summary>
    Public Function ReadTextAuto(ByVal Filename As String, ByRef Text As String, ByVal Unicode As Boolean) As Boolean
        Try
            Using sr As New StreamReader(Filename, TextEncoding(Unicode), True)
                Text = sr.ReadToEnd
            End Using
            Return True
        Catch ex As Exception
            LogError(ex, Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Function LoadTextFile(ByVal Filename As String, ByRef Text As String, ByVal Unicode As Boolean) As Boolean
        Return ReadTextAuto(Filename, Text, Unicode)
    End Function

    Public Function ReadUnicodeForced(ByVal Filename As String, ByRef Text As String) As Boolean
        Return ReadTextAuto(Filename, Text, True)
    End Function

    Public Function ReadAsciiForced(ByVal Filename As String, ByRef Text As String) As Boolean
        Return ReadTextAuto(Filename, Text, False)
    End Function

    ''' <summary>
    ''' The file's lines, without empty lines at its end.
    ''' </summary>
    Public Function TextFileIntoArray(ByVal Filename As String, ByVal Unicode As Boolean) As String()
        Dim sText As String = ""
        ReadTextAuto(Filename, sText, Unicode)
        Return sText.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
    End Function
#End Region

#Region "Writing"
    ''' <summary>
    ''' Replaces the file with Text, making its folder if needed; False on failure.
    ''' </summary>
    Public Function WriteTextFile(ByVal Filename As String, ByVal Text As String, Optional ByVal Unicode As Boolean = False) As Boolean
        Try
            MkMissingDir(PathOnly(Filename))
            File.WriteAllText(Filename, Text, TextEncoding(Unicode))
            Return True
        Catch ex As Exception
            LogError(ex, Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Function AppendToTextFile(ByVal Filename As String, ByVal Text As String, Optional ByVal Unicode As Boolean = False) As Boolean
        Try
            File.AppendAllText(Filename, Text, TextEncoding(Unicode))
            Return True
        Catch ex As Exception
            LogError(ex, Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Function WriteUnicodeForced(ByVal Filename As String, ByVal Text As String) As Boolean
        Return WriteTextFile(Filename, Text, True)
    End Function

    Public Function WriteAsciiForced(ByVal Filename As String, ByVal Text As String) As Boolean
        Return WriteTextFile(Filename, Text, False)
    End Function
#End Region

End Class
End Namespace
