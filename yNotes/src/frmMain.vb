' Runs a tray-resident sticky-notes program. On load it picks a data folder, loads settings and
' the notes database, zips a daily backup, checks registration and opens one note form per stored
' note. Note forms raise save, close, new and delete events, and this form handles them by
' updating the shared notes collection, rewriting the XML file and refilling the list view. A user
' closing the main window only hides it; ExitProg stores settings, flushes the log, optionally
' launches a downloaded update file and ends the process. NotesVisible decides whether a tray
' click hides or shows every other open form.
Imports LorreNex.clsShared
Imports Lorbeto

Public Class frmMain

    ''' <summary>
    ''' ProgName feeds the splash, the update links and the registration dialog; ShortCode goes to
    ''' the registration dialog and the serial check.
    ''' </summary>
    Const ProgName = "yNotes"
    Const ShortCode = "YNOT"
    ''' <summary>
    ''' Full path of an update file, set by the updater's InstallFile event; when non-empty,
    ''' ExitProg runs it just before the process ends.
    ''' </summary>
    Private RunOnExit As String
    ''' <summary>
    ''' Shared by the tray click and the Show menu item; set true once notes are created or shown
    ''' and false after they are hidden.
    ''' </summary>
    Private NotesVisible As Boolean = False

    ''' <summary>
    ''' Created in Load after the notes are shown; its events report status, a new version,
    ''' completion and the file to run on exit.
    ''' </summary>
    Private WithEvents Updater As frmUpdater
    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        ExitProg()
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is cancelled and the window hidden so the program stays in the tray; any
        ' other close reason, such as a system shutdown, goes through ExitProg so state is saved.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        Else
            ExitProg()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: DATAPATH must be set before the log, settings and data paths are built
    ''' from it, and settings must load before CheckReg reads the stored registration values.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fSplash As frmSplash
        fSplash = New frmSplash(ProgName, "Desktop Sticky Notes")

        fSplash.lblStatus.Text = "Starting up"
        fSplash.Show()

        ' A yNotes.ini beside the program makes it keep its data in the program folder; otherwise
        ' data goes to the per-user local application folder.
        If cFile.FileExists(IO.Path.Combine(LorreNex.clsShared.App.Path, "yNotes.ini")) = True Then
            DATAPATH = LorreNex.clsShared.App.Path
        Else
            DATAPATH = cSpecialFolders.LocalAppFolderNoVersion
        End If

        cFile.MkMissingDir(DATAPATH)


        cLog.OverrideLogFilename(IO.Path.Combine(DATAPATH, "log.txt"))
        fSplash.lblStatus.Text = "Loading data"
        Application.DoEvents()

        SETTINGS_FILE = IO.Path.Combine(DATAPATH, "yNotes.ini")
        cSettings.LoadSettings(SETTINGS_FILE)
        cLog.LogEvent("yNotes startup", True)
        cLog.AddAction("Current settings file: " & SETTINGS_FILE, "", "")

        DATA_FILE = IO.Path.Combine(DATAPATH, "Notes.xml")
        Call cNotes.LoadDB(DATA_FILE)

        Dim cBack As New ValreVan.clsBackup
        Dim cFiles As New Collection
        cFiles.Add(cLog.CurrentLogFilename)
        cFiles.Add(DATA_FILE)
        cFiles.Add(SETTINGS_FILE)

        fSplash.lblStatus.Text = "Doing autobackup"
        ' The archive is named by weekday abbreviation, so a Tuesday run writes
        ' Autobackups\Tue.zip and the same name comes round again a week later.
        cBack.BackupToZip(cFiles, IO.Path.Combine(DATAPATH, "Autobackups" & cFile.SepChar & Format(Now(), "ddd")) & ".zip")


        CheckReg()
        UpdateWindowTitle()

        LorreNex.clsShared.cDelay.Delay(0.5) 'make sure user can see logo :)
        CreateAndShowAllNotes()
        fSplash.Hide()
        Application.DoEvents()
        fSplash.Close()
        fSplash = Nothing

        Updater = New frmUpdater(cSettings, cLog)
        TimerUpdate.Enabled = True


        cSettings.ReadWindowSettings("Main", Me, True)
        cSettings.ReadColumnSettings("Main", ListView1)

        ' With stored notes the main form is shown and hidden at once, leaving only the notes and
        ' tray icon on screen; with none, the main window stays up so the user has somewhere to
        ' start.
        If cNotes.Count > 0 Then
            Me.Show()
            Me.Hide()
        Else
            Me.WindowState = FormWindowState.Normal
            Me.Show()
        End If

    End Sub

    ''' <summary>
    ''' Closes every other open form counting down, since each close shrinks OpenForms, then saves
    ''' window and column settings, removes the tray icon and writes pending log actions before End
    ''' stops the process.
    ''' </summary>
    Private Sub ExitProg()
        Dim x As Integer
        For x = My.Application.OpenForms.Count - 1 To 0 Step -1
            If Not (My.Application.OpenForms.Item(x) Is Me) Then My.Application.OpenForms.Item(x).Close()
        Next
        cSettings.StoreWindowSettings("Main", Me)
        cSettings.StoreColumnSettings("Main", ListView1)
        cSettings.SaveSettings(SETTINGS_FILE)
        cLog.AddAction("Removing Tray Icon", "", "")
        NotifyIcon1.Visible = False

        If RunOnExit <> "" Then cLog.AddAction("Running " & RunOnExit, "", "")
        cLog.WriteActionsToLog()

        ' The one-second delay gives the launched update file time to start before End terminates
        ' this process.
        If RunOnExit <> "" Then
            cFile.RunFile(RunOnExit)
            LorreNex.clsShared.cDelay.Delay(1)
        End If
        End
    End Sub

    ''' <summary>
    ''' Runs once per start: the timer disables itself first, then asks the updater whether a silent
    ''' automatic check is due. Errors are logged and execution resumes at the following line.
    ''' </summary>
    Private Sub TimerUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerUpdate.Tick
        On Error GoTo ErrHandle
        TimerUpdate.Enabled = False
        If Updater.NoAutoCheck = True Then Exit Sub
        If Updater.DoCheckNow = True Then CheckForUpdate(True)
        Exit Sub
