Imports Lorbeto
Imports Xunit

Public Class LorbetoBasicsTests

    <Fact>
    Public Sub LogWritesActionsEventsAndErrorsToItsFile()
        Dim cLog As New clsLog
        Dim sLog As String = IO.Path.Combine(NewFolder(), "log.txt")
        cLog.OverrideLogFilename(sLog)
        cLog.AddAction("first action", "Source", "")
        ' The exception's message and the method passed in become one log entry.
        cLog.AddAction(New InvalidOperationException("broken"), Reflection.MethodBase.GetCurrentMethod)
        ' AddAction only queues entries. The file does not exist until LogEvent writes the queue
        ' followed by its own event.
        Assert.False(IO.File.Exists(sLog))
        cLog.LogEvent("started", True)
        Dim sText As String = IO.File.ReadAllText(sLog)
        Assert.Contains("first action [Source]", sText)
        ' An exception entry is written as "Error: message [Class.Method]".
        Assert.Contains("Error: broken [LorbetoBasicsTests.LogWritesActionsEventsAndErrorsToItsFile]", sText)
        Assert.True(sText.IndexOf("first action") < sText.IndexOf("started"))
        ' LogEvent emptied the queue, so writing actions again leaves the file unchanged.
        cLog.WriteActionsToLog()
        Assert.Equal(sText, IO.File.ReadAllText(sLog))
    End Sub

    <Fact>
    Public Sub SettingsSaveAndLoadBack()
        Dim cLog As New clsLog
        Dim sFile As String = IO.Path.Combine(NewFolder(), "test.ini")
        Dim cSettings As New clsSettings(cLog)
        ' Loading a file that does not exist returns False.
        Assert.False(cSettings.LoadSettings(sFile))
        ' The comma in the value checks that such text comes back whole. The lower-case read below
        ' shows that key lookup ignores case.
        cSettings.sSet("ProxyServer", "127.0.0.1,extra")
        cSettings.sSet("ProxyType", 2)
        cSettings.sSet("Asked", True)
        Assert.True(cSettings.SaveSettings(sFile))

        Dim cLoaded As New clsSettings(cLog)
        Assert.True(cLoaded.LoadSettings(sFile))
        Assert.Equal("127.0.0.1,extra", cLoaded.sGet("proxyserver", ""))
        Assert.Equal(2, CInt(cLoaded.sGet("ProxyType", 0)))
        Assert.True(cLoaded.sGet("Asked", False))
        ' A key that was never set gives back the default passed to sGet.
        Assert.Equal("none", cLoaded.sGet("Missing", "none"))
    End Sub

    <Fact>
    Public Sub FilesAreWrittenReadListedAndErased()
        Dim cFile As New clsFile(New clsLog)
        Dim sFolder As String = IO.Path.Combine(NewFolder(), "sub")
        cFile.MkMissingDir(sFolder)
        Dim sFile As String = IO.Path.Combine(sFolder, "a.txt")
        ' Passing True writes a file that IsUnicodeFile recognises, while WriteAsciiForced
        ' produces one it does not.
        Assert.True(cFile.WriteTextFile(sFile, "one" & vbCrLf & "two" & vbCrLf, True))
        Assert.True(cFile.IsUnicodeFile(sFile))
        Dim sPlain As String = IO.Path.Combine(sFolder, "plain.txt")
        cFile.WriteAsciiForced(sPlain, "plain")
        Assert.False(cFile.IsUnicodeFile(sPlain))
        cFile.AppendToTextFile(sFile, "three", True)
        Dim sText As String = ""
        Assert.True(cFile.ReadTextAuto(sFile, sText, True))
        ' The appended text gets no line break, so "three" ends the text.
        Assert.Equal("one" & vbCrLf & "two" & vbCrLf & "three", sText)
        Assert.Equal(New String() {"one", "two", "three"}, cFile.TextFileIntoArray(sFile, True))
        cFile.WriteTextFile(IO.Path.Combine(sFolder, "b.zip"), "x")
        Dim colFiles As New Collection
        ' Of a.txt, plain.txt and b.zip, only a.txt fits the pattern, and it is listed by name
        ' without its folder.
        cFile.FillFiles(sFolder, "a*.txt", colFiles)
        Assert.Equal(1, colFiles.Count)
        Assert.Equal("a.txt", colFiles(1))
        ' PathOnly drops the file name with no trailing separator, and ExtOnly returns the
        ' extension without its dot.
        Assert.Equal(sFolder, cFile.PathOnly(sFile))
        Assert.Equal("txt", cFile.ExtOnly(sFile))
        cFile.EraseFile(sFile)
        Assert.False(cFile.FileExists(sFile))
        Assert.False(cFile.ReadTextAuto(sFile, sText, True))
    End Sub

    <Fact>
    Public Sub TagsEncloseAndExtractValues()
        Dim cHtml As New clsHtml(New clsLog)
        ' EncloseInt adds a line break after the close tag. ExtractInt still reads -42 through
        ' lower-case tags.
        Dim sXml As String = "<ITEMS>" & cHtml.EncloseInt(-42, "<LEFT>", "</LEFT>") & "<ITEM><A>1</A></ITEM><ITEM><A>2</A></ITEM></ITEMS>"
        Assert.Equal(-42, cHtml.ExtractInt(sXml, "<left>", "</left>"))
        Assert.Equal(0, cHtml.ExtractInt(sXml, "<TOP>", "</TOP>"))
        Dim arrItems() As String = Nothing
        cHtml.ExtractXMLArray(sXml, "<ITEMS>", "</ITEMS>", "</ITEM>", arrItems)
        ' There are two ITEM close tags, so there are two elements.
        Assert.Equal(2, arrItems.Length)
        Assert.EndsWith("<ITEM><A>2</A></ITEM>", arrItems(1))
        ' The delimiters need not be XML tags, and both are kept in the result.
        Assert.Equal("{\colortbl;\red255;}", cHtml.ExtractWithTags("x{\colortbl;\red255;}y", "{\colortbl", ";}"))
        Assert.Equal(Color.Red.ToArgb, cHtml.ExtractColour(cHtml.EncloseColour(Color.Red, "<C>", "</C>"), "<C>", "</C>").ToArgb)

        Dim sEntities As String = "a &hellip; b &#65;"
        cHtml.HTMLConstToChar(sEntities)
        Assert.Equal("a ... b A", sEntities)
        Dim sPage As String = "<p>a &lt;b&gt; c</p>"
        cHtml.HTMLToPlainText(sPage)
        Assert.Equal("a <b> c", sPage)
        ' With False only the content between the tags is removed; True removes the tags as well.
        ' ReplaceFirstTaggedSection below follows the same rule.
        Assert.Equal("pre<a></a>post", cHtml.DeleteFirstTaggedSection("pre<a>x</a>post", "<a>", "</a>", False))
        Assert.Equal("prepost", cHtml.DeleteFirstTaggedSection("pre<a>x</a>post", "<a>", "</a>", True))
        Assert.Equal("<a>y</a>post", cHtml.ReplaceFirstTaggedSection("<a>x</a>post", "<a>", "</a>", "y", False))
        Assert.Equal("prey", cHtml.ReplaceFirstTaggedSection("pre<a>x</a>", "<a>", "</a>", "y", True))
    End Sub

End Class
