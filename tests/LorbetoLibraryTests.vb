Imports Lorbeto
Imports Xunit

''' <summary>
''' Lorbeto's non-UI classes through their public calls, on input each test makes.
''' </summary>
Public Class LorbetoLibraryTests
    Inherits FormTests

    ''' <summary>
    ''' xUnit makes a new class instance for each test, so each Fact has its own clsLog and its own
    ''' log file override.
    ''' </summary>
    Private cLog As New clsLog

    <Fact>
    Public Sub TextIsComparedTrimmedCountedAndSplit()
        Dim cText As New clsText(cLog)
        ' StringsEqual ignores case.
        Assert.True(cText.StringsEqual("Milk", "mILK"))
        ' Runs of spaces, a trailing space and a trailing CRLF add no words. "one two  three"
        ' counts 3, and both "one two" variants count 2.
        Assert.Equal(3, cText.Wordcount("one two  three"))
        Assert.Equal(2, cText.Wordcount("one two "))
        Assert.Equal(2, cText.Wordcount("one two" & vbCrLf))
        ' The count is of separator occurrences: "a,b,c" holds two commas.
        Assert.Equal(2, cText.CountStringInString("a,b,c", ","))
        Assert.Equal("a b", cText.RemoveDblSpaces("a   b"))
        Assert.Equal({"x", "y"}, cText.TextStringToArray("x" & vbCrLf & "y"))
        ' Each word gets an upper-case first letter and a lower-case rest, so "hELLO wORLD"
        ' becomes "Hello World".
        Assert.Equal("Hello World", cText.SentenceCase("hELLO wORLD"))
        Assert.Equal("""q""", cText.AddDoubleQuotes("q"))
        ' The hash is lowered before comparing, so upper- or lower-case hex output both pass.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", cText.CalculateMD5Hash("abc").ToLower)
        ' Only text inside a block changes; a block with no close, and text before the first, keep theirs.
        Dim sBlocks As String = "x}a{x{x}x}"
        ' sBlocks is changed in place and the call returns True. Of the four x's, only the one at
        ' index 6, between the second { and the first }, becomes y.
        Assert.True(cText.ReplaceWithinBlocks(sBlocks, "{", "}", "x", "y"))
        Assert.Equal("x}a{x{y}x}", sBlocks)
    End Sub

    <Fact>
    Public Sub RtfBecomesTextHtmlAndMarkupEvenWithABrokenColourTable()
        Dim cRTF As New clsRTF(cLog, New clsSettings(cLog))
        ' The RTF has one font, one red colour entry, and a bold run switched on by \b and off by
        ' \b0.
        Dim sRtf As String = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}{\colortbl;\red255\green0\blue0;}\f0 Plain \b Bold\b0  end.\par}"
        ' The control words vanish and the three runs join into "Plain Bold end."; Trim removes
        ' any line break left by \par.
        Assert.Equal("Plain Bold end.", cRTF.RtfToTxt(sRtf).Trim)
        Dim sHtml As String = cRTF.RtfToHTML(sRtf, True)
        Assert.Contains("Bold", sHtml)
        ' Bold must become a <b> tag; the output is lowered so that <B> passes as well.
        Assert.Contains("<b>", sHtml.ToLower)
        Assert.Contains("Bold", cRTF.RTFToMarkup(sRtf))
        ' Mono's RichTextBox drops RTF whose colour table is malformed; the conversions give no text and
        ' throw nothing.
        Dim sBroken As String = "{\rtf1\ansi{\colortbl;\red255\green0 Broken table\par}"
        Assert.True(String.IsNullOrEmpty(cRTF.RTFToMarkup(sBroken)))
        Assert.True(String.IsNullOrEmpty(cRTF.RtfToTxt(sBroken)))
        ' An empty input gives an empty string, not Nothing.
        Assert.Equal("", cRTF.RTFToMarkup(""))

        Assert.Equal("[u]lined[/u] end", cRTF.RTFToMarkup("{\rtf1\ansi \ul lined\ul0  end\par}").Trim)
        cRTF.txtMain.Text = "abab"
        ' Replacing with "" deletes both matches in "abab", and ReplaceCount records 2.
        cRTF.ReplaceAll("ab", "", True)
        Assert.Equal("", cRTF.txtMain.Text)
        Assert.Equal(2, cRTF.ReplaceCount)
        cRTF.txtMain.Text = "Abab"
        ' With False, "Ab" also matches "ab", so both pairs become x.
        cRTF.ReplaceAll("ab", "x", False)
        Assert.Equal("xx", cRTF.txtMain.Text)
        ' Appending goes after the last character, and into an empty box too.
        cRTF.txtMain.Text = ""
        cRTF.AppendPlainTextCentered("one")
        cRTF.AppendRTF("{\rtf1\ansi two}")
        ' The two appends join with nothing between them.
        Assert.Equal("onetwo", cRTF.txtMain.Text)

        ' Nested styles add up, through the highlight and alignment passes.
        Dim Box As New RichTextBox With {.Rtf = cRTF.MarkupToRTF("[b]bold [i]both[/i][/b] [h1]lit[/h1]" & vbLf & "[c]centre")}
        Box.Select(Box.Text.IndexOf("both"), 4)
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic, Box.SelectionFont.Style)
    End Sub

    <Fact>
    Public Sub DatesAreFormattedAndMoved()
        Dim cDates As New clsDateSubs(cLog)
        Assert.Equal(#3/4/2024#, cDates.DatePlus(#3/1/2024#, 3))
        ' 2024 is a leap year, so two days before 1 March is 28 February, with 29 February in
        ' between.
        Assert.Equal(#2/28/2024#, cDates.DateMinus(#3/1/2024#, 2))
        ' Seconds are dropped, not rounded: 10:15:42 gives 10:15:00.
        Assert.Equal(#3/1/2024 10:15:00 AM#, cDates.RemoveSeconds(#3/1/2024 10:15:42 AM#))
        ' Months are numbered from 1 and named in upper case.
        Assert.Equal("MAR", cDates.ShortMonthNames(3))
        Dim cFunctions As New clsDateFunctions
        ' "2024-03-01" is read as year-month-day, so both sides format 1 March 2024 with the same
        ' DateFormatString.
        Assert.Equal(CDate("2024-03-01").ToString(cFunctions.DateFormatString), cFunctions.ShortFormatDate(#3/1/2024#))
        ' CStr(Now.Hour) has no leading zero, so the $TIME$ result must start with the unpadded
        ' hour followed by a dot.
        Assert.StartsWith(CStr(Now.Hour) & ".", cFunctions.ConvertMyDateVar("$TIME$"))
    End Sub

    <Fact>
    Public Sub MathRulesHoldAtZero()
        Dim cMath As New clsMath(cLog)
        Assert.Equal(2, cMath.Modulus(17, 5))
        ' A zero is skipped, so (0, 5) gives 5, while (3, 5) gives the smaller value, 3.
        Assert.Equal(5, cMath.LowestNonZero(0, 5))
        Assert.Equal(3, cMath.LowestNonZero(3, 5))
        ' The largest of the three values, 9.5, is returned whatever its position.
        Assert.Equal(9.5, cMath.SetToMax(1.5, 9.5, 3.0))
        ' Zero is left out when taking the minimum of 0, 4.0 and 2.0.
        Assert.Equal(2.0, cMath.SetToMinExclZero(0, 4.0, 2.0))
        ' Both results fit (first − second) / second: (50 − 100) / 100 = −0.5 and (150 − 100) /
        ' 100 = 0.5.
        Assert.Equal(-0.5, cMath.Percentage(50.0, 100.0))
        Assert.Equal(0.5, cMath.Percentage(150.0, 100.0))
        ' 50 of 200 is 25 percent; a zero total gives 0 instead of a division error.
        Assert.Equal(25.0, cMath.RealPercent(200.0, 50.0))
        Assert.Equal(0.0, cMath.RealPercent(0.0, 50.0))
    End Sub

    <Fact>
    Public Sub CollectionsSortBothWaysAndFindKeys()
        Dim cCol As New clsCollections(cLog)
        Dim col As Collection = cCol.ArrayToCollection({"pear", "apple", "fig"})
        ' The sort reorders col in place, and the same collection is then sorted in reverse.
        cCol.SortSimpleCollection_DeletesKeys(col)
        Assert.Equal({"apple", "fig", "pear"}, col.Cast(Of String).ToArray)
        cCol.SortSimpleCollectionReverse_DeletesKeys(col)
        Assert.Equal({"pear", "fig", "apple"}, col.Cast(Of String).ToArray)
        Dim colKeyed As New Collection From {{"v", "Key1"}}
        ' Key lookup ignores case, so "key1" finds "Key1".
        Assert.True(cCol.KeyUsedS(colKeyed, "key1"))
        Assert.False(cCol.KeyUsedS(colKeyed, "key2"))
        colKeyed.Add("w")
        ' The third argument of Collection.Add is Before, so "z" goes ahead of item 1. The order
        ' becomes z (Key3), v (Key1), w (no key), and GetKey reads keys by 1-based index.
        colKeyed.Add("z", "Key3", 1)
        Assert.Equal("Key3", cCol.GetKey(colKeyed, 1))
        Assert.Equal("Key1", cCol.GetKey(colKeyed, 2))
    End Sub

    <Fact>
    Public Sub SpellingChecksTheListsBesideTheProgramAndLearnsWords()
        ' The spell checker reads its lists from a Dict folder beside the program, so the test
        ' makes that folder there and removes it in Finally.
        Dim sDict As String = IO.Path.Combine(App.Path, "Dict")
        IO.Directory.CreateDirectory(sDict)
        Try
            IO.File.WriteAllText(IO.Path.Combine(sDict, "2of12inf.txt"), "apple" & vbCrLf & "John" & vbCrLf)
            IO.File.WriteAllText(IO.Path.Combine(sDict, "Custom.txt"), "")
            Dim cSpell As New clsSpell
            Dim sScene As String = "Hello, world! it's fine."
            cSpell.CleanUpScene(sScene)
            ' Each comma, exclamation mark and full stop becomes one space, while the apostrophe
            ' stays. "Hello, world!" therefore leaves two spaces after each word.
            Assert.Equal("Hello  world  it's fine ", sScene)
            Assert.True(cSpell.InitDict())
            ' The lookups accept upper case, the possessive of a listed name and a number, and
            ' reject a word on neither list.
            Assert.True(cSpell.WordOK("APPLE"))
            Assert.True(cSpell.WordOK("John's"))
            Assert.True(cSpell.WordOK("42"))
            Assert.False(cSpell.WordOK("zyxw"))
            ' An added word is accepted at once and is also written to Custom.txt.
            cSpell.AddWordToCustomDict("zyxw")
            Assert.True(cSpell.WordOK("zyxw"))
            Assert.Contains("zyxw", IO.File.ReadAllText(IO.Path.Combine(sDict, "Custom.txt")))

            Dim cDict As New clsDict
            ' A missing file makes LoadDict return False and leaves Available False; an empty file
            ' that exists loads.
            Assert.False(cDict.LoadDict(IO.Path.Combine(sDict, "missing.txt")))
            Assert.False(cDict.Available)
            Assert.True(cDict.LoadDict(IO.Path.Combine(sDict, "Custom.txt")))
            Assert.True(cDict.Available)
        Finally
            IO.Directory.Delete(sDict, True)
        End Try
    End Sub

    <Fact>
    Public Sub TranslationFileIsAppliedToAFormAndTemplatesAreWritten()
        Dim sApp As String = NewFolder()
        Dim sLanguages As String = IO.Path.Combine(sApp, "Languages")
        IO.Directory.CreateDirectory(sLanguages)
        ' Pairs are written "English||translation" and "#" lines are comments; the test expects
        ' the remaining line, "Deutsch", to be the language's name. "&Exit" ends with a bare LF
        ' while the other lines end with CRLF, and "Open" has an empty translation.
        IO.File.WriteAllText(IO.Path.Combine(sLanguages, "german.txt"), "# comment" & vbCrLf & "Deutsch" & vbCrLf & "Find||Suchen" & vbCrLf & "&Exit||&Beenden" & vbLf & "Open||" & vbCrLf)
        Dim cLang As New clsLang(cLog, sApp)
        Assert.Equal(1, cLang.LanguageCount)
        Assert.Equal("Deutsch", cLang(1))
        cLang.SetLanguage("Deutsch")
        Assert.Equal("Deutsch", cLang.CurrentLanguage)
        ' The trailing space of "Find " is kept around the translated text.
        Assert.Equal("Suchen ", cLang.GetTranslation("Find "))
        ' An empty translation leaves the English text.
        Assert.Equal("Open", cLang.GetTranslation("Open"))
        ' Passing cLang to the constructor translates the form as it is built: both its caption
        ' and the "&Exit" button text change.
        Dim f As New frmFind(cLog, cLang)
        Assert.Equal("&Beenden", Part(Of Button)(f, "cmdCancel").Text)
        Assert.Equal("Suchen", f.Text)
        cLang.RevertToEnglish()
        Assert.Equal("Find", cLang.GetTranslation("Find"))

        Dim sTemplate As String = IO.Path.Combine(sApp, "template.txt")
        ' The template lists the form's texts, each followed by "||" and an empty translation,
        ' under a comment header.
        cLang.FormToTemplateFile(New frmFind(cLog), sTemplate, True)
        Dim sWritten As String = IO.File.ReadAllText(sTemplate)
        Assert.StartsWith("# Translation template.", sWritten)
        Assert.Contains("&Exit||", sWritten)
        Dim sAdded As String = IO.Path.Combine(sApp, "added.txt")
        cLang.AddCommentToTemplate("menu", sAdded)
        cLang.AddStringToTemplate("Open", sAdded)
        cLang.AddStringToTemplate("Quit", sAdded)
        ' Comments get "# " in front and strings get "||" after them, one per line in the order of
        ' the calls.
        Assert.Equal({"# menu", "Open||", "Quit||"}, IO.File.ReadAllLines(sAdded))

        Dim cLocalise As New clsLocalise
        ' clsLocalise reads the same Languages folder and numbers its languages from 1.
        cLocalise.Init(sLanguages)
        Assert.Equal("Deutsch", cLocalise(1))
        cLocalise.LoadLanguage(1)
        Assert.Equal("Suchen", cLocalise.GetTranslation("Find"))
        Assert.Equal("Open", cLocalise.GetTranslation("Open"))

        ' A form's classic menu and its own context menu.
        cLang.SetLanguage("Deutsch")
        ' The MainMenu's top item and its nested child are both translated, and so is the context
        ' menu strip.
        Dim fMenus As New Form With {.Menu = New MainMenu({New MenuItem("&Exit", {New MenuItem("Find")})})}
        fMenus.ContextMenuStrip = New ContextMenuStrip
        fMenus.ContextMenuStrip.Items.Add("Find")
        cLang.TranslateForm(fMenus)
        Assert.Equal("Suchen", fMenus.Menu.MenuItems(0).MenuItems(0).Text)
        Assert.Equal("&Beenden", fMenus.Menu.MenuItems(0).Text)
        Assert.Equal("Suchen", fMenus.ContextMenuStrip.Items(0).Text)
        cLang.RevertToEnglish()
        Dim sMenuTemplate As String = IO.Path.Combine(sApp, "menus.txt")
        ' A template made from a MainMenu form includes the texts of nested menu items.
        cLang.FormToTemplateFile(New Form With {.Menu = New MainMenu({New MenuItem("File", {New MenuItem("Open")})})}, sMenuTemplate, True)
        Assert.Contains("Open||", IO.File.ReadAllText(sMenuTemplate))
        ' Without a template, the language files are left as they are.
        Dim sGerman As String = IO.File.ReadAllText(IO.Path.Combine(sLanguages, "german.txt"))
        cLang.ForceConformLanguageFiles()
        Assert.Equal(sGerman, IO.File.ReadAllText(IO.Path.Combine(sLanguages, "german.txt")))

        ' A folder with no language files gives no languages, and "Find" comes back unchanged.
        Dim cNone As New clsLang(cLog, NewFolder())
        Assert.Equal(0, cNone.LanguageCount)
        Assert.Equal("Find", cNone.GetTranslation("Find"))
    End Sub

    <Fact>
    Public Sub PagesDownloadFromTheStandIn()
        Dim sFolder As String = NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(sFolder, "page.txt"), "served text")
        Dim Server As Net.Sockets.TcpListener = UpdateServer.Start(sFolder, 0)
        Try
            Dim cSettings As New clsSettings(cLog)
            ' ProxyType 2 with the listener's host and port sends the downloads through the local
            ' listener, which serves page.txt from sFolder.
            cSettings.sSet("ProxyType", 2)
            cSettings.sSet("ProxyServer", "127.0.0.1")
            cSettings.sSet("ProxyPort", CStr(CType(Server.LocalEndpoint, Net.IPEndPoint).Port))
            Dim cInternet As New clsInternet(cLog)
            Assert.Equal("served text", cInternet.DownloadToString(cSettings, "http://www.vendor.example/page.txt"))
            Dim sFile As String = IO.Path.Combine(sFolder, "copy.txt")
            Assert.True(cInternet.DownloadFile(cSettings, "http://www.vendor.example/page.txt", sFile, False))
            Assert.Equal("served text", IO.File.ReadAllText(sFile))
            ' A file missing from the folder gives an empty string, and no exception reaches the
            ' test.
            Assert.Equal("", cInternet.DownloadToString(cSettings, "http://www.vendor.example/none.txt"))
            ' A direct connection no longer goes through the proxy set before.
            cSettings.sSet("ProxyType", 1)
            ' vendor.example is a reserved name with no real host, so the empty result shows the
            ' proxy was not used.
            Assert.Equal("", cInternet.DownloadToString(cSettings, "http://www.vendor.example/page.txt"))
            Dim cWww As New clsWww(cLog)
            ' True gives the Beta link, so "Prog" becomes ProgBeta_current.txt under versions.
            Assert.Equal("http://www.vendor.example/versions/ProgBeta_current.txt", cWww.GenVersionLink("Prog", True))
            ' The leading spaces, the space inside the host and the trailing CRLF are all removed.
            Assert.Equal("http://a.example/b", cWww.CombineAndCleanURL(" http://a.exa mple/b" & vbCrLf))
        Finally
            Server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub SocketSendsAndReceivesAndReportsARefusedConnection()
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        ' The echo task reads once, waits a second, and sends the bytes back. It then holds the
        ' connection two more seconds so the client can read before it closes.
        Dim Echo = Threading.Tasks.Task.Run(
            Sub()
                Using c As Net.Sockets.TcpClient = Listener.AcceptTcpClient()
                    Dim buf(99) As Byte
                    Dim n As Integer = c.GetStream.Read(buf, 0, 100)
                    Threading.Thread.Sleep(1000) ' a reply later than the first read after sending
                    c.GetStream.Write(buf, 0, n)
                    Threading.Thread.Sleep(2000)
                End Using
            End Sub)
        Dim cSock As New clsWinsock(cLog)
        Dim Arrived As New Threading.ManualResetEventSlim
        AddHandler cSock.DataArrival, Sub(n) Arrived.Set()
        cSock.Connect("127.0.0.1", Port)
        ' The state is polled every 100 ms for up to 5 seconds, until it reads sckOpen.
        For i As Integer = 1 To 50
            If cSock.ctlState = eState.sckOpen Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(eState.sckOpen, cSock.ctlState)
        cSock.Senddata("ping")
        ' The handler sets this event, so the test waits up to five seconds for the late echo.
        Assert.True(Arrived.Wait(5000))
        Dim sData As String = ""
        cSock.GetData(sData, 100)
        Assert.Equal("ping", sData)
        cSock.Close()
        Assert.Equal(eState.sckClosed, cSock.ctlState)
        Listener.Stop()

        ' The listener has stopped, so the same port now refuses connections.
        Dim Refused As New clsWinsock(cLog)
        Dim ErrorNumber As Integer
        AddHandler Refused.WinsockError, Sub(n, s) ErrorNumber = n
        Refused.Connect("127.0.0.1", Port)
        For i As Integer = 1 To 50
            If ErrorNumber <> 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The refused connect must raise WinsockError with 11001 and leave Busy False.
        Assert.Equal(11001, ErrorNumber)
        Assert.False(Refused.Busy)
    End Sub

    <Fact>
    Public Sub FileDetailsAreRead()
        Dim sFile As String = IO.Path.Combine(NewFolder(), "data.bin")
        ' The file holds 2048 zero bytes; strContent must have one character per byte.
        IO.File.WriteAllBytes(sFile, New Byte(2047) {})
        Dim f As New clsFileType(sFile, True)
        Assert.Equal("data.bin", f.strFilenameOnly)
        Assert.Equal(2048, f.lFileSize)
        Assert.Equal(2048, f.strContent.Length)
        Dim Missing As New clsFileType
        ' A missing path makes ReadFileDetails return False.
        Assert.False(Missing.ReadFileDetails(sFile & ".none"))
    End Sub

    <Fact>
    Public Sub FoldersAreFoundForSettings()
        Dim cFolders As New clsSpecialFolders(cLog)
        Assert.True(IO.Directory.Exists(cFolders.TempFolder))
        Assert.EndsWith(IO.Path.DirectorySeparatorChar, cFolders.LocalAppFolderWithVersion)
        Dim cFind As New clsFindSettingsFolder(cLog)
        ' A GUID in "N" format gives a 32-character name that no other file shares. The file is
        ' written beside the program and deleted in Finally.
        Dim sName As String = Guid.NewGuid.ToString("N") & ".ini"
        IO.File.WriteAllText(IO.Path.Combine(App.Path, sName), "")
        Try
            ' The found folder may end in a separator, so it is trimmed before comparing.
            Assert.Equal(App.Path, cFind.FindSettingsFolder(sName).TrimEnd(IO.Path.DirectorySeparatorChar))
        Finally
            IO.File.Delete(IO.Path.Combine(App.Path, sName))
        End Try
    End Sub

    <Fact>
    Public Sub MenusAreDisabledAndEnabledTogether()
        Dim cMenus As New clsMenuSubs(cLog)
        Dim Menu As New ToolStripMenuItem("File")
        Menu.DropDownItems.Add("Open")
        Menu.DropDownItems.Add("Save")
        ' Every drop-down item is disabled, and then every one is enabled again.
        cMenus.DisableDropdownItems(Menu)
        Assert.All(Menu.DropDownItems.Cast(Of ToolStripItem), Sub(i) Assert.False(i.Enabled))
        cMenus.EnableDropdownItems(Menu)
        Assert.All(Menu.DropDownItems.Cast(Of ToolStripItem), Sub(i) Assert.True(i.Enabled))
    End Sub

    <Fact>
    Public Sub ProgramInfoComesFromTheRunningProgram()
        ' Under the test runner there is no entry assembly, so the library's own stands in.
        Dim Entry As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly, GetType(clsApp).Assembly)
        ' App.Path must be the folder of the entry assembly, or of the library's own assembly when
        ' there is none.
        Assert.Equal(IO.Path.GetDirectoryName(Entry.Location), App.Path)
        Assert.Equal(App.Path, New clsApp().Path)
        Assert.Equal(App.Path & IO.Path.DirectorySeparatorChar, App.PathWithSlash)
        Assert.Equal(App.PathWithSlash, New clsApp().PathWithSlash)
        Assert.Equal(Entry.GetName.Version.ToString, New clsSubs().AppVersion)
        Assert.Equal(Entry.GetName.Name & ".exe", App.ExeName)
        ' The test expects to run on a platform other than Windows.
        Assert.Equal("Not Windows", New clsOSInfo().fOSName)
        Assert.False(New clsSubs(cLog).InIDE)
        Dim g As New clsGraphicsAPI
        Assert.True(g.vScrollBarWidth > 0)
    End Sub

    <Fact>
    Public Sub DelaysWaitAMissingSoundIsLoggedAndHelpOpens()
        Dim Watch As Stopwatch = Stopwatch.StartNew
        ' 0.3 seconds plus 200 ms makes 500 ms; the assert allows 50 ms of timer slack.
        Call New clsDelay().Delay(0.3)
        cDelay.Sleep(200)
        Assert.True(Watch.ElapsedMilliseconds >= 450)
        Dim sFolder As String = NewFolder()
        cLog.OverrideLogFilename(IO.Path.Combine(sFolder, "log.txt"))
        ' A missing wave file is expected to leave a log entry tagged with class and method, which
        ' shows once the log is written.
        Call New clsSounds(cLog).PlayWavAndWait(IO.Path.Combine(sFolder, "missing.wav"))
        cLog.WriteActionsToLog()
        Assert.Contains("[clsSounds.PlayWavAndWait]", IO.File.ReadAllText(IO.Path.Combine(sFolder, "log.txt")))
        ' OpenedBy must report the folder and file name joined into one path.
        Assert.Equal(IO.Path.Combine(sFolder, "help.htm"), OpenedBy(Sub() Call New clsHelp(cLog).ShowHelpFile(sFolder, "help.htm")))
        ' Work posted between two calls in a row waits for the next call, 350 ms later.
        Dim Poster As New Form, iRuns As Integer, Delays As New clsDelay
        ' Reading Handle creates the window, so BeginInvoke has a window to post to.
        Assert.NotEqual(IntPtr.Zero, Poster.Handle)
        ' Both the instance method and the shared cDelay method are checked, four pairs each.
        For Each RegularDoEvents As Action In New Action() {AddressOf Delays.RegularDoEvents, AddressOf cDelay.RegularDoEvents}
            For iPair As Integer = 1 To 4
                ' After the 350 ms sleep, the first call of each pair is due and pumps messages.
                ' The second call, made right after, must return without running the posted
                ' increment.
                Threading.Thread.Sleep(350)
                RegularDoEvents()
                Dim iRan As Integer = iRuns
                Poster.BeginInvoke(Sub() iRuns += 1)
                RegularDoEvents()
                Assert.Equal(iRan, iRuns)
            Next
        Next
        Poster.Dispose()
    End Sub

End Class