ErrHandle:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' Beta selects both the version and details links and the updater executable name;
    ''' SuppressForm true keeps the check silent, as the timer uses it.
    ''' </summary>
    Private Sub CheckForUpdate(ByVal SuppressForm As Boolean, Optional ByVal Beta As Boolean = False)
        Dim gVerLink As String
        Dim gDetailsLink As String
        Dim gUpdaterName As String

        gVerLink = cWWW.GenVersionLink(ProgName, Beta)
        gDetailsLink = cWWW.GenDetailsLink(ProgName, Beta)

        If Beta = True Then
            gUpdaterName = "yNotesBetaUpd.exe"
        Else
            gUpdaterName = "yNotesUpd.exe"
        End If

        Updater.CheckForUpdate(SuppressForm, gVerLink, gDetailsLink, gUpdaterName, DATAPATH, My.Application.Info.Version.ToString, My.Application.Info.ProductName)
    End Sub


    ''' <summary>
    ''' Reports the version in the status bar and a ten-second balloon; clicking the balloon starts
    ''' a full check with its form shown.
    ''' </summary>
    Private Sub Updater_NewVersionAvailable(ByVal VersionString As String) Handles Updater.NewVersionAvailable
        tsbStatus.Text = VersionString & " is available. Click here for details."
        NotifyUpdate.ShowBalloonTip(10000, "Update available", VersionString & " is available. Click here for details.", ToolTipIcon.Info)
    End Sub

    Public Sub Updater_Finished() Handles Updater.Finished
        cLog.LogEvent("Updater has finished.", False)
    End Sub


    Public Sub Updater_Status(ByVal Message As String) Handles Updater.Status
        tsbStatus.Text = Message
    End Sub

    ''' <summary>
    ''' Only records the path here; the file is run by ExitProg when the program quits.
    ''' </summary>
    Public Sub Updater_InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String) Handles Updater.InstallFile
        RunOnExit = IO.Path.Combine(SaveToFolder, UpdateFilename)
    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        CheckForUpdate(False)
    End Sub

    Private Sub CheckForBetaVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForBetaVersionToolStripMenuItem.Click
        CheckForUpdate(False, True)
    End Sub

    Private Sub ViewLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogFileToolStripMenuItem.Click
        cLog.WriteActionsToLog()
        cFile.RunFile(cLog.CurrentLogFilename)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim fAbout As frmAbout
        fAbout = New frmAbout(cLog)
        fAbout.HideDonate()
        fAbout.ShowDialog()
    End Sub

    Private Sub NotifyUpdate_BalloonTipClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyUpdate.BalloonTipClicked
        ' Hides the update icon and reruns the check with the updater form visible.
        NotifyUpdate.Visible = False
        CheckForUpdate(False)
    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        Dim fReg As frmReg
        fReg = New frmReg(cLog, cSettings, ShortCode, ProgName)
        fReg.ShowDialog()

        ' Re-reads the stored values after the dialog, so a name entered there takes effect and
        ' the window title changes at once.
        CheckReg()
        If Registered = True Then cLog.LogEvent("Registered to " & RegName, False)
    End Sub

    ''' <summary>
    ''' Resets to unregistered first, so any failed decrypt or check leaves Registered false;
    ''' separate Try blocks mean a decrypt failure still lets PassedReg run with whatever was read,
    ''' empty strings included.
    ''' </summary>
    Private Sub CheckReg()
        RegName = ""
        RegSerial = ""
        Registered = False

        Try
            RegName = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegName", ""))
            RegSerial = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegSer", ""))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        Try
            If cReg.PassedReg(ShortCode, RegName, RegSerial) = True Then
                Registered = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        UpdateWindowTitle()
    End Sub

    Private Sub UpdateWindowTitle()
        Me.Text = "yNotes by Brightleaf Labs"
        If Registered = True Then
            Me.Text = Me.Text & " (Registered Version)"
        Else
            Me.Text = Me.Text & " (Unregistered Version)"
        End If
    End Sub

    Private Sub NewNoteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewNoteToolStripMenuItem.Click
        NewNote()
    End Sub

    ''' <summary>
    ''' The new clsItem joins cNotes only when its form raises a save.
    ''' </summary>
    Private Sub NewNote()
        Dim fNote As frmNote
        Dim cItem As clsItem
        cItem = New clsItem
        fNote = New frmNote(cItem)
        ShowNewNote(fNote)
    End Sub

    ''' <summary>
    ''' Each handler added here is removed in DeleteNote, as a closed note is only hidden and may
    ''' be shown again. Any new event wired here needs a matching RemoveHandler there.
    ''' </summary>
    Private Sub ShowNewNote(ByRef fNote As frmNote)
        AddHandler fNote.SaveEvent, AddressOf SaveNote
        AddHandler fNote.CloseNote, AddressOf CloseNoteForm
        AddHandler fNote.NewNote, AddressOf NewNote
        AddHandler fNote.DeleteNote, AddressOf DeleteNote

        fNote.Show()
        fNote.BringToFront()
    End Sub

    ''' <summary>
    ''' One form per stored item; afterwards the list is filled and the notes count as visible for
    ''' the toggle.
    ''' </summary>
    Private Sub CreateAndShowAllNotes()
        Dim fNote As frmNote
        For Each cItem As clsItem In cNotes
            fNote = New frmNote(cItem)
            ShowNewNote(fNote)
        Next
        FillList()
        NotesVisible = True
    End Sub

    ''' <summary>
    ''' Each row's Name holds the note ID, which the list double-click handler turns back into a
    ''' number to find the matching form.
    ''' </summary>
    Private Sub FillList()
        ListView1.Items.Clear()
        Dim lItem As ListViewItem

        For Each cItem As clsItem In cNotes
            lItem = ListView1.Items.Add(cItem.Title)
            ' Each line break, CR+LF or a bare LF, becomes a space, so multi-line text fits on one row.
            lItem.SubItems.Add(Replace(Replace(cItem.DescText, vbCrLf, " "), vbLf, " "))
            lItem.Name = cItem.ID
        Next
    End Sub

    ''' <summary>
    ''' Every save rewrites the whole XML file and rebuilds the list, so the list shows the edited
    ''' title and text right away.
    ''' </summary>
    Private Sub SaveNote(ByRef cNote As clsItem)
        cNotes.AddItem(cNote)
        cNotes.SaveDB(DATA_FILE)
        FillList()
    End Sub

    Private Sub CloseNoteForm(ByRef cNote As clsItem, ByRef fNote As frmNote)
        SaveNote(cNote)
        fNote.Hide()
    End Sub

    ''' <summary>
    ''' Saving through CloseNoteForm, then removing by ID and saving again, leaves the note out of
    ''' both cNotes and the file; handlers are detached before Dispose so the disposed form cannot
    ''' call back here.
    ''' </summary>
    Private Sub DeleteNote(ByRef cNote As clsItem, ByRef fNote As frmNote)
        CloseNoteForm(cNote, fNote)
        RemoveHandler fNote.SaveEvent, AddressOf SaveNote
        RemoveHandler fNote.CloseNote, AddressOf CloseNoteForm
        RemoveHandler fNote.NewNote, AddressOf NewNote
        RemoveHandler fNote.DeleteNote, AddressOf DeleteNote
        cNotes.RemoveByID(cNote.ID)
        cNotes.SaveDB(DATA_FILE)
        FillList()
        ' A note's own close only hides it, so the deleted one is disposed: Show all and the list
        ' no longer find it among the open forms.
        fNote.Dispose()
    End Sub

    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        ' Only left clicks toggle the notes; other buttons do nothing in this handler.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If NotesVisible = True Then
                HideAllNotes()
            Else
                ShowAllNotes()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores from minimized and raises the window; reached from the Show main menu item.
    ''' </summary>
    Public Sub DoShowWindow()
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
    End Sub
    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        If NotesVisible = True Then
            HideAllNotes()
        Else
            ShowAllNotes()
        End If
    End Sub

    Private Sub ShowAllNotes()
        Dim x As Integer
        For x = My.Application.OpenForms.Count - 1 To 0 Step -1
            If Not (My.Application.OpenForms.Item(x) Is Me) Then
                My.Application.OpenForms.Item(x).Show()
                My.Application.OpenForms.Item(x).BringToFront()
                ' Setting TopMost true then false lifts each form above other windows without
                ' leaving it pinned on top.
                My.Application.OpenForms.Item(x).TopMost = True
                My.Application.OpenForms.Item(x).TopMost = False
            End If
        Next
        NotesVisible = True
    End Sub

    Private Sub HideAllNotes()
        Dim x As Integer
        ' Counts down over OpenForms as ExitProg does; every form other than this one is hidden,
        ' not only note forms.
        For x = My.Application.OpenForms.Count - 1 To 0 Step -1
            If Not (My.Application.OpenForms.Item(x) Is Me) Then
                My.Application.OpenForms.Item(x).Hide()
            End If
        Next
        NotesVisible = False
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ExitProg()
    End Sub

    Private Sub ShowMainToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMainToolStripMenuItem.Click
        DoShowWindow()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick

    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim lItem As ListViewItem
        Dim ID As Integer
        Dim fNote As frmNote

        lItem = ListView1.FocusedItem
        If lItem Is Nothing Then Exit Sub

        ' Name was set from cItem.ID in FillList, so CInt gives back the number compared with each
        ' form's ID.
        ID = CInt(lItem.Name)

        For Each f As Form In My.Application.OpenForms
            If Not (f Is Me) Then
                Try
                    ' Forms that are not frmNote fail this cast and are skipped by the empty
                    ' Catch; the first note with a matching ID is raised and the search stops, and
                    ' with no match nothing happens.
                    fNote = CType(f, frmNote)
                    If fNote.ID = ID Then
                        f.Show()
                        f.BringToFront()
                        f.TopMost = True
                        f.TopMost = False
                        Exit Sub
                    End If
                Catch ex As Exception

                End Try
            End If
        Next

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
