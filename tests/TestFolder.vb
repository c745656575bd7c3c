''' <summary>
''' Helpers the tests share: a new folder, the program's own form parts by name, and xdotool for
''' the dialogs and windows a test can't reach otherwise.
''' </summary>
Friend Module TestFolder
    Function NewFolder() As String
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "lorbeto-tests", Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>
    ''' A designer part (control or menu item) of a form, or a private method's result.
    ''' </summary>
    Function Part(Of T)(ByVal Owner As Object, ByVal Name As String) As T
        Return CType(Owner.GetType.GetProperty(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(Owner), T)
    End Function

    Function CallPrivate(ByVal Owner As Object, ByVal Name As String, ParamArray Args() As Object) As Object
        Return Owner.GetType.GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Owner, Args)
    End Function

    Function RunXdotool(ByVal Args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", Args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim sOut As String = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        Return If(sOut.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault(), "").Trim
    End Function

    ''' <summary>
    ''' The first visible window whose title matches, waiting up to 30 seconds; "" if none shows.
    ''' </summary>
    Function WaitForWindow(ByVal TitlePattern As String) As String
        For i As Integer = 1 To 60
            Dim sWindow As String = RunXdotool("search --onlyvisible --name """ & TitlePattern & """")
            If sWindow <> "" Then Return sWindow
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Answers modal dialogs from another thread, one step a pair of arguments: a title pattern to
    ''' wait for, then the xdotool commands (split by " ; ", {w} standing for the window) sent once it shows; each
    ''' window is waited out before the next step.
    ''' </summary>
    Function AnswerDialogs(ParamArray Steps() As String) As Threading.Tasks.Task
        Return Threading.Tasks.Task.Run(
            Sub()
                For i As Integer = 0 To Steps.Length - 2 Step 2
                    Dim sWindow As String = WaitForWindow(Steps(i))
                    If sWindow = "" Then Exit Sub
                    Threading.Thread.Sleep(700)
                    RunXdotool("windowfocus --sync " & sWindow)
                    For Each sCommand As String In Steps(i + 1).Split({" ; "}, StringSplitOptions.None)
                        RunXdotool(sCommand.Replace("{w}", sWindow))
                    Next
                    For n As Integer = 1 To 20
                        If RunXdotool("search --onlyvisible --name """ & Steps(i) & """") <> sWindow Then Exit For
                        Threading.Thread.Sleep(250)
                    Next
                Next
            End Sub)
    End Function

    ''' <summary>
    ''' Answers one dialog: replaces the focused box's text with Typed (unless Nothing), then Return.
    ''' </summary>
    Function AnswerDialog(ByVal TitlePattern As String, ByVal Typed As String) As Threading.Tasks.Task
        If Typed Is Nothing Then Return AnswerDialogs(TitlePattern, "key Return")
        Return AnswerDialogs(TitlePattern, "key ctrl+a BackSpace ; type """ & Typed & """ ; key Return")
    End Function

    ''' <summary>
    ''' Runs Opening with a stand-in for xdg-open, the desktop's opener, first on the PATH, and gives
    ''' the name that it was handed, waiting up to 10 seconds; "" if none.
    ''' </summary>
    Function OpenedBy(ByVal Opening As Action) As String
        Dim sFolder As String = NewFolder()
        Dim sOpened As String = IO.Path.Combine(sFolder, "opened.txt")
        IO.File.WriteAllText(IO.Path.Combine(sFolder, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > """ & sOpened & """.part && mv """ & sOpened & """.part """ & sOpened & """" & vbLf)
        Process.Start("chmod", "+x """ & IO.Path.Combine(sFolder, "xdg-open") & """").WaitForExit()
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", sFolder & IO.Path.PathSeparator & sPath)
        Try
            Opening()
            For i As Integer = 1 To 40
                If IO.File.Exists(sOpened) Then Return IO.File.ReadAllText(sOpened)
                Threading.Thread.Sleep(250)
            Next
            Return ""
        Finally
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Function
End Module

Friend Module ProgramRuns
    ''' <summary>
    ''' Runs a program of the test's folder under Mono from a copy in a new folder, whose settings
    ''' file (set not to ask about updates) makes that folder the program's DATAPATH; once its window
    ''' shows, clicks File and then the Quit item at QuitY below the menu bar. Gives the folder.
    ''' </summary>
    Function RunAndQuit(ByVal Exe As String, ByVal TitlePattern As String, ByVal QuitY As Integer) As String
        Dim sFolder As String = NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(sFolder, IO.Path.ChangeExtension(Exe, "ini")), "UpdateCheckV2AskedAboutAutoUpdates,TRUE" & vbCrLf & "UpdateCheckV2Frequency,0" & vbCrLf)
        Dim sBin As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
        For Each sFile As String In IO.Directory.GetFiles(sBin, "*.dll").Concat({IO.Path.Combine(sBin, Exe)})
            IO.File.Copy(sFile, IO.Path.Combine(sFolder, IO.Path.GetFileName(sFile)))
        Next
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(sFolder, Exe) & """") With {.UseShellExecute = False})
            Dim sWindow As String = WaitForWindow(TitlePattern)
            Xunit.Assert.NotEqual("", sWindow)
            Threading.Thread.Sleep(1000)
            RunXdotool("mousemove --window " & sWindow & " 15 12 click 1")
            Threading.Thread.Sleep(1000)
            RunXdotool("mousemove --window " & sWindow & " 30 " & CStr(QuitY) & " click 1")
            Xunit.Assert.True(p.WaitForExit(20000))
        End Using
        Return sFolder
    End Function
End Module

''' <summary>
''' A test class whose tests open forms: every form still open is disposed after each test, so no
''' window of one test takes the keyboard or the notes of the next.
''' </summary>
Public MustInherit Class FormTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
    End Sub
End Class
