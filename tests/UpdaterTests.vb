Imports Lorbeto
Imports Xunit

''' <summary>
''' frmUpdater against the update-server stand-in, reached through the proxy settings.
''' </summary>
Public Class UpdaterTests
    Inherits FormTests

    ''' <summary>
    ''' Collects what a frmUpdater raises during one check: each Status message in order, and the
    ''' last NewVersionAvailable string. NewVersion stays "" when no such event comes, which is how
    ''' the tests tell "no update" apart from "update found".
    ''' </summary>
    Private Class UpdateRun
        Public WithEvents Updater As frmUpdater
        Public Statuses As New List(Of String)
        Public NewVersion As String = ""
        Public Settings As clsSettings
        Private Sub Updater_Status(ByVal Message As String) Handles Updater.Status
            Statuses.Add(Message)
        End Sub
        Private Sub Updater_NewVersionAvailable(ByVal VersionString As String) Handles Updater.NewVersionAvailable
            NewVersion = VersionString
        End Sub
    End Class

    Private Function CheckAgainst(ByVal Port As Integer, ByRef Run As UpdateRun) As Boolean
        Dim cLog As New clsLog
        Dim cSettings As New clsSettings(cLog)
        cSettings.sSet("ProxyType", 2)
        cSettings.sSet("ProxyServer", "127.0.0.1")
        cSettings.sSet("ProxyPort", CStr(Port))
        Run = New UpdateRun With {.Updater = New frmUpdater(cSettings, cLog), .Settings = cSettings}
        Dim cWww As New clsWww(cLog)
        Return Run.Updater.CheckForUpdate(True, cWww.GenVersionLink("Prog", False), cWww.GenDetailsLink("Prog", False), "ProgUpd.exe", NewFolder(), "1.2.0.0", "Prog")
    End Function

    <Fact>
    Public Sub CheckFindsANewerVersionOrNone()
        Dim sFolder As String = NewFolder()
        ' Port 0 lets the system pick a free port; the real port is read back from LocalEndpoint
        ' on the next line.
        Dim Server As Net.Sockets.TcpListener = UpdateServer.Start(sFolder, 0)
        Dim Port As Integer = CType(Server.LocalEndpoint, Net.IPEndPoint).Port
        Dim Run As UpdateRun = Nothing
        Try
            IO.File.WriteAllText(IO.Path.Combine(sFolder, "Prog_current.txt"), "1.3.0.0" & vbLf & "http://www.vendor.example/ProgUpd.exe" & vbLf & "Fixes")
            Assert.True(CheckAgainst(Port, Run))
            Assert.Equal("Prog 1.3.0.0", Run.NewVersion)
            IO.File.WriteAllText(IO.Path.Combine(sFolder, "Prog_details.txt"), "Line one" & vbLf & "Line two")
            ' The details file is written only after the check, so the text shown comes from this
            ' click. It is called through reflection with a null sender. The LF separators come
            ' back as CRLF in the box.
            CallPrivate(Run.Updater, "cmdShowDetail_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Line one" & vbCrLf & "Line two", Part(Of TextBox)(Run.Updater, "txtDetails").Text)
            ' The found update counts as today's check, so a daily check waits until tomorrow.
            Run.Settings.sSet("UpdateCheckV2Frequency", 2)
            Assert.False(Run.Updater.DoCheckNow)

            ' An equal version is not newer, so this check returns False and leaves NewVersion
            ' empty.
            IO.File.WriteAllText(IO.Path.Combine(sFolder, "Prog_current.txt"), "1.2.0.0" & vbLf & "http://www.vendor.example/ProgUpd.exe")
            Assert.False(CheckAgainst(Port, Run))
            Assert.Contains("Using newest version", Run.Statuses)
            Assert.Equal("", Run.NewVersion)
        Finally
            ' The listener is stopped even when an assert fails, so the port is not left open. The
            ' check after this finds nothing listening there.
            Server.Stop()
        End Try
        ' With the server gone the request fails, the check returns False, and it reports that the
        ' details could not be retrieved.
        Assert.False(CheckAgainst(Port, Run))
        Assert.Contains("Could not retrieve update details", Run.Statuses)
    End Sub

    <Fact>
    Public Sub VersionFileIsParsed()
        Dim f As New frmUpdater(New clsSettings(New clsLog), New clsLog)
        Dim Major, MajorRevision, Minor, MinorRevision As Integer
        Dim RevLetter As String = "", ProgURL As String = ""
        Assert.True(f.ExtractVersionFromWebFile("2.1.0.5.b" & vbCrLf & "http://host/Prog@@@.exe" & vbLf & "notes", Major, MajorRevision, Minor, MinorRevision, RevLetter, ProgURL))
        Assert.Equal({2, 1, 0, 5}, {Major, MajorRevision, Minor, MinorRevision})
        Assert.Equal("b", RevLetter)
        Assert.Equal("http://host/Prog2105b.exe", ProgURL)

        RevLetter = "" : ProgURL = ""
        Assert.False(f.ExtractVersionFromWebFile("not a version", Major, MajorRevision, Minor, MinorRevision, RevLetter, ProgURL))
        Assert.True(String.IsNullOrEmpty(ProgURL))
    End Sub

End Class
