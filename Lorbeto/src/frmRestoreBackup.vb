' Lists the zip archives in a directory and lets the user confirm restoring one, exposing its full
' path in FileToRestore. The constructor fills the list, selecting an item stores its clsFileType
' in the label's Tag, and the button reads it back. On confirmation the form sets an OK result and
' hides rather than closing.
Namespace Lorbeto
Public Class frmRestoreBackup
    Private cLog As clsLog
    Private cFile As clsFile
    Public FileToRestore As String = ""
    Private strDir As String = ""
#Region "Events"
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim zFile As clsFileType
        zFile = ListBox1.SelectedItem
        lblSelectedFile.Text = ListBox1.Text
        ' Tag holds the selected object so Button1_Click can later read its full path.
        lblSelectedFile.Tag = ListBox1.SelectedItem
        lblDate.Text = zFile.dFileModDate.ToString
    End Sub
    Private Sub frmRestoreBackup_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
#End Region
#Region "New"
    Public Sub New(DirectoryPath As String, ByRef LoggingClass As clsLog)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cLog = LoggingClass
        cFile = New clsFile(cLog)
        strDir = DirectoryPath
        FillList()
    End Sub
#End Region
#Region "Methods"
    Private Sub FillList()
        ListBox1.Items.Clear()
        ' Items are clsFileType objects, shown by their strFilenameOnly value.
        ListBox1.DisplayMember = "strFilenameOnly"
        Dim strTemp As New Collection
        cFile.FillFiles(strDir, "*.zip", strTemp)
        Dim z As clsFileType
        For Each strFile As String In strTemp
            ' Each name from FillFiles is joined to strDir to give the item's full path.
            z = New clsFileType(IO.Path.Combine(strDir, strFile))
            ListBox1.Items.Add(z)
        Next
    End Sub
#End Region
#Region "Operations"
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Tag stays unset until an item is selected, so this catches an empty selection.
        If TypeOf lblSelectedFile.Tag Is clsFileType = False Then
            MsgBox("Select a file from the list")
            Exit Sub
        End If
        Select Case MsgBox("This will restore the contents of the selected archive. Are you sure?", MsgBoxStyle.YesNo)
            Case MsgBoxResult.Yes
                FileToRestore = DirectCast(lblSelectedFile.Tag, clsFileType).strFileWithPath
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Hide()
        End Select
    End Sub
#End Region
End Class
End Namespace
