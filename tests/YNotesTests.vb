Imports Xunit
Imports yNotes

''' <summary>
''' yNotes' jobs through its own forms, joined as frmMain joins them; dialogs are answered with
''' xdotool. The notes live in the program's global cNotes, so each test starts it empty.
''' </summary>
Public Class YNotesTests
    Inherits FormTests

    ''' <summary>
    ''' cNotes and DATA_FILE are program-wide, so each test empties the notes and gives the data
    ''' file a new folder before the main form exists. Without this, notes from an earlier test
    ''' would be saved and counted again.
    ''' </summary>
    Private Function NewMain() As frmMain
        cNotes.Clear()
        DATA_FILE = IO.Path.Combine(NewFolder(), "Notes.xml")
        Return New frmMain
    End Function

    ''' <summary>
    ''' Finds the note a menu click opened by comparing the open frmNote forms before and after the
    ''' click. Single fails the test if the click opened none or more than one.
    ''' </summary>
    Private Function NewNoteFrom(ByVal Menu As ToolStripMenuItem) As frmNote
        Dim Before As List(Of frmNote) = Application.OpenForms.OfType(Of frmNote).ToList
        Menu.PerformClick()
        Return Application.OpenForms.OfType(Of frmNote).Except(Before).Single
    End Function

    ''' <summary>
    ''' Reads DATA_FILE into a separate collection, so the asserts check what reached the disk
    ''' rather than the in-memory cNotes.
    ''' </summary>
    Private Function Saved() As clsItems
        Dim Items As New clsItems
        Items.LoadDB(DATA_FILE)
        Return Items
    End Function

    <Fact>
    Public Sub NewNotesAreSavedOnceEachAndListed()
        Dim Main As frmMain = NewMain()
        Dim Note As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Main, "NewNoteToolStripMenuItem"))
        ' The line feed, the ampersand and the angle brackets check that the text comes back from
        ' the XML file unchanged.
        Part(Of TextBox)(Note, "txtMain").Text = "Buy milk" & vbLf & "& <bread>"
        Part(Of ToolStripMenuItem)(Note, "SaveToolStripMenuItem").PerformClick()
        ' The second save must update the same entry rather than add another; the count of 2 below
        ' depends on it.
        Part(Of ToolStripMenuItem)(Note, "SaveToolStripMenuItem").PerformClick()
        ' This note is opened from the first note's own menu rather than the main form's.
        Dim Second As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Note, "NewNoteToolStripMenuItem"))
        Part(Of ToolStripMenuItem)(Second, "SaveToolStripMenuItem").PerformClick()

        Dim Items As clsItems = Saved()
        Assert.Equal(2, Items.Count)
        ' ItemByIndex starts at 1 here: with a count of 2, indexes 1 and 2 are the two notes in
        ' the order they were saved.
        Assert.Equal("Buy milk" & vbLf & "& <bread>", Items.ItemByIndex(1).DescText)
        Assert.NotEqual(Items.ItemByIndex(1).ID, Items.ItemByIndex(2).ID)
        Dim List As ListView = Part(Of ListView)(Main, "ListView1")
        Assert.Equal(2, List.Items.Count)
        ' The second column shows the text on one line, with the line feed turned into a space:
        ' "Buy milk", LF, "& <bread>" reads "Buy milk & <bread>".
        Assert.Equal("Buy milk & <bread>", List.Items(0).SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub ClosedNoteIsSavedAndHiddenThenBroughtBackFromTheList()
        Dim Main As frmMain = NewMain()
        Dim Note As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Main, "NewNoteToolStripMenuItem"))
        Part(Of TextBox)(Note, "txtMain").Text = "closed by button"
        ' Button1 saves the note and hides it instead of disposing it.
        Part(Of Button)(Note, "Button1").PerformClick()
        Assert.False(Note.Visible)
        Dim Other As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Main, "NewNoteToolStripMenuItem"))
        Part(Of TextBox)(Other, "txtMain").Text = "closed by Alt-F4"
        ' A plain Close, as Alt-F4 sends, also ends in a hide: the form stays undisposed and its
        ' text is saved.
        Other.Close()
        Assert.False(Other.IsDisposed)
        Assert.False(Other.Visible)
        ' Both notes are on disk, in the order they were made.
        Assert.Equal({"closed by button", "closed by Alt-F4"}, Saved().Select(Function(i) i.DescText).ToArray)

        Dim List As ListView = Part(Of ListView)(Main, "ListView1")
        List.Handle.ToInt32() ' Mono sets FocusedItem only once the list has a handle; the form stays unshown, so its Load doesn't run.
        List.FocusedItem = List.Items(0)
        ' A left double-click is sent straight to the handler. It shows the note of the focused
        ' item, the first one, while the other note stays hidden.
        CallPrivate(Main, "ListView1_MouseDoubleClick", List, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.True(Note.Visible)
        Assert.False(Other.Visible)
        ' Shown again, the note still saves its edits.
        Part(Of TextBox)(Note, "txtMain").Text = "edited text"
        Part(Of Button)(Note, "Button1").PerformClick()
        Assert.Equal("edited text", Saved().ItemByIndex(1).DescText)
        ' A shutdown saves the note and lets it close.
        Part(Of TextBox)(Note, "txtMain").Text = "at shutdown"
        ' Cancel starts False. The handler must leave it False for a shutdown, unlike the user
        ' closes above that turn into a hide.
        Dim Shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
        CallPrivate(Note, "frmNote_FormClosing", Note, Shutdown)
        Assert.False(Shutdown.Cancel)
        Assert.Equal("at shutdown", Saved().ItemByIndex(1).DescText)
    End Sub

    <Fact>
    Public Sub DeletedNoteLeavesTheFileAndTheList()
        Dim Main As frmMain = NewMain()
        Dim Note As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Main, "NewNoteToolStripMenuItem"))
        Dim Kept As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Main, "NewNoteToolStripMenuItem"))
        Part(Of TextBox)(Kept, "txtMain").Text = "kept"
        Part(Of ToolStripMenuItem)(Kept, "SaveToolStripMenuItem").PerformClick()
        ' The answer task starts before the click because the confirmation box is modal and the
        ' click returns only after it is answered. Nothing sends just Return.
        Dim Answer = AnswerDialog("^yNotes$", Nothing)
        Part(Of ToolStripMenuItem)(Note, "CloseToolStripMenuItem").PerformClick()
        Answer.Wait()
        ' Both the file and the list end up holding only the kept note.
        Assert.Equal(1, Saved().Count)
        Assert.Equal("kept", Saved().ItemByIndex(1).DescText)
        Assert.Equal(1, Part(Of ListView)(Main, "ListView1").Items.Count)
        ' Show brings back the hidden notes. The deleted note can't come back because its form is
        ' gone from OpenForms.
        Part(Of ToolStripMenuItem)(Main, "ShowToolStripMenuItem").PerformClick()
        Assert.False(Application.OpenForms.Cast(Of Form).Contains(Note))
        Assert.True(Kept.Visible)
    End Sub

    <Fact>
    Public Sub TitleChangesButAnEmptyEntryKeepsIt()
        Dim Main As frmMain = NewMain()
        Dim Note As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Main, "NewNoteToolStripMenuItem"))
        ' A right-click on the title is for the note's menu, not the Windows-only drag.
        CallPrivate(Note, "lblTitle_MouseDown", Part(Of Label)(Note, "lblTitle"), New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        ' The prompt's box is cleared, "Shopping" is typed, and Return is pressed. The new title
        ' reaches the file at once, as Saved() shows.
        Dim Answer = AnswerDialog("^Enter a title", "Shopping")
        Part(Of ToolStripMenuItem)(Note, "ChangeTitleToolStripMenuItem").PerformClick()
        Answer.Wait()
        Assert.Equal("Shopping", Part(Of Label)(Note, "lblTitle").Text)
        Assert.Equal("Shopping", Saved().ItemByIndex(1).Title)
        ' An empty answer leaves the label, and so the title, as it was.
        Answer = AnswerDialog("^Enter a title", "")
        Part(Of ToolStripMenuItem)(Note, "ChangeTitleToolStripMenuItem").PerformClick()
        Answer.Wait()
        Assert.Equal("Shopping", Part(Of Label)(Note, "lblTitle").Text)
    End Sub

    <Fact>
    Public Sub CollapsedNoteExpandsToItsFullHeight()
        Dim Main As frmMain = NewMain()
        Dim Note As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Main, "NewNoteToolStripMenuItem"))
        Dim FullHeight As Integer = Note.Height
        ' This keeps the check on 22 meaningful: a note that already started that small would pass
        ' without collapsing.
        Assert.True(FullHeight > 50)
        Part(Of Button)(Note, "cmdMin").PerformClick()
        ' The first cmdMin click collapses the note to 22 pixels; the second restores the height
        ' it had before.
        Assert.Equal(22, Note.Height)
        Part(Of Button)(Note, "cmdMin").PerformClick()
        Assert.Equal(FullHeight, Note.Height)

        ' After 200, 30 and 20 the full height is still 200. Then 60 is above 50, so going to 40
        ' keeps 60 as the new full height.
        Dim Item As New clsItem
        Item.Height = 200
        Item.Height = 30
        Item.Height = 20
        Assert.Equal(200, Item.FullHeight)
        Item.Height = 60
        Item.Height = 40
        Assert.Equal(60, Item.FullHeight)

        ' Each note is saved at its expanded height, whether collapsed or not.
        Dim Resized As New clsItem
        ' Resized never drops to 50 or less, so it is saved at 300. Item is collapsed at 40 and is
        ' saved at its FullHeight of 60.
        Resized.Height = 300
        cNotes.AddItem(Resized)
        cNotes.AddItem(Item)
        ' Loading a file that isn't there returns False rather than throwing.
        Assert.True(cNotes.SaveDB(DATA_FILE))
        Assert.True(New clsItems().LoadDB(DATA_FILE))
        Assert.False(New clsItems().LoadDB(DATA_FILE & ".none"))
        ' Heights come back in the order the items were added, each at its expanded size.
        Assert.Equal({300, 60}, Saved().Cast(Of clsItem).Select(Function(i) i.Height).ToArray)
    End Sub

    <Fact>
    Public Sub TrayMenuShowsAndHidesEveryNoteAndTheMainWindow()
        Dim Main As frmMain = NewMain()
        Dim Note As frmNote = NewNoteFrom(Part(Of ToolStripMenuItem)(Main, "NewNoteToolStripMenuItem"))
        ' The note is hidden first, so the first Show click shows it and the second hides it
        ' again.
        Note.Hide()
        Dim ShowItem As ToolStripMenuItem = Part(Of ToolStripMenuItem)(Main, "ShowToolStripMenuItem")
        ShowItem.PerformClick()
        Assert.True(Note.Visible)
        ShowItem.PerformClick()
        Assert.False(Note.Visible)
        Part(Of ToolStripMenuItem)(Main, "ShowMainToolStripMenuItem").PerformClick()
        Assert.True(Main.Visible)
        Main.Hide()
    End Sub

    <Fact>
    Public Sub RegistrationIsStoredButRefused()
        Dim Main As frmMain = NewMain()
        ' The typed name is stored encrypted under RegName and decrypted below to compare. Without
        ' a valid code the program stays unregistered, and the window title says so.
        Dim Answer = AnswerDialog("^Register yNotes", "Jo Bloggs")
        Part(Of ToolStripMenuItem)(Main, "RegisterToolStripMenuItem").PerformClick()
        Answer.Wait()
        Assert.Equal("Jo Bloggs", LorreNex.clsShared.cDecrypt.DecryptWithUnwrapW(LorreNex.clsShared.cSettings.sGet("RegName", "")))
        Assert.False(Registered)
        Assert.EndsWith("(Unregistered Version)", Main.Text)
    End Sub

    ''' <summary>
    ''' Start and quit run in a process of their own, as Quit ends the process.
    ''' </summary>
    <Fact>
    Public Sub StartBacksUpAndQuitStoresSettings()
        ' 68 is the Quit item's y position in the window once File is open. The returned folder
        ' holds the copy's ini, log and Autobackups.
        Dim sFolder As String = RunAndQuit("yNotes.exe", "^yNotes by Brightleaf Labs \(Unregistered Version\)$", 68)
        Dim sIni As String = IO.Path.Combine(sFolder, "yNotes.ini")
        ' The backup is named after today's abbreviated weekday, for example "Mon.zip", so the
        ' expected name follows the current date and culture.
        Dim sBackup As String = IO.Path.Combine(sFolder, "Autobackups", Format(Now(), "ddd") & ".zip")
        ' The start-up backup holds exactly the log and the settings file; the names are sorted so
        ' the order inside the zip doesn't matter.
        Assert.Equal(New String() {"log.txt", "yNotes.ini"}, New ValreVan.clsList().ListFilesInZip(sBackup).Cast(Of String).OrderBy(Function(s) s).ToArray)
        ' The ini written before the start lacked MainWindowWidth, so finding it here shows Quit
        ' stored the window settings.
        Assert.Contains("MainWindowWidth", IO.File.ReadAllText(sIni))
        Assert.Contains("Removing Tray Icon", IO.File.ReadAllText(IO.Path.Combine(sFolder, "log.txt")))
    End Sub

End Class
