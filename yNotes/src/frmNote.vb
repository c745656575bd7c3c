Public Class frmNote

    Private Declare Function SendMessageBynum Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function ReleaseCapture Lib "user32" () As Integer

    Private Const HTCAPTION As Integer = 2
    Private Const WM_NCLBUTTONDOWN As Integer = 161

    Public Event SaveEvent(ByRef cNote As clsItem)
    Public Event NewNote()
    Public Event DeleteNote(ByRef cNote As clsItem, ByRef fNote As frmNote)
    Public Event CloseNote(ByRef cNote As clsItem, ByRef fNote As frmNote)


    Private cNote As New clsItem 'This is the NOTE object that FRMNOTE works with
    Private mvarDirty As Boolean


    Public ReadOnly Property ID() As Integer
        Get
            Return cNote.ID
        End Get
    End Property

    Public Sub New(ByRef NoteClass As clsItem)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cNote = NoteClass
        lblTitle.Text = cNote.Title
        txtMain.Text = cNote.DescText

        ' Setting txtMain.Text above fires TextChanged, so Dirty is reset after it.
        mvarDirty = False

    End Sub

    Public ReadOnly Property Dirty() As Boolean
        Get
            Return mvarDirty
        End Get
    End Property

    Public Sub ClearDirty()
        mvarDirty = False
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click

        If MsgBox("Delete this note?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            RaiseEvent DeleteNote(cNote, Me)
            Me.Hide()
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SaveAndHide()
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub lblTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.Click
    End Sub

    Private Sub lblTitle_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.DoubleClick

    End Sub

    Private Sub lblTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitle.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then StartMove(Me)
    End Sub

    Public Sub FormToNote()
        cNote.Title = lblTitle.Text
        cNote.DescText = txtMain.Text
        cNote.Left = Me.Left
        cNote.Top = Me.Top
        cNote.Height = Me.Height
        cNote.Width = Me.Width
    End Sub
    Public Sub StartMove(ByRef frm As Form)
        ReleaseCapture()
        ' ReleaseCapture frees the mouse held by the label, then a caption click is faked so
        ' Windows drags this borderless form itself.
        SendMessageBynum(frm.Handle.ToInt32, WM_NCLBUTTONDOWN, HTCAPTION, 0)
        ' SendMessage returns only after the drag ends, so the clamp applies to the dropped
        ' position, against the primary screen only.
        EnsureVisible()
    End Sub

    Private Sub EnsureVisible()

        ' Top may sit up to 3 pixels above the screen edge.
        If Me.Top < -3 Then Me.Top = -3
        If Me.Left < 0 Then Me.Left = 0
        If Me.Left > Screen.PrimaryScreen.Bounds.Width - Me.Width Then
            Me.Left = Screen.PrimaryScreen.Bounds.Width - Me.Width
        End If
        If Me.Top > Screen.PrimaryScreen.Bounds.Height - Me.Height Then
            Me.Top = Screen.PrimaryScreen.Bounds.Height - Me.Height
        End If


    End Sub

    Private Sub frmNote_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Dont allow the form to be closed by ALT-F4. Just kill?
        ' EEK, crashes on kill! Just hide instead, always
        '
        SaveAndHide()

        ' Cancelling a user's close means the form is only hidden then; a shutdown, logoff or
        ' program exit still closes it, saved.
        e.Cancel = (e.CloseReason = CloseReason.UserClosing)

    End Sub
    Private Sub SaveAndHide()
        'record position and text of note before hiding
        FormToNote()
        ' FormToNote runs first so CloseNote handlers get the current text and bounds.
        RaiseEvent CloseNote(cNote, Me)
        Me.Hide()
    End Sub

    Private Sub frmNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Restore last positions of the note
        ' A new note is at 0, 0; a saved one may sit at the left edge or up to 3 pixels above the top.
        If cNote.Left <> 0 Or cNote.Top <> 0 Then
            Me.Left = cNote.Left
            Me.Top = cNote.Top
        End If

        'OK so new notes have a height of zero...Had to do this after, because Windows would override the initial height or width if I put them both in the declarative section at top of form!?!?
        If cNote.Height > 0 And cNote.Width > 0 Then
            Me.Height = cNote.Height
            Me.Width = cNote.Width
        Else
            cNote.Height = Me.Height
            cNote.Width = Me.Width
        End If


    End Sub


    Private Sub ChangeTitleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeTitleToolStripMenuItem.Click
        Dim ctitle As String
        ctitle = InputBox("New title", "Enter a title for this note", lblTitle.Text.Trim)
        ' Cancel or an empty entry keeps the old title.
        If ctitle = "" Then Exit Sub
        lblTitle.Text = ctitle
        FormToNote()
        RaiseEvent SaveEvent(cNote)
    End Sub
    Private Sub cmdMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMin.Click
        ' The collapsed height of 22 is at most 50, so the next click restores FullHeight.
        If Me.Height <= 50 Then
            Me.Height = cNote.FullHeight
        Else
            Me.Height = 22  'minimised to just the title bar
        End If
        ' cNote keeps the collapsed height, so a note closed collapsed reopens collapsed.
        FormToNote()
    End Sub

    Private Sub NewNoteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewNoteToolStripMenuItem.Click
        RaiseEvent NewNote()
    End Sub

    Private Sub txtMain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMain.TextChanged
        ' Only body text edits set Dirty; title, size and moves do not.
        mvarDirty = True
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        FormToNote()
        RaiseEvent SaveEvent(cNote)
    End Sub

    Private Sub ShowMainMenuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMainMenuToolStripMenuItem.Click
        frmMain.DoShowWindow()
    End Sub
End Class
