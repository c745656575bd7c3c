' A find-and-replace dialog that gathers a search term, an optional replacement and a
' case-sensitivity flag, then hands them to its owner by raising events rather than searching
' itself. Find and find-previous run through ClickedFind and ClickedPrev, reachable by button or
' by F3 and Shift+F3. The replace buttons raise their events directly. After each raise, the terms
' are pushed onto the top of the drop-down lists, and find, previous and single replace trim those
' lists to ten with ClearSpares. Errors go to the log object passed to the constructor, and
' ResetControls lets the owner hide the replace controls.
Namespace Lorbeto
Public Class frmFind
    Private cLog As clsLog

    Public Event DoFind(ByVal SearchString As String, ByVal Sensitive As Boolean)
    Public Event DoPrevious(ByVal SearchString As String, ByVal Sensitive As Boolean)
    Public Event DoReplace(ByVal SearchString As String, ByVal ReplaceString As String, ByVal Sensitive As Boolean)
    Public Event DoReplaceAll(ByVal SearchString As String, ByVal ReplaceString As String, ByVal Sensitive As Boolean)
    ''' <summary>
    ''' Autocomplete sources, separate from the drop-down Items history. Only ClickedFind adds to
    ''' them, and only non-empty texts not already present, so unlike Items they hold no duplicates.
    ''' </summary>
    Private colFindStrings As AutoCompleteStringCollection = New AutoCompleteStringCollection
    Private colReplaceStrings As AutoCompleteStringCollection = New AutoCompleteStringCollection

    ''' <summary>
    ''' The autocomplete sources are attached after InitializeComponent, because the combo boxes do
    ''' not exist before that call.
    ''' </summary>
    Public Sub New(ByRef LoggingClass As clsLog)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        cLog = LoggingClass

        cmbFind.AutoCompleteCustomSource = colFindStrings
        cmbReplace.AutoCompleteCustomSource = colReplaceStrings


        ' Add any initialization after the InitializeComponent() call.
    End Sub


    ''' <summary>
    ''' Same setup as the other constructor, then the form's captions are passed to LangClass for
    ''' translation.
    ''' </summary>
    Public Sub New(ByRef LoggingClass As clsLog, ByRef LangClass As clsLang)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        cmbFind.AutoCompleteCustomSource = colFindStrings
        cmbReplace.AutoCompleteCustomSource = colReplaceStrings
        ' Add any initialization after the InitializeComponent() call.
        cLog = LoggingClass

        LangClass.TranslateForm(Me)

    End Sub

    Private Sub cmbFind_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFind.Enter

        ' Selecting the whole term on entry lets typing overwrite the previous search instead of
        ' appending to it.
        cmbFind.Select(0, cmbFind.Text.Length)

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Hiding rather than closing keeps this instance, with its history and autocomplete
        ' entries, for the next time it is shown.
        Hide()
    End Sub
    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click

        ClickedFind()


    End Sub
    Private Sub cmdFindPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindPrev.Click

        ClickedPrev()

    End Sub
    Private Sub cmdReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplace.Click
        ' If a statement fails, the error is logged and Resume Next continues with the following
        ' statement, so a failing event handler does not stop the history update.
        On Error GoTo Err_Handler

        RaiseEvent DoReplace(cmbFind.Text, cmbReplace.Text, CaseSensitive)
        ' Insert at index 0 keeps the newest term first. Repeated terms are not filtered, so the
        ' same text can appear several times.
        cmbFind.Items.Insert(0, cmbFind.Text)
        cmbReplace.Items.Insert(0, cmbReplace.Text)

        ClearSpares()

        Exit Sub
Err_Handler:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdReplaceAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplaceAll.Click
        On Error GoTo Err_Handler

        RaiseEvent DoReplaceAll(cmbFind.Text, cmbReplace.Text, CaseSensitive)
        cmbFind.Items.Insert(0, cmbFind.Text)
        cmbReplace.Items.Insert(0, cmbReplace.Text)
        ' This path does not call ClearSpares, so the lists can exceed ten entries until the next
        ' find, previous or replace trims them.
        Hide()
        Exit Sub
