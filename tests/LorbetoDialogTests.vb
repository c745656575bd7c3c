Imports Lorbeto
Imports Xunit

''' <summary>
''' Lorbeto's dialogs and drawing classes through their public calls; modal dialogs are answered
''' with xdotool.
''' </summary>
Public Class LorbetoDialogTests
    Inherits FormTests

    Private cLog As New clsLog

    ''' <summary>
    ''' Covers picking a date, a day-first date typed by hand, an impossible day, a reversed range
    ''' and a preset range. Each answer is started before its modal call, because that call blocks
    ''' this thread until the dialog closes. It is waited on afterwards, so a dialog that never
    ''' appeared fails the test.
    ''' </summary>
    <Fact>
    Public Sub DateIsPickedAndARangeEndingBeforeItsStartIsRefused()
        Dim cGetDate As New clsGetDate(cLog, New clsDateSubs(cLog))
        Dim Answer = AnswerDialog("^Pick a day$", Nothing)
        ' The date passed in, 5 March 2024, is expected back unchanged.
        Assert.Equal(#3/5/2024#, cGetDate.GetDate("Pick a day", #3/5/2024#))
        Answer.Wait()
        ' OK with the day emptied says "Invalid Date" and keeps the dialog (shown again under Mono)
        ' with the focus on the day, whose good value then returns. Day first (en-GB). The dialog
        ' owns that message box, so it is disposed here: Mono's finalizer can't lay it out at exit.
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' SetupLocale is called while en-GB is current, so the clsDateSubs given to the form reads
        ' day-first order. The thread's own culture is put back straight away, so the later
        ' asserts keep it.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Dim cDayFirst As New clsDateSubs(cLog)
        cDayFirst.SetupLocale()
        Threading.Thread.CurrentThread.CurrentCulture = Culture
        ' frmGetDate is not reachable by name here, so it is made by reflection with the same two
        ' constructor arguments that clsGetDate takes. fDate is declared As Object, so GetDate and
        ' Dispose below are late-bound.
        Dim fDate As Object = Activator.CreateInstance(GetType(clsGetDate).Assembly.GetType("Lorbeto.frmGetDate"), cLog, cDayFirst)
        ' The answers run in order: clear the day and click at (335, 25) in the dialog, dismiss
        ' the "Lorbeto" box, then type 07 into the shown-again dialog and accept it.
        Answer = AnswerDialogs("^Pick a day$", "key ctrl+a BackSpace ; mousemove --window {w} 335 25 click 1", "^Lorbeto$", "key Return", "^Pick a day$", "type 07 ; key Return")
        ' With the day first, typing 07 keeps March and 2024 from the default and gives 7 March.
        Assert.Equal(#3/7/2024#, fDate.GetDate("Pick a day", #3/5/2024#))
        Answer.Wait()
        ' A day past the month's end is refused, not carried into the next month.
        Part(Of TextBox)(fDate, "txtDay").Text = "31"
        Part(Of TextBox)(fDate, "TxtMonth").Text = "2"
        Answer = AnswerDialog("^Lorbeto$", Nothing)
        ' DateApproved is private and is called directly. It must return False and raise one
        ' message box, which the answer dismisses.
        Assert.False(CallPrivate(fDate, "DateApproved"))
        Answer.Wait()
        fDate.Dispose()

        ' Start 10 May and end 1 May are both accepted as shown. The reversed pair draws a
        ' message, then the start dialog comes back and Escape cancels it, so the call returns
        ' False.
        Answer = AnswerDialogs("^Start Date$", "key Return", "^End Date$", "key Return", "^Lorbeto$", "key Return", "^Start Date$", "key Escape")
        Assert.False(cGetDate.GetStartAndEndDate(#5/10/2024#, #5/1/2024#))
        Answer.Wait()

        ' The range form is shown modeless, so its controls can be set directly with no answer
        ' thread.
        Dim fRange As New frmDateRange(cLog, New clsDateSubs(cLog))
        fRange.Show()
        ' Index 7 is expected to select the whole previous calendar year, from 1 January to 31
        ' December of Now.Year − 1.
        Part(Of ComboBox)(fRange, "cmbDates").SelectedIndex = 7
        ' The labels are parsed back with CDate in the current culture, so the format the labels
        ' use only needs to be one CDate can read.
        Assert.Equal(DateSerial(Now.Year - 1, 1, 1), CDate(Part(Of Label)(fRange, "lblFromDate").Text))
        Assert.Equal(DateSerial(Now.Year - 1, 12, 31), CDate(Part(Of Label)(fRange, "lblToDate").Text))
        ' Clicking OK must set the form's DialogResult even though the form was shown modelessly.
        Part(Of Button)(fRange, "cmdOk").PerformClick()
        Assert.Equal(DialogResult.OK, fRange.DialogResult)
    End Sub

    ''' <summary>
    ''' Puts the colour control on a plain form, moves one slider, and reads back the event, the
    ''' property and the sample picture.
    ''' </summary>
    <Fact>
    Public Sub ColourChooserTakesSliderChangesAndDrawsTheSample()
        Dim f As New Form
        Dim uc As New ucColour
        f.Controls.Add(uc)
        f.Show()
        ' Of the three colours passed, the second, red, becomes NewColour.
        uc.SetForeground(Color.Black, Color.Red, Color.White)
        Assert.Equal(Color.Red.ToArgb, uc.NewColour.ToArgb)
        Dim Changed As Color
        AddHandler uc.ChangedColour, Sub(c) Changed = c
        ' Red is (255, 0, 0). Setting the green slider to 255 gives (255, 255, 0), which is
        ' yellow, and that must reach both the ChangedColour handler and NewColour.
        Part(Of HScrollBar)(uc, "HSGreen").Value = 255
        Assert.Equal(Color.Yellow.ToArgb, Changed.ToArgb)
        Assert.Equal(Color.Yellow.ToArgb, uc.NewColour.ToArgb)
        Dim Sample As Bitmap = CType(Part(Of PictureBox)(uc, "PicSample").Image, Bitmap)
        ' The sample image's pixel at (1, 1) is expected to be white, the third colour passed to
        ' SetForeground.
        Assert.Equal(Color.White.ToArgb, Sample.GetPixel(1, 1).ToArgb)
        Assert.Empty(uc.Errors)
        f.Close()
        ' The shared cColours and a newly made clsColours must agree that Grey100 is black.
        Assert.Equal(Color.Black.ToArgb, cColours.Grey100.ToArgb)
        Assert.Equal(Color.Black.ToArgb, New clsColours().Grey100.ToArgb)
    End Sub

    <Fact>
    Public Sub ProgressBarAndPictureBoxDraw()
        Dim f As New Form
        Dim pic As New PictureBox With {.Width = 200, .Height = 20}
        f.Controls.Add(pic)
        f.Show()
        Dim cProgress As New clsProgress
        ' 25 of 100 on a 200-pixel box fills the left 50 pixels, so x = 2 lies inside the blue bar
        ' and x = 190 lies outside it.
        cProgress.ShowProgressPercentForced(pic, 25, 100, Color.Black, Color.Blue)
        Dim Bar As Bitmap = CType(pic.BackgroundImage, Bitmap)
        Assert.Equal(Color.Blue.ToArgb, Bar.GetPixel(2, 2).ToArgb)
        Assert.NotEqual(Color.Blue.ToArgb, Bar.GetPixel(190, 2).ToArgb)

        Dim cPic As New clsPicBox(pic, Color.White)
        cPic.Line(0, 0, 50, 10, Color.Red, True)
        ' Printing from CurrentY = 0 is expected to move CurrentY down past the printed line.
        cPic.CurrentX = 100 : cPic.CurrentY = 0
        cPic.Print("Hi")
        Assert.True(cPic.CurrentY > 0)
        cPic.Cls()
        cPic.Line(0, 0, 50, 10, Color.Red, False, True)
        Assert.Equal(Color.Blue.ToArgb, CType(pic.Image, Bitmap).GetPixel(5, 5).ToArgb)

        ' Each update shows only its own text over its bar.
        Dim Twice As New PictureBox With {.Width = 200, .Height = 20}, Once As New PictureBox With {.Width = 200, .Height = 20}
        f.Controls.Add(Twice)
        f.Controls.Add(Once)
        cProgress.ShowProgressPercentForced(Twice, 25, 100, Color.Black, Color.Blue)
        cProgress.ShowProgressStringForced(Twice, 3, 4, "Page 3 of 4")
        cProgress.ShowProgressStringForced(Once, 3, 4, "Page 3 of 4")
        ' Both boxes are rendered with DrawToBitmap, so the background bar and whatever text is
        ' drawn over it are compared together.
        Dim ShownTwice As New Bitmap(200, 20), ShownOnce As New Bitmap(200, 20)
        Twice.DrawToBitmap(ShownTwice, New Rectangle(0, 0, 200, 20))
        Once.DrawToBitmap(ShownOnce, New Rectangle(0, 0, 200, 20))
        ' All 200 × 20 = 4000 pixels must match. Anything left over from Twice's earlier
        ' percentage update would show up as a difference.
        For x As Integer = 0 To 199
            For y As Integer = 0 To 19
                Assert.Equal(ShownOnce.GetPixel(x, y), ShownTwice.GetPixel(x, y))
            Next
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub ReportAndTextArePrintedToPages()
        ' Eighty paragraphs are expected to need more than one page.
        Dim f As New frmPrinterOutput
        For i As Integer = 1 To 80
            f.AddParagraph("Paragraph " & CStr(i) & " of the report.")
        Next
        f.SetHeader("Report")
        Dim Doc As Printing.PrintDocument = Part(Of Printing.PrintDocument)(f, "m_PrintDocument")
        Dim Preview As New Printing.PreviewPrintController
        ' PreviewPrintController renders the pages into memory, so Print needs no printer and
        ' GetPreviewPageInfo gives the page count.
        Doc.PrintController = Preview
        Doc.Print()
        Assert.True(Preview.GetPreviewPageInfo.Length > 1)
        ' The printer name is set before Show and must appear in lblPrinterName once the form has
        ' loaded.
        f.SetPrinterName("OtherPrinter")
        f.Show()
        Assert.Equal("OtherPrinter", Part(Of Label)(f, "lblPrinterName").Text)

        Dim Plain As New Printing.PrintDocument With {.PrintController = New Printing.PreviewPrintController}
        Dim PlainPages As Integer = 0
        AddHandler Plain.PrintPage, Sub(s, e) PlainPages += 1
        ' 4000 copies of "word" joined by spaces make 19,999 characters, which is more than one
        ' page.
        Call New clsPrint().PrintText(Plain, String.Join(" ", Enumerable.Repeat("word", 4000)))
        Assert.True(PlainPages > 1)
        ' Margins that leave no room for a line print one page and stop (the test cancels a runaway job).
        PlainPages = 0
        ' PaperSize.Height is in hundredths of an inch. For a page 1100 high, Edge is 545, and top
        ' plus bottom margins of 1090 leave 10, too little for one line.
        Dim Edge As Integer = (Plain.DefaultPageSettings.PaperSize.Height - 10) \ 2
        Plain.DefaultPageSettings.Margins = New Printing.Margins(100, 100, Edge, Edge)
        ' Handlers run in the order they were added, so the counter has already counted the
        ' current page when this handler reads it. A job that kept going would be cancelled on its
        ' sixth page.
        AddHandler Plain.PrintPage, Sub(s, e) e.Cancel = PlainPages > 5
        Call New clsPrint().PrintText(Plain, "word")
        Assert.Equal(1, PlainPages)
    End Sub

    <Fact>
    Public Sub FileIsChosenInTheFileDialog()
        Dim sFolder As String = NewFolder()
        Dim sFile As String = IO.Path.Combine(sFolder, "pick.txt")
        IO.File.WriteAllText(sFile, "x")
        ' The full path is typed into the dialog as the answer, and GetFile must return it
        ' unchanged.
        Dim Answer = AnswerDialog("^Choose one$", sFile)
        Assert.Equal(sFile, New clsFileSel(cLog).GetFile(sFolder, "pick.txt", "Choose one", "*.txt"))
        Answer.Wait()
        Answer = AnswerDialog("^Choose several$", sFile)
        ' The result of GetFiles is enumerated as strings; choosing one file must give just that
        ' path.
        Assert.Equal({sFile}, New clsFileSel(cLog).GetFiles(sFolder, "Choose several", "*.txt").Cast(Of String).ToArray)
        Answer.Wait()
        ' An existing file is refused when saving must not overwrite; the dialog shows again.
        Answer = AnswerDialogs("^Save as$", "key ctrl+a BackSpace ; type """ & sFile & """ ; key Return", "^Lorbeto$", "key Return", "^Save as$", "key Escape")
        ' After the refusal and Escape, an empty string stands for no file chosen.
        Assert.Equal("", New clsFileSel(cLog).GetOutputFilename("Save as", sFolder, "new.txt", "*.txt", True))
        Answer.Wait()
    End Sub

    <Fact>
    Public Sub ErrorReportIsPostedToTheServer()
        Dim sFolder As String = NewFolder()
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint. The
        ' default proxy is pointed at that port so the report's web request reaches this listener,
        ' and the old proxy is restored in Finally.
        Dim Server As Net.Sockets.TcpListener = UpdateServer.Start(sFolder, 0)
        Dim OldProxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", CType(Server.LocalEndpoint, Net.IPEndPoint).Port)
        Dim sReportFile As String = IO.Path.Combine(sFolder, "BugReport2.php")
        ' The log goes into the test folder and gets an action containing & and =. That action
        ' must appear URL-encoded in the report instead of splitting its fields.
        cLog.OverrideLogFilename(IO.Path.Combine(sFolder, "log.txt"))
        cLog.AddAction("a&b=c", "", "")
        cLog.WriteActionsToLog()
        Try
            ' The report window's buttons are clicked on its own thread; the message boxes they open
            ' (no email address, then "submitted") are answered with xdotool.
            Dim Answer = AnswerDialogs("^Lorbeto$", "key Return", "^Lorbeto$", "key Return")
            ' ShowErrObj shows the report window modally and blocks this thread, so another task
            ' waits for the window and posts the clicks. BeginInvoke runs them on the window's own
            ' thread, Submit before Exit.
            Dim Driver = Threading.Tasks.Task.Run(
                Sub()
                    WaitForWindow("^Error Report$")
                    Dim f As frmShowError = Application.OpenForms.OfType(Of frmShowError).Single
                    f.BeginInvoke(Sub()
                                      Part(Of Button)(f, "cmdSubmit").PerformClick()
                                      Part(Of Button)(f, "cmdExit").PerformClick()
                                  End Sub)
                End Sub)
            ' Err is Visual Basic's shared error object; its Number and Description become the
            ' error that ShowErrObj reports.
            Err.Number = 5
            Err.Description = "Boom"
            Call New clsShowError(cLog).ShowErrObj(Err, "while saving", Reflection.MethodBase.GetCurrentMethod)
            Driver.Wait()
            Answer.Wait()
            Dim sReport As String = IO.File.ReadAllText(sReportFile)
            Assert.Contains("Token=Lorbeto", sReport)
            Assert.Contains("&OS=Not+Windows&", sReport)
            ' The Err field joins the number, description, context, method and class.
            ' GetCurrentMethod supplies this test's name and class.
            Assert.Contains("&Err=" & Web.HttpUtility.UrlEncode("Error 5 - Boom: while saving in ErrorReportIsPostedToTheServer of LorbetoDialogTests") & "&Log=", sReport)
            Assert.Contains(Web.HttpUtility.UrlEncode("a&b=c"), sReport)

            ' The dialog made with a translation submits too.
            IO.File.Delete(sReportFile)
            ' Because an email address is filled in, only one message box is expected here.
            Dim Translated As New frmShowError(cLog, New clsLang(cLog, NewFolder()))
            Part(Of TextBox)(Translated, "txtEmail").Text = "jo@vendor.example"
            Answer = AnswerDialog("^Lorbeto$", Nothing)
            ' cmdSubmit_Click is private and is invoked with a null sender and empty event
            ' arguments.
            CallPrivate(Translated, "cmdSubmit_Click", Nothing, EventArgs.Empty)
            Answer.Wait()
            Assert.Contains("Token=Lorbeto", IO.File.ReadAllText(sReportFile))
        Finally
            ' The proxy is restored before the listener stops, so later requests in this run do
            ' not go to the closed port.
            Net.WebRequest.DefaultWebProxy = OldProxy
            Server.Stop()
        End Try

        Dim cErrors As New clsErrorHandler
        cErrors.AddError("first")
        ' Errors is indexed from 1.
        Assert.Equal("first", cErrors.Errors(1))
    End Sub

    <Fact>
    Public Sub FindRaisesTheTermButNotAnEmptyOne()
        Dim f As New frmFind(cLog)
        Dim Found As New List(Of String)
        ' Each raised term is recorded together with its case flag, as in "milk/True".
        AddHandler f.DoFind, Sub(s, Sensitive) Found.Add(s & "/" & CStr(Sensitive))
        f.Show()
        ' With the term still empty, this click must raise no DoFind.
        Part(Of Button)(f, "cmdFind").PerformClick()
        Part(Of ComboBox)(f, "cmbFind").Text = "milk"
        Part(Of CheckBox)(f, "chkCaseSensitive").Checked = True
        Part(Of Button)(f, "cmdFind").PerformClick()
        Assert.Equal({"milk/True"}, Found.ToArray)
        ' The drop-down keeps the ten newest terms, newest first.
        For i As Integer = 1 To 11
            Part(Of ComboBox)(f, "cmbFind").Text = "term" & CStr(i)
            Part(Of Button)(f, "cmdFind").PerformClick()
        Next
        Assert.Equal("term11", Part(Of ComboBox)(f, "cmbFind").Items(0))
        Assert.Equal(10, Part(Of ComboBox)(f, "cmbFind").Items.Count)
        ' With both flags True, the replace box is expected to be hidden.
        f.ResetControls(True, True)
        Assert.False(Part(Of ComboBox)(f, "cmbReplace").Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub PasswordIsTypedAndAMismatchedConfirmationKeepsTheDialogOpen()
        ' Remember and Cancelled are handed to GetPassword as variables, and Cancelled is read
        ' back after the call.
        Dim Remember, Cancelled As Boolean
        Dim Answer = AnswerDialog("^Password Required$", "s3cret")
        Assert.Equal("s3cret", New clsPassword(cLog).GetPassword("", "Enter it", False, Remember, Cancelled))
        Answer.Wait()
        Assert.False(Cancelled)

        Dim f As New frmPassword(False, "New password", True)
        f.Show()
        Part(Of TextBox)(f, "txtPW").Text = "one"
        Part(Of TextBox)(f, "txtConfirmPwd").Text = "two"
        Answer = AnswerDialog("^Lorbeto$", Nothing)
        ' Different entries in the two fields must raise a message and leave the form visible.
        ' Once the entries match, the click hides the form and Password gives the typed text.
        Part(Of Button)(f, "cmdOK").PerformClick()
        Answer.Wait()
        Assert.True(f.Visible)
        Part(Of TextBox)(f, "txtConfirmPwd").Text = "one"
        Part(Of Button)(f, "cmdOK").PerformClick()
        Assert.False(f.Visible)
        Assert.Equal("one", f.Password)
    End Sub

    <Fact>
    Public Sub CustomMessageBoxGivesTheCallersAnswers()
        ' The first two arguments are the results the dialog can return. Answering the window
        ' titled "Unsaved" is expected to give the second one, No.
        Dim f As New frmMsgBoxCustom(DialogResult.Yes, DialogResult.No, "Keep", "Discard", "Changes not saved", "Keep them?", "Unsaved")
        Dim Answer = AnswerDialog("^Unsaved$", Nothing)
        Assert.Equal(DialogResult.No, f.ShowDialog())
        Answer.Wait()
    End Sub

    <Fact>
    Public Sub BackupIsChosenOnlyOnceSelectedAndConfirmed()
        Dim sFolder As String = NewFolder()
        ' Only Mon.zip is expected in the list; notes.txt is left out.
        IO.File.WriteAllText(IO.Path.Combine(sFolder, "Mon.zip"), "zip")
        IO.File.WriteAllText(IO.Path.Combine(sFolder, "notes.txt"), "txt")
        Dim f As New frmRestoreBackup(sFolder, cLog)
        f.Show()
        Dim List As ListBox = Part(Of ListBox)(f, "ListBox1")
        Assert.Equal(1, List.Items.Count)
        Dim Answer = AnswerDialog("^Lorbeto$", Nothing)
        ' With nothing selected, the click raises a message and leaves FileToRestore empty.
        Part(Of Button)(f, "Button1").PerformClick()
        Answer.Wait()
        Assert.Equal("", f.FileToRestore)
        List.SelectedIndex = 0
        ' Once an item is selected, the click raises one more message, answered here, and then
        ' sets the full path and DialogResult OK.
        Answer = AnswerDialog("^Lorbeto$", Nothing)
        Part(Of Button)(f, "Button1").PerformClick()
        Answer.Wait()
        Assert.Equal(IO.Path.Combine(sFolder, "Mon.zip"), f.FileToRestore)
        Assert.Equal(DialogResult.OK, f.DialogResult)
    End Sub

    <Fact>
    Public Sub SplashShowsTheDefaultPictureAndStatus()
        Dim f As New frmSplash("Prog", "Does things", "Maker")
        f.Show()
        ' With no picture supplied, the splash is still expected to show a background image.
        Assert.NotNull(f.Picture1.BackgroundImage)
        ' The labels draw over a picture with an alpha channel.
        Assert.Equal(Imaging.PixelFormat.Format32bppArgb, f.Picture1.BackgroundImage.PixelFormat)
        Assert.Equal("Prog", Part(Of Label)(f, "lblApp").Text)
        Assert.EndsWith("Maker", f.lblCopyright.Text)
        f.UpdateSplash("Loading")
        Assert.Equal("Loading", f.lblStatus.Text)
        ' DoHide must leave the form not visible.
        f.DoHide()
        Assert.False(f.Visible)
    End Sub

End Class
