Imports Xunit

Public Class LCDTesterTests
    Inherits FormTests

    <Fact>
    Public Sub EachClickShowsTheNextColourThenWhiteAgain()
        Dim f As New LCDTester.frmLCD
        f.Show()
        Dim OnClick As Reflection.MethodInfo = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Seen As New List(Of Color) From {f.BackColor}
        For i As Integer = 1 To 5
            OnClick.Invoke(f, New Object() {EventArgs.Empty})
            Seen.Add(f.BackColor)
        Next
        Assert.Equal(New Color() {Color.White, Color.Black, Color.Red, Color.Green, Color.Blue, Color.White}, Seen.ToArray)
        f.Close()
    End Sub

    <Fact>
    Public Sub ViewLogFileWritesTheLogAndOpensIt()
        Dim cLog As Lorbeto.clsLog = CType(GetType(LCDTester.frmMain).Assembly.GetType("LCDTester.modSJ").GetField("cLog").GetValue(Nothing), Lorbeto.clsLog)
        cLog.OverrideLogFilename(IO.Path.Combine(NewFolder(), "log.txt"))
        cLog.AddAction("pending action", "", "")
        Dim f As New LCDTester.frmMain
        Assert.Equal(cLog.CurrentLogFilename, OpenedBy(Sub() Part(Of ToolStripMenuItem)(f, "ViewLogFileToolStripMenuItem").PerformClick()))
        Assert.Contains("pending action", IO.File.ReadAllText(cLog.CurrentLogFilename))
    End Sub

    ''' <summary>
    ''' Quit ends the process, so the program runs in a process of its own: a settings file beside
    ''' the exe makes that folder DATAPATH, and File, Quit is clicked with xdotool.
    ''' </summary>
    <Fact>
    Public Sub QuitSavesSettingsAndLogBesideTheProgram()
        Dim sFolder As String = RunAndQuit("LCDTester.exe", "^LCDTester by", 36)
        Dim sIni As String = IO.Path.Combine(sFolder, "LCDTester.ini")
        ' A loaded TRUE is held as -1, so the value shows that the file was written again.
        Assert.Contains("UpdateCheckV2AskedAboutAutoUpdates,-1", IO.File.ReadAllText(sIni))
        Dim sLog As String = IO.File.ReadAllText(IO.Path.Combine(sFolder, "log.txt"))
        Assert.Contains("LCDTester startup", sLog)
        Assert.Contains("Settings saved to " & sIni, sLog)
    End Sub

End Class