Err_Handler:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Function CaseSensitive() As Boolean
        On Error GoTo Err_Handler

        If chkCaseSensitive.Checked Then
            Return True
        Else
            Return False
        End If


        Exit Function
Err_Handler:
        cLog.AddAction(Err(), Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function
    ''' <summary>
    ''' Trims each drop-down list to its first ten entries, the newest, as each term is inserted
    ''' first. With 12 entries, index 10 is removed twice, leaving indices 0 to 9.
    ''' </summary>
    Private Sub ClearSpares()
        Try
            Do Until cmbFind.Items.Count <= 10
                cmbFind.Items.RemoveAt(10)
            Loop

            Do Until cmbReplace.Items.Count <= 10
                cmbReplace.Items.RemoveAt(10)
            Loop
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every control is made visible first, so that hiding from an earlier call does not carry
    ''' over.
    ''' </summary>
    Public Sub ResetControls(ByVal DisableReplace As Boolean, ByVal DisableReplaceAll As Boolean)
        lblReplace.Visible = True
        cmbReplace.Visible = True
        cmdReplace.Visible = True
        cmdReplaceAll.Visible = True
        ' The comparison binds before And, which gives the same result as testing both flags. The
        ' replace box and its label disappear only when both flags are set. For example, (True,
        ' False) keeps the box visible with only Replace All shown.
        If DisableReplace And DisableReplaceAll = True Then
            lblReplace.Visible = False
            cmbReplace.Visible = False
        End If
        If DisableReplace = True Then
            cmdReplace.Visible = False
        End If

        If DisableReplaceAll = True Then
            cmdReplaceAll.Visible = False
        End If
    End Sub

    Private Sub frmFind_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim closingReason As CloseReason = e.CloseReason
    End Sub

    Private Sub frmFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Setting Handled marks the key as consumed. F3 alone searches forward and Shift+F3
        ' searches backward.
        If e.KeyCode = Keys.F3 And Not e.Shift Then
            e.Handled = True
            ClickedFind()
        End If

        If e.Shift And e.KeyCode = Keys.F3 Then
            e.Handled = True
            ClickedPrev()
        End If

        Try
            ' Ctrl+F starts a fresh search by clearing both boxes and moving focus to the find
            ' box.
            If e.KeyCode = Keys.F AndAlso e.Control Then
                cmbFind.Text = ""
                cmbReplace.Text = ""
                cmbFind.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClickedFind()
        Try
            ' An empty find box does nothing: no event is raised and no history changes. A
            ' replacement is remembered only when both boxes hold text.
            If cmbFind.Text <> "" Then
                If Not (colFindStrings.Contains(cmbFind.Text)) Then
                    colFindStrings.Add(cmbFind.Text)
                End If

                If cmbReplace.Text <> "" Then
                    If Not (colReplaceStrings.Contains(cmbReplace.Text)) Then
                        colReplaceStrings.Add(cmbReplace.Text)
                    End If
                End If

                RaiseEvent DoFind(cmbFind.Text, CaseSensitive)
                cmbFind.Items.Insert(0, cmbFind.Text)
                ClearSpares()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike ClickedFind, this adds nothing to the autocomplete sources; it only records the term
    ''' in the drop-down history.
    ''' </summary>
    Private Sub ClickedPrev()
        Try
            If cmbFind.Text <> "" Then
                RaiseEvent DoPrevious(cmbFind.Text, CaseSensitive)
                cmbFind.Items.Insert(0, cmbFind.Text)
                ClearSpares()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
    Private Sub cmbFind_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFind.GotFocus

    End Sub

    Private Sub cmbFind_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFind.SelectedIndexChanged

    End Sub

    Private Sub frmFind_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
