' Wraps the form's open and save file dialogs. Callers set a filter, a default extension, a folder
' and a file name, then call GetFilename, GetMultiFiles or GetOutputFile and read the results from
' the public fields. DisplayOpenDialog and DisplaySaveDialog share the same steps: they fall back
' to App.Path when no default folder is set, show the dialog, and on acceptance split the chosen
' name into SelectedFilename and SelectedPath, dropping any trailing separator from the path. Both
' set Cancelled on every outcome, including a logged exception, so callers should check it before
' reading the other fields.
Namespace Lorbeto
Public Class frmFileSelect

    Private SaveMode As Boolean
    Public Cancelled As Boolean
    Public SelectedFilename As String
    Public SelectedPath As String
    Public SelectedDrive As String
    Public OutputFile As String
    Private mvarDefaultPath As String
    Public DefaultFilename As String
    Private mvarWindowTitle As String
    Private mvarForbidExisting As Boolean   'Saving only: don't allow overwrite

    Dim App As New App
    Dim cLog As clsLog
    Dim cFile As clsFile

    Public Sub New(ByRef LoggingClass As clsLog)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        cLog = LoggingClass
        ' The file helper writes to the same logger the caller passed in.
        cFile = New clsFile(cLog)


    End Sub
    Public Property ForbidExisting() As Boolean
        'Saving only: don't allow overwrite

        Get
            ForbidExisting = mvarForbidExisting
        End Get
        Set(ByVal Value As Boolean)
            mvarForbidExisting = Value
        End Set
    End Property
    Public Property WindowTitle() As String

        Get
            WindowTitle = mvarWindowTitle
        End Get
        Set(ByVal Value As String)
            mvarWindowTitle = Value
        End Set
    End Property

    Public ReadOnly Property PathPlusFilename() As String
        Get
            ' The display methods strip the trailing separator from SelectedPath, so one is added
            ' back before the file name is appended.
            PathPlusFilename = cFile.AddSlashIfMissing(SelectedPath) & SelectedFilename
        End Get
    End Property

    Public Sub GetMultiFiles(ByVal DefaultDirectory As String, ByVal Prompt As String, ByRef colFiles As Collection)
        Dim Filename As String

        mvarDefaultPath = DefaultDirectory
        ' The collection is replaced even when the user cancels, so a cancel leaves the caller
        ' with an empty collection.
        colFiles = New Collection

        SaveMode = False
        ' Nothing resets Multiselect, so it stays on for any later GetFilename call on this form.
        OpenFileDlg.Multiselect = True
        ' DisplayOpenDialog sets InitialDirectory again from mvarDefaultPath, which becomes
        ' App.Path if DefaultDirectory was empty.
        OpenFileDlg.InitialDirectory = mvarDefaultPath
        WindowTitle = Prompt
        DisplayOpenDialog()

        If Not Cancelled Then
            For Each Filename In OpenFileDlg.FileNames
                colFiles.Add(Filename)
            Next Filename
        End If


    End Sub

    Public WriteOnly Property DefaultPath() As String
        Set(ByVal Value As String)
            mvarDefaultPath = Value
            ' A path ending in two backslashes loses one, so "C:\Data\\" becomes "C:\Data\".
            ' GetMultiFiles writes mvarDefaultPath directly and skips this trim.
            If Len(mvarDefaultPath) > 2 Then
                If Microsoft.VisualBasic.Right(mvarDefaultPath, 2) = "\\" Then
                    mvarDefaultPath = Microsoft.VisualBasic.Left(mvarDefaultPath, Len(mvarDefaultPath) - 1)
                End If
            End If
        End Set
    End Property

    Public WriteOnly Property Filepattern() As String
        Set(ByVal Value As String)
            ' Uses the pattern as both the description and the pattern of a single filter entry,
            ' so "*.txt" becomes "*.txt | *.txt".
            OpenFileDlg.Filter = Value & " | " & Value
            SaveFileDlg.Filter = Value & " | " & Value
            OpenFileDlg.FilterIndex = 1
            SaveFileDlg.FilterIndex = 1
        End Set
    End Property

    Public WriteOnly Property Filter() As String
        Set(ByVal Value As String)
            OpenFileDlg.Filter = Value
            SaveFileDlg.Filter = Value
            OpenFileDlg.FilterIndex = 1
            SaveFileDlg.FilterIndex = 1
        End Set
    End Property
    Public WriteOnly Property DefaultExt() As String
        Set(ByVal Value As String)
            OpenFileDlg.DefaultExt = Value
            SaveFileDlg.DefaultExt = Value
        End Set
    End Property

    Public Sub GetOutputFile(ByVal Title As String, ByVal DefaultFile As String)

        SaveMode = True
        ' DisplaySaveDialog later overwrites this name with the file part of DefaultFilename
        ' whenever DefaultFilename is set, so DefaultFile only shows when DefaultFilename is
        ' empty.
        If DefaultFile <> "" Then
            SaveFileDlg.FileName = DefaultFile
        Else
            SaveFileDlg.FileName = DefaultFilename
        End If

        WindowTitle = Title

        If ForbidExisting Then
            ' The dialog's own overwrite prompt is turned off because the check after
            ' DisplaySaveDialog rejects existing files instead.
            SaveFileDlg.OverwritePrompt = False
        Else
            SaveFileDlg.OverwritePrompt = True
        End If

        SaveFileDlg.CheckPathExists = True

        DisplaySaveDialog()

        ' Re-shows the dialog by calling itself until the user cancels or picks a file, in the
        ' chosen folder, that does not exist.
        If Not Cancelled AndAlso ForbidExisting AndAlso cFile.FileExists(PathPlusFilename) Then
            MsgBox("You cannot overwrite an existing file. Please try again.")
            GetOutputFile(Title, DefaultFile)
        End If

    End Sub

    Public Sub GetFilename()
        SaveMode = False
        DisplayOpenDialog()
    End Sub

    Private Sub DisplayOpenDialog()

        Dim App As New App
        Try
            If mvarDefaultPath = "" Then mvarDefaultPath = Lorbeto.App.Path
            If DefaultFilename <> "" Then
                ' Only the file part goes in the name box, and the folder comes from
                ' mvarDefaultPath.
                OpenFileDlg.FileName = cFile.FileOnly(DefaultFilename)
            Else
                OpenFileDlg.FileName = ""
            End If

            'the default
            OpenFileDlg.RestoreDirectory = True
            OpenFileDlg.InitialDirectory = mvarDefaultPath

            OpenFileDlg.Title = WindowTitle
            If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Cancelled = True
            Else
                'Populate Out Vars
                SelectedFilename = cFile.FileExPath(OpenFileDlg.FileName)
                SelectedPath = cFile.PathOnly(OpenFileDlg.FileName)
                ' A one-character path such as a lone separator is left whole rather than emptied.
                If Len(SelectedPath) > 1 Then
                    If Microsoft.VisualBasic.Right(SelectedPath, 1) = SEPCHAR Then
                        SelectedPath = Microsoft.VisualBasic.Left(SelectedPath, Len(SelectedPath) - 1)
                    End If
                End If
                ' GetFilename and GetMultiFiles set SaveMode to False, so in practice OutputFile
                ' keeps its old value after an open dialog.
                If SaveMode Then OutputFile = SelectedFilename
                Cancelled = False
            End If
        Catch ex As Exception
            ' Any failure is logged and treated as a cancel, so callers see the same result as if
            ' the user had dismissed the dialog.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Cancelled = True
        End Try

    End Sub

    Private Sub DisplaySaveDialog()

        Dim App As New App
        Try
            If mvarDefaultPath = "" Then mvarDefaultPath = Lorbeto.App.Path
            If DefaultFilename <> "" Then
                SaveFileDlg.FileName = cFile.FileOnly(DefaultFilename)
            End If

            SaveFileDlg.InitialDirectory = mvarDefaultPath
            SaveFileDlg.Title = WindowTitle
            If SaveFileDlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Cancelled = True
            Else
                'Populate Out Vars
                SelectedFilename = cFile.FileExPath(SaveFileDlg.FileName)
                SelectedPath = cFile.PathOnly(SaveFileDlg.FileName)

                ' Removes literal ".*" text from the name, so a typed "report.*" becomes "report".
                SelectedFilename = Replace(SelectedFilename, ".*", "")

                If Len(SelectedPath) > 1 Then
                    If Microsoft.VisualBasic.Right(SelectedPath, 1) = SEPCHAR Then
                        SelectedPath = Microsoft.VisualBasic.Left(SelectedPath, Len(SelectedPath) - 1)
                    End If
                End If
                OutputFile = SelectedFilename
                Cancelled = False
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Cancelled = True
        End Try

    End Sub

    Private Sub frmFileSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
End Namespace
