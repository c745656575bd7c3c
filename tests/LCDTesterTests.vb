Imports Xunit

Public Class LCDTesterTests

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

    ''' <summary>
    ''' Quit ends the process, so the program runs in a process of its own: a settings file beside
    ''' the exe makes that folder DATAPATH, and File, Quit is clicked with xdotool.
    ''' </summary>
    <Fact>
    Public Sub QuitSavesSettingsAndLogBesideTheProgram()
        Dim sFolder As String = NewFolder()
        Dim sBin As String = AppDomain.CurrentDomain.BaseDirectory
        For Each sFile As String In IO.Directory.GetFiles(sBin, "*.dll").Concat({IO.Path.Combine(sBin, "LCDTester.exe")})
            IO.File.Copy(sFile, IO.Path.Combine(sFolder, IO.Path.GetFileName(sFile)))
        Next
        Dim sIni As String = IO.Path.Combine(sFolder, "LCDTester.ini")
        IO.File.WriteAllText(sIni, "UpdateCheckV2AskedAboutAutoUpdates,TRUE" & vbCrLf & "UpdateCheckV2Frequency,0" & vbCrLf)
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(sFolder, "LCDTester.exe") & """") With {.UseShellExecute = False})
        Try
            Dim sWindow As String = ""
            For i As Integer = 1 To 60
                sWindow = RunXdotool("search --onlyvisible --name ""^LCDTester by""")
                If sWindow <> "" Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.NotEqual("", sWindow)
            Threading.Thread.Sleep(1000)
            RunXdotool("mousemove --window " & sWindow & " 15 12 click 1")
            Threading.Thread.Sleep(1000)
            RunXdotool("mousemove --window " & sWindow & " 30 36 click 1")
            Assert.True(p.WaitForExit(20000))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
        ' A loaded TRUE is held as -1, so the value shows that the file was written again.
        Assert.Contains("UpdateCheckV2AskedAboutAutoUpdates,-1", IO.File.ReadAllText(sIni))
        Dim sLog As String = IO.File.ReadAllText(IO.Path.Combine(sFolder, "log.txt"))
        Assert.Contains("LCDTester startup", sLog)
        Assert.Contains("Settings saved to " & sIni, sLog)
    End Sub

    Private Function RunXdotool(ByVal Args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", Args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim sOut As String = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        Return sOut.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()?.Trim
    End Function

End Class
