' Wraps folder and file pickers and returns the chosen paths as strings, or as a Collection when
' several files are picked. Folder picks use the Windows Forms FolderBrowserDialog. Single-file,
' output-file and multi-file picks set properties on a frmFileSelect form, call one of its Get
' methods, then read Cancelled, SelectedPath and SelectedFilename or OutputFile. The public
' overloads fill in defaults and usually build a filter with MakeFilter before passing everything
' to the fullest overload. The constructor stores the shared log and builds the clsFile helper,
' which the path, name and extension handling relies on.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Namespace Lorbeto
Public Class clsFileSel

    ''' <summary>
    ''' Built in the constructor around the same log, and used to add a trailing slash, strip a path
    ''' down to its file name and read extensions.
    ''' </summary>
    Private cFile As Lorbeto.clsFile
    Private cLog As Lorbeto.clsLog

    Public Sub New(ByRef LoggingClass As Lorbeto.clsLog)

        cLog = LoggingClass
        cFile = New Lorbeto.clsFile(cLog)

    End Sub


    Public Function GetPath(ByVal PathString As String, Optional ByVal BlankOnCancel As Boolean = False) As String

        GetPath = GetPath(PathString, "Select a folder", BlankOnCancel)

    End Function


    Public Function GetPath(ByVal PathString As String, ByVal Prompt As String, ByVal BlankOnCancel As Boolean) As String

        Try
            Dim fd As New System.Windows.Forms.FolderBrowserDialog

            fd.ShowNewFolderButton = True
            ' An empty start path falls back to the user's Documents folder, and this substituted
            ' value is also what a cancel returns when BlankOnCancel is False.
            If PathString = "" Then
                PathString = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If
            fd.SelectedPath = PathString
            fd.Description = Prompt
            If fd.ShowDialog() = DialogResult.OK Then
                ' Only a confirmed choice goes through AddSlashIfMissing; the value returned on
                ' cancel or error is passed back as it stands.
                GetPath = cFile.AddSlashIfMissing(fd.SelectedPath)
            Else
                If BlankOnCancel Then
                    GetPath = ""
                Else
                    GetPath = PathString
                End If
            End If

        Catch ex As Exception
            ' An exception from the dialog gives the same result as a cancel, and it is logged
            ' against this method.
            If BlankOnCancel Then
                GetPath = ""
            Else
                GetPath = PathString
            End If
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Function


    Public Function GetFile(ByVal DefaultPath As String) As String

        ' Goes through the four-argument overload, so the filter becomes MakeFilter("Allowed file
        ' types", "*.*"), which is "Allowed file types (*.*)|*.*" with no extra All files pair.
        GetFile = GetFile(DefaultPath, "", "Select your file", "*.*")

    End Function


    Public Function GetFile(ByVal DefaultPath As String, ByVal Ext As String) As String

        Dim sFilter As String = MakeFilter("Allowed file types", Ext)
        GetFile = GetFile(DefaultPath, "", "Select your file", Ext, sFilter)

    End Function


    Public Function GetFile(ByVal DefaultPath As String, ByVal DefaultFilename As String, ByVal WinTitle As String, ByVal FileMask As String) As String

        Dim sFilter As String = MakeFilter("Allowed file types", FileMask)
        GetFile = GetFile(DefaultPath, DefaultFilename, WinTitle, FileMask, sFilter)

    End Function


    Public Function GetFileWithFilter(ByVal DefaultPath As String, ByVal DefaultFilename As String, ByVal WinTitle As String, ByVal FileMask As String, ByVal Filter As String) As String

        GetFileWithFilter = GetFile(DefaultPath, DefaultFilename, WinTitle, FileMask, Filter)

    End Function


    Private Function GetFile(ByVal DefaultPath As String, ByVal DefaultFilename As String, ByVal WinTitle As String, ByVal FileMask As String, ByVal Filter As String) As String

        Dim oSelect As frmFileSelect = New Lorbeto.frmFileSelect(cLog)
        Dim sSelect As String

        oSelect.WindowTitle = WinTitle
        oSelect.DefaultFilename = DefaultFilename
        ' This default applies only to the pattern given to the form; a filter the caller built
        ' from an empty mask still reflects the empty mask.
        If FileMask = "" Then FileMask = "*.*"

        ' A filter with no "|" separator is only logged, and the form still receives it unchanged.
        If Filter <> "" And Not Filter.Contains("|") Then
            cLog.AddAction("Error in Getfile: Invalid filter format '" & Filter & "'", "", "")
        End If

        oSelect.Filepattern = FileMask
        oSelect.DefaultPath = DefaultPath
        oSelect.Filter = Filter

        oSelect.GetFilename()

        If Not oSelect.Cancelled Then
            ' Folder and name are joined with SEPCHAR; a cancel yields an empty string.
            sSelect = oSelect.SelectedPath & SEPCHAR & oSelect.SelectedFilename
        Else
            sSelect = ""
        End If
        oSelect = Nothing

        GetFile = sSelect

    End Function


    Public Function AskForFilename(ByVal Prompt As String, ByVal DefaultPath As String, ByVal DefaultExtension As String) As String

        AskForFilename = AskForFilename(Prompt, "", DefaultPath, DefaultExtension)

    End Function


    Public Function AskForFilename(ByVal Prompt As String, ByVal DefaultFile As String, ByVal DefaultPath As String, ByVal DefaultExtension As String) As String

        AskForFilename = AskForFilename(Prompt, DefaultFile, DefaultPath, DefaultExtension, "")

    End Function


    Public Function AskForFilename(ByVal Prompt As String, ByVal DefaultFile As String, ByVal DefaultPath As String, ByVal DefaultExtension As String, ByVal Filter As String) As String

        Dim oSelect As frmFileSelect = New frmFileSelect(cLog)
        Dim sSelect As String = ""
        Dim bCancelled As Boolean

        bCancelled = False
        ' The result starts empty, so a cancel, which skips the final Return, gives "".
        AskForFilename = ""

        If DefaultExtension = "" Then
            DefaultExtension = "*.*"
        End If
        oSelect.Filepattern = DefaultExtension

        ' The default filter repeats the pattern as both description and mask, for example
        ' "*.txt|*.txt".
        If Filter = "" Then Filter = DefaultExtension & "|" & DefaultExtension

        oSelect.DefaultPath = DefaultPath
        ' Only the name part of DefaultFile is kept; the starting folder always comes from
        ' DefaultPath.
        oSelect.DefaultFilename = cFile.FileOnly(DefaultFile)
        oSelect.WindowTitle = Prompt
        oSelect.Filter = Filter

        oSelect.GetFilename()


        If Not oSelect.Cancelled Then
            sSelect = oSelect.SelectedPath & SEPCHAR & oSelect.SelectedFilename
        Else
            bCancelled = True
        End If
        oSelect = Nothing

        If Not bCancelled Then
            Return sSelect
        End If

    End Function


    Public Function GetOutputFilename(ByVal Prompt As String, ByVal DefaultPath As String, ByVal DefaultFile As String, ByVal Filepattern As String) As String

        GetOutputFilename = GetOutputFilename(Prompt, DefaultPath, DefaultFile, Filepattern, "", False)

    End Function


    Public Function GetOutputFilename(ByVal Prompt As String, ByVal DefaultPath As String, ByVal DefaultFile As String, ByVal Filepattern As String, ByVal ForbidExisting As Boolean) As String

        GetOutputFilename = GetOutputFilename(Prompt, DefaultPath, DefaultFile, Filepattern, "", ForbidExisting)

    End Function


    Public Function GetOutputFilename(ByVal Prompt As String, ByVal DefaultPath As String, ByVal DefaultFile As String, ByVal Filepattern As String, ByVal Filter As String, ByVal ForbidExisting As Boolean) As String

        ' A cancel gives "", and so does any exception, because the Catch below swallows it
        ' without logging.
        GetOutputFilename = ""

        Try

            Dim oSelect As frmFileSelect = New frmFileSelect(cLog)

            If Filepattern = "" Then Filepattern = "*.*"
            ' The form gets the pattern in upper case, while the default filter and the extension
            ' check below use the caller's casing.
            oSelect.Filepattern = UCase(Filepattern)
            oSelect.DefaultPath = DefaultPath
            oSelect.ForbidExisting = ForbidExisting

            If Filter = "" Then Filter = Filepattern & "|" & Filepattern

            oSelect.Filter = Filter

            oSelect.GetOutputFile(Prompt, DefaultFile)
            If Not oSelect.Cancelled Then
                GetOutputFilename = IO.Path.Combine(oSelect.SelectedPath, oSelect.OutputFile)
                ' The extension is appended only when the pattern names one other than "*" and
                ' there is no dot in the file name; a dot in the folder does not count.
                If Not cFile.ExtOnly(Filepattern) = "*" Then
                    ' For example, pattern "*.csv" turns "report" into "report.csv", but
                    ' "report.v2" is left unchanged.
                    If InStr(1, oSelect.OutputFile, ".") = 0 Then
                        GetOutputFilename &= "." & cFile.ExtOnly(Filepattern)
                    End If
                End If
            End If
            oSelect = Nothing

        Catch ex As Exception

        End Try

    End Function


    Public Function GetFiles(ByVal DefaultPath As String, ByVal Prompt As String, ByVal FileMask As String) As Collection

        GetFiles = New Collection

        ' For example, the mask "*.txt" gives the filter "*.txt files (*.txt)|*.txt|All
        ' files|*.*".
        If FileMask = "" Then FileMask = "*.*"

        Dim col As New Collection
        Dim oSelect As frmFileSelect = New frmFileSelect(cLog)

        If FileMask <> "" Then
            oSelect.Filepattern = FileMask
        End If
        oSelect.Filter = MakeFilter(FileMask & " files", FileMask)
        ' Whatever strings the form adds to col are copied in order into the returned collection,
        ' which stays empty if it adds none.
        oSelect.GetMultiFiles(DefaultPath, Prompt, col)
        For Each s As String In col
            GetFiles.Add(s)
        Next
        oSelect = Nothing

    End Function


    ''' <summary>
    ''' Builds a "Description (exts)|patterns" filter pair and adds an "All files|*.*" pair unless
    ''' "*.*" already appears somewhere in the result.
    ''' </summary>
    Public Function MakeFilter(ByVal Description As String, ByVal Extensions As String) As String

        Dim s As String
        Dim sList() As String

        'Example filter: "Logfile(.txt)|*_Log.txt;*_Debug.txt|Debug files (.docx)|*.docx"

        MakeFilter = Description & " (" & Extensions.ToLower() & ")|"
        s = ""
        ' Splitting on ";" and rejoining, then trimming the last ";", gives back the list in lower
        ' case: "*.TXT;*.Log" becomes "*.txt;*.log".
        sList = Split(Extensions.ToLower, ";")
        For Each ext As String In sList
            s &= ext & ";"
        Next
        If s.EndsWith(";") Then
            s = s.Substring(0, s.Length - 1)
        End If
        MakeFilter &= s
        ' The test covers the whole string, description included, so a description containing
        ' "*.*" also stops the extra pair from being added.
        If Not (MakeFilter.Contains("*.*")) Then
            MakeFilter &= "|All files|*.*"
        End If

    End Function


End Class
End Namespace
