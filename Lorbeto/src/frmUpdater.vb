Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Reflection
Imports SJXmlP
Imports System

Namespace Lorbeto
''' <summary>
''' 3 steps - check for newer version, download, install
''' </summary>
Public Class frmUpdater
    ''' <summary>
    ''' Raised with progress and result text; ShowStatus raises it only when asked to, and
    ''' CheckForUpdate also raises it directly with short summaries.
    ''' </summary>
    Public Event Status(ByVal Message As String)
    Public Event Finished()
    ''' <summary>
    ''' Raised after a successful download when the user chose to install; the calling program gets
    ''' the folder and file name and is expected to do the installing.
    ''' </summary>
    Public Event InstallFile(ByVal UpdatePath As String, ByVal UpdateFilename As String)
    ''' <summary>
    ''' Raised from ExitForm whenever the user leaves the form, because a user close only hides it.
    ''' </summary>
    Public Event fClosed()
    ''' <summary>
    ''' Raised after every settings change here, so the calling program can persist cSettings.
    ''' </summary>
    Public Event SaveSettings()
    ''' <summary>
    ''' Raised only when CheckForUpdate finds a newer version while the form is suppressed; with the
    ''' form visible, the label shows the result instead.
    ''' </summary>
    Public Event NewVersionAvailable(ByVal VersionString As String)

    ''' <summary>
    ''' Set by CheckForUpdate and ShowandCheck and reused by the Check Again and download handlers,
    ''' so those buttons need an earlier check to have run.
    ''' </summary>
    Dim AppVersion As String
    Dim AppName As String
    Private mUpdateFileURL As String
    Private mDetailsURL As String
    ''' <summary>
    ''' Filled from the second line of the update file; while empty, the download handlers run a
    ''' silent check first to obtain it.
    ''' </summary>
    Private mDownloadURL As String
    Private mUpdateFilename As String
    ''' <summary>
    ''' The download target folder; ShowandCheck falls back to the temporary folder when it is still
    ''' empty.
    ''' </summary>
    Private mSaveToFolder As String
    ''' <summary>
    ''' Read in the Load handler to decide whether the donation text appears in the status strip.
    ''' </summary>
    Private mShowDonationReminder As Boolean

    Dim cSubs As clsSubs
    Dim cSettings As clsSettings
    Dim cFile As clsFile
    Dim cLog As clsLog
    ''' <summary>
    ''' Declared WithEvents so its ErrorMsg event lands in cInternet_ErrorMsg.
    ''' </summary>
    Private WithEvents cInternet As clsInternet
    Dim cWWW As clsWww

    Dim App As App

    Public Sub New(ByRef SettingsClass As clsSettings, ByRef LogClass As clsLog, _
                   Optional ByVal ShowDonationReminder As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        cSettings = SettingsClass

        cLog = LogClass
        cFile = New clsFile(cLog)
        cInternet = New clsInternet(cLog)
        cSubs = New clsSubs(cLog)
        cWWW = New clsWww(cLog)
        App = New App

        ' FillCombo must run before SelectedIndex is set, because an index can only select an item
        ' that already exists.
        FillCombo()
        mShowDonationReminder = ShowDonationReminder
        ' The stored frequency index lines up with the combo order in FillCombo: 0 Never through 4
        ' Monthly.
        cmbFrequency.SelectedIndex = CInt(cSettings.sGet("UpdateCheckV2Frequency", 0))
    End Sub

    ''' <summary>
    ''' Event - check for an update again
    ''' </summary>
    Private Sub cmdCheckAgain_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheckAgain.Click

        ' Repeats the check with the values saved by the last call, with the form kept visible.
        CheckForUpdate(False, mUpdateFileURL, mDetailsURL, mUpdateFilename, mSaveToFolder, AppVersion, AppName)

    End Sub

    ''' <summary>
    ''' Event - download the update file without installing it
    ''' </summary>
    Private Sub cmdDownload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownload.Click

        ' With On Error GoTo and Resume Next, each failing statement is logged and then skipped,
        ' so the rest of the handler still runs.
        On Error GoTo Err_Handler
        txtDetails.Text = ""
        lblUpdate.Text = ""

        ' A silent check fills mDownloadURL from the update file when no check has run yet.
        If Me.mDownloadURL = "" Then CheckForUpdate(True, mUpdateFileURL, mDetailsURL, mUpdateFilename, mSaveToFolder, AppVersion, AppName)

        If DownloadFile(Me.mSaveToFolder, Me.mUpdateFilename, Me.mDownloadURL) Then
            ' Removing this setting lets the donation reminder show again after an update.
            cSettings.DeleteSettingByName("ShownDonationString")
            MsgBox("File saved to " & IO.Path.Combine(Me.mSaveToFolder, Me.mUpdateFilename))
            ' Passes the folder, not the file, to cFile.RunFile.
            cFile.RunFile(Me.mSaveToFolder)
        End If
        Exit Sub

Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdDownloadInstall_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownloadInstall.Click

        On Error GoTo Err_Handler
        txtDetails.Text = ""
        lblUpdate.Text = ""

        ' Same silent pre-check as the plain download: without it there is no URL to download
        ' from.
        If Me.mDownloadURL = "" Then CheckForUpdate(True, mUpdateFileURL, mDetailsURL, mUpdateFilename, mSaveToFolder, AppVersion, AppName)

        If DownloadFile(Me.mSaveToFolder, Me.mUpdateFilename, Me.mDownloadURL) Then
            cSettings.DeleteSettingByName("ShownDonationString")
            ' RaiseInstallEvent hides the form and hands the file to the caller; ExitForm then
            ' saves the frequency and raises fClosed.
            RaiseInstallEvent()
            ExitForm()
        End If
        Exit Sub

Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub


    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        ExitForm()
    End Sub


    Private Sub cmdProxy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProxy.Click

        Dim SetupProxy As frmProxy
        SetupProxy = New frmProxy(cSettings, cLog)
        SetupProxy.ShowDialog()

    End Sub

    Private Sub cmdShowDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowDetail.Click

        On Error GoTo Err_Handler

        ' Stops early with a message when the network is unavailable, so no request is made.
        If My.Computer.Network.IsAvailable = False Then
            MsgBox("You have to be connected to the internet to use this feature")
            Exit Sub
        End If

        cSubs.BusyMouse()
        txtDetails.Visible = True
        txtDetails.Text = "Retrieving info..."
        Dim sInfo As String
        sInfo = cInternet.DownloadToString(cSettings, Me.mDetailsURL)
        ' A reply is taken as an error page only when it contains both "404" and "html", compared
        ' without case.
        If InStr(1, sInfo, "404", CompareMethod.Text) > 0 And InStr(1, sInfo, "html", CompareMethod.Text) > 0 Then
            txtDetails.Text = "Unable to read data from server. Please check your internet & firewall settings and try again. (This program needs to access the internet on Port 80 to check for updates.)"
        Else
            ' Line endings are normalised in three passes so any mix ends up as CRLF for the
            ' textbox, e.g. "a" LF "b" CRLF "c" becomes "a" CRLF "b" CRLF "c".
            sInfo = Replace(sInfo, vbCrLf, vbCr)
            sInfo = Replace(sInfo, vbLf, vbCr)
            txtDetails.Text = Replace(sInfo, vbCr, vbCrLf)
        End If
        cSubs.NormalMouse()

        Exit Sub

Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub


    Public Sub StopAll()
        On Error GoTo Err_Handler
        ' Cancels any transfer in progress and hides the form; unlike ExitForm, it neither saves
        ' the frequency nor raises fClosed.
        cInternet.Cancel()
        Me.Hide()
        Exit Sub
Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub


    ''' <summary>
    ''' Check for update, optionally without showing the form
    ''' </summary>
    Public Function CheckForUpdate(ByVal SuppressForm As Boolean, ByVal UpdateURL As String, _
                                   ByVal DetailsURL As String, _
                                    ByVal UpdateFilename As String, _
                                    ByVal SaveToFolder As String, ByVal CurrentVersion As String, ByVal CurrentAppName As String) As Boolean
        ' Errors are logged and skipped line by line, so Finished is still raised at the end after
        ' a failure.
        On Error GoTo Err_Handler
        txtDetails.Text = ""
        lblUpdate.Text = ""

        ' Returns True only when a newer version is found; failed checks and up-to-date results
        ' both return False.
        CheckForUpdate = False

        Me.AppVersion = CurrentVersion
        Me.AppName = CurrentAppName

        cLog.AddAction("Checking for update at " & UpdateURL, "", "")
        cLog.AddAction("Checking for details at " & DetailsURL, "", "")
        cLog.AddAction("Download package would be " & UpdateFilename, "", "")
        cLog.AddAction("Download path would be " & SaveToFolder, "", "")

        Dim sNewVersion As String, sLatestVersion As String
        Dim bUpdateNeeded As Boolean
        Dim Minor, MinorRevision, MajorRevision, Major As Integer
        Dim NewMinor, NewMinorRevision, NewMajorRevision, NewMajor As Integer
        Dim NewRevLetter, RevLetter As String

        RevLetter = ""
        Me.Text = Me.AppName & " Updater"
        ' Both buttons stay disabled during the check and are enabled again near the end on every
        ' path.
        Me.cmdCheckAgain.Enabled = False
        Me.cmdShowDetail.Enabled = False


        ' Get current version (text for screen, numeric bit for compare)
        If CurrentVersion = "" Then CurrentVersion = cSubs.AppVersion
        Me.lblProgram.Text = Me.AppName & " version " & CurrentVersion
        ' If the current version has fewer than four dot-separated parts, the parser leaves these
        ' locals at 0, so any valid remote version will count as newer.
        ExtractVersionFromAppVer(CurrentVersion, Major, MajorRevision, Minor, MinorRevision, RevLetter)

        ' Form display is skipped for silent checks; DoEvents lets the form paint before the
        ' blocking download starts.
        If Not SuppressForm Then
            Me.Show()
            Me.BringToFront()
            Application.DoEvents()
        End If

        Dim sBare As String
        sBare = "" 'Bare URL - minus the filename, needed by text file if not being specified there

        'tidy up old sessions and prepare for new one
        cInternet.Cancel()

        mUpdateFileURL = UpdateURL
        mDetailsURL = DetailsURL
        mUpdateFilename = UpdateFilename
        mSaveToFolder = SaveToFolder

        '**********************************************************
        'Get available update version number from site, compare with current version.

        Dim temp As String
        ' Stays empty when an update is available, so the closing ShowStatus then clears the
        ' status strip.
        Dim sDetailsStatus As String
        NewRevLetter = ""
        sDetailsStatus = ""


        ShowStatus("Checking for update", True)
        ' The update file is expected to hold the version on its first line, the download URL on
        ' its second and optional details after that.
        temp = cInternet.DownloadToString(cSettings, Me.mUpdateFileURL)

        ' An empty reply or one containing an HTML tag is treated as a failed check, not as
        ' version data.
        If Trim(temp) = "" Or InStr(1, temp, "<HTML", CompareMethod.Text) <> 0 Then
            ' couldn't find update status
            cLog.AddAction("Could not retrieve information from the update server.", "", "")
            cLog.AddAction("Please visit www.lorbeto.example to see if an update is available.", "", "")
            Me.lblUpdate.ForeColor = System.Drawing.Color.DarkRed
            Me.lblUpdate.Text = "Could not retrieve update status"
            sDetailsStatus = "Update check failed. Visit www.lorbeto.example to update this program manually."
            RaiseEvent Status("Could not retrieve update details")
        Else
            ShowStatus("Data retrieved", True)

            ' Now parse the file to extract the version line, find out if it indicates an update, save the comments (if any)
            ExtractVersionFromWebFile(temp, NewMajor, NewMajorRevision, NewMinor, NewMinorRevision, _
                                      NewRevLetter, sBare)
            ' An empty URL means the file had no usable second line, so the check is reported as
            ' unreadable.
            If sBare = "" Then
                Me.lblUpdate.ForeColor = System.Drawing.Color.DarkRed
                Me.lblUpdate.Text = "Could not read update status from file"
                sDetailsStatus = "Update check failed, could not read download filename"
                RaiseEvent Status("Update details invalid")
            Else
                sNewVersion = CStr(NewMajor) & "." & CStr(NewMajorRevision) & "." & CStr(NewMinor) & "." & CStr(NewMinorRevision) & NewRevLetter

                'is it newer than the current version?
                bUpdateNeeded = False
                If NewMajor > Major Then bUpdateNeeded = True
                If NewMajor >= Major And NewMajorRevision > MajorRevision Then bUpdateNeeded = True
                If NewMajor >= Major And NewMajorRevision >= MajorRevision And NewMinor > Minor Then bUpdateNeeded = True
                If NewMajor >= Major And NewMajorRevision >= MajorRevision And NewMinor >= Minor _
                    And NewMinorRevision > MinorRevision Then bUpdateNeeded = True
                If NewMajor >= Major And NewMajorRevision >= MajorRevision And NewMinor >= Minor _
                    And NewMinorRevision >= MinorRevision And NewRevLetter > RevLetter Then bUpdateNeeded = True

                ' Get the download URL for the prepfile
                Me.mDownloadURL = sBare

                sLatestVersion = sNewVersion
                Me.lblLatest.Text = UCase(sLatestVersion)
                If bUpdateNeeded Then
                    Me.cmdCheckAgain.Enabled = True
                    Me.cmdShowDetail.Enabled = True
                    ' The check date is recorded here only when an update is found; the up-to-date
                    ' branch records it through SaveLastCheckDate.
                    cSettings.sSet("UpdateCheckV2Last", Now.Date)

                    Me.lblUpdate.ForeColor = System.Drawing.Color.DarkGreen
                    Me.lblUpdate.Text = "Version " & UCase(sLatestVersion) & " is available!"
                    RaiseEvent SaveSettings()
                    CheckForUpdate = True ' update is available
                    ' Silent callers learn of the new version only through this event, since the
                    ' form is not on screen.
                    If SuppressForm Then RaiseEvent NewVersionAvailable(Me.AppName & " " & sLatestVersion) ' alert the calling program
                Else
                    SaveLastCheckDate()
                    cLog.AddAction("Already up to date (Available version is " & UCase(sLatestVersion) & ")", "", "")
                    Me.lblUpdate.ForeColor = System.Drawing.Color.DarkRed
                    Me.lblUpdate.Text = "You're up to date!"
                    sDetailsStatus = "Latest available version is " & UCase(sLatestVersion)
                    RaiseEvent Status("Using newest version")
                End If
            End If
        End If

        ' AlsoRaise is False because Status was already raised with a shorter message on each
        ' branch above.
        ShowStatus(sDetailsStatus, False)

        cLog.AddAction(sDetailsStatus, "", "")

        Me.cmdCheckAgain.Enabled = True
        Me.cmdShowDetail.Enabled = True
        ' Raised on every path through the check, success or failure, so callers can wait on it.
        RaiseEvent Finished()

        Exit Function

Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Function

    ''' <summary>
    ''' This is the normal way to check things, but the probelm is it tries to update the form which becomes unresponsive because
    ''' the updater then checks for updates automatically....
    ''' </summary>
    Public Sub ShowandCheck(ByVal UpdateURL As String, ByVal DetailsURL As String, _
                                    ByVal DownloadedFilename As String, _
                                    ByVal CurrentVersion As String, ByVal CurrentAppname As String)


        On Error GoTo Err_Handler

        Me.AppVersion = CurrentVersion
        Me.AppName = CurrentAppname

        mUpdateFileURL = UpdateURL
        mDetailsURL = DetailsURL
        mUpdateFilename = DownloadedFilename
        ' No folder is passed here, so a download goes to the temporary folder.
        If mSaveToFolder = "" Then mSaveToFolder = IO.Path.GetTempPath

        ' When an update is found, the form stays open modelessly as CheckForUpdate showed it;
        ' only the up-to-date or failed case is re-shown as a modal dialog.
        If CheckForUpdate(False, mUpdateFileURL, mDetailsURL, mUpdateFilename, mSaveToFolder, Me.AppVersion, Me.AppName) Then Exit Sub
        Me.BringToFront()
        ' CheckForUpdate showed the form modeless; it is hidden so it can be shown as a dialog.
        Me.Hide()
        Me.ShowDialog()

        Exit Sub
Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub


    ''' <summary>
    ''' Reads "major.majorrev.minor.minorrev[.letter]". At least four parts are needed, or it
    ''' returns False and leaves every ByRef output untouched; e.g. "2.0.5.1.c" gives 2, 0, 5, 1 and
    ''' "c". Val turns non-numeric text into 0.
    ''' </summary>
    Private Function ExtractVersionFromAppVer(ByVal DataString As String, ByRef NewMajor As Integer, ByRef NewMajorRevision As Integer, ByRef NewMinor As Integer, ByRef NewMinorRevision As Integer, ByRef RevLetter As String) As Boolean

        On Error GoTo Err_Handler
        ExtractVersionFromAppVer = False
        Dim vArray() As String
        vArray = Split(DataString, ".")

        If UBound(vArray) > 2 Then
            ExtractVersionFromAppVer = True
            NewMajor = CInt(Val(vArray(0)))
            NewMajorRevision = CInt(Val(vArray(1)))
            NewMinor = CInt(Val(vArray(2)))
            NewMinorRevision = CInt(Val(vArray(3)))
            ' A fifth part becomes the letter; any parts after it are ignored.
            If UBound(vArray) > 3 Then RevLetter = CStr(vArray(4))
        End If

        Exit Function
Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function

    ''' <summary>
    ''' Returns True only after the file is saved and passes the HTML check; every other outcome
    ''' leaves the default False.
    ''' </summary>
    Private Function DownloadFile(ByVal DestPath As String, ByVal DestFile As String, ByVal DownloadURL As String) As Boolean

        txtDetails.Text = ""
        lblUpdate.Text = ""
        cSubs.BusyMouse()
        cLog.AddAction("Trying to download " & DownloadURL, "", "")

        Try
            Dim DownloadOK As Boolean
            Dim FullPath As String
            FullPath = IO.Path.Combine(DestPath, DestFile)

            Dim WholeFile As String
            WholeFile = ""
            Try
                ' A thrown exception is treated the same as a reported failure, so the partial
                ' file is erased below.
                DownloadOK = cInternet.DownloadFile(cSettings, DownloadURL, FullPath, True)
            Catch ex As Exception
                DownloadOK = False
            End Try

            If Not DownloadOK Then
                Me.ShowStatus("Error - Download failed.", True)
                cFile.EraseFile(FullPath)
            Else
                ' Simple test - a real zip file will be large than a web 404 page, if the filepath is wrong
                If FileLen(FullPath) < 25000 Then cFile.LoadTextFile(FullPath, WholeFile, False)
                ' A small file containing "<HTML>" in any case is taken as a server error page and
                ' deleted.
                If InStr(1, WholeFile, "<HTML>", CompareMethod.Text) <> 0 Then
                    ' We have a 404 page
                    cFile.EraseFile(FullPath)
                    Me.ShowStatus("Error - File not found on server.", True)
                Else
                    cLog.AddAction("Download successful", "", "")
                    DownloadFile = True
                End If
            End If

            cSubs.NormalMouse()

        Catch ex As Exception
            ' Any other exception is reported as a minor error and the function returns False.
            cLog.ShowMinorError(ex, Reflection.MethodBase.GetCurrentMethod, False)
        End Try
    End Function


    ''' <summary>
    ''' Splits the reply into at most three parts on LF: the version line, the URL line, and
    ''' everything else as details text. The result comes from ExtractVersionFromAppVer on the first
    ''' line.
    ''' </summary>
    Public Function ExtractVersionFromWebFile(ByVal DataString As String, ByRef NewMajor As Integer, ByRef NewMajorRevision As Integer, ByRef NewMinor As Integer, ByRef NewMinorRevision As Integer, ByRef RevLetter As String, ByRef ProgURL As String) As Boolean

        ' Parse the datastring to extract what we want. Eventually it will return the new version number
        ' and the download path for the prepfiles

        On Error GoTo Err_Handler

        Dim vArray() As String
        ' The limit of 3 keeps all detail lines together in the third element, however many line
        ' breaks it holds.
        vArray = Split(DataString, vbLf, 3)

        If UBound(vArray) < 0 Then
            ExtractVersionFromWebFile = False
            NewMajor = 0
            NewMajorRevision = 0
            NewMinor = 0
            NewMinorRevision = 0
            RevLetter = ""
            ProgURL = ""
            Exit Function
        End If

        ' Extract version number

        'Get rid of return characters which might get through from tacked on text file
        vArray(0) = Replace(vArray(0), vbCr, "")
        ' The CR left over from a CRLF ending is removed before parsing, or the last version part
        ' would carry it.
        ExtractVersionFromWebFile = ExtractVersionFromAppVer(vArray(0), NewMajor, NewMajorRevision, NewMinor, NewMinorRevision, _
                                  RevLetter)

        ' Get program URL
        ProgURL = Replace(vArray(1), vbCr, "")
        ProgURL = Replace(ProgURL, "@@@", CStr(NewMajor) & CStr(NewMajorRevision) & CStr(NewMinor) & CStr(NewMinorRevision) & RevLetter)


        ' The details text is optional; when present it is shown straight away in the details box,
        ' using the same CRLF normalisation as the details button.
        If UBound(vArray) > 1 Then
            Dim sTemp As String
            sTemp = vArray(2)
            ' put CRLFs into textbox properly

            sTemp = Replace(sTemp, vbCrLf, vbCr)
            sTemp = Replace(sTemp, vbLf, vbCr)
            txtDetails.Text = Replace(sTemp, vbCr, vbCrLf)
            txtDetails.Visible = True
        End If

        Exit Function
Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Function

    Private Sub ShowStatus(ByVal Message As String, ByVal AlsoRaise As Boolean)
        On Error GoTo Err_Handler
        ' The status strip is always updated; the event is raised only when the caller asks for
        ' it.
        tssStatus.Text = Message
        If AlsoRaise Then RaiseEvent Status(Message)
        Exit Sub
Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub ExitForm()

        Try
            ' The frequency chosen in the combo is saved only when the form is left through here.
            cSettings.sSet("UpdateCheckV2Frequency", cmbFrequency.SelectedIndex)
            RaiseEvent SaveSettings()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        txtDetails.Text = ""
        lblUpdate.Text = ""
        ' The form is hidden, not closed, so the same instance can be shown again by the calling
        ' program.
        Me.Hide()
        RaiseEvent fClosed()
    End Sub

    Public Function NoAutoCheck() As Boolean
        On Error GoTo Err_Handler

        ' The first-run question is asked once: the flag is set before the question, so a later
        ' call never asks again.
        If cSettings.sGet("UpdateCheckV2AskedAboutAutoUpdates", False) = False Then
            cSettings.sSet("UpdateCheckV2AskedAboutAutoUpdates", True)
            If MsgBox("Do you want to enable an automatic weekly check for new versions of this software? (Recommended)", vbYesNo) = vbYes Then
                ' 3 is the Weekly index, matching the wording of the question.
                cSettings.sSet("UpdateCheckV2Frequency", 3)
            Else
                cSettings.sSet("UpdateCheckV2Frequency", 0)
            End If
            RaiseEvent SaveSettings()
        End If

        ' Returns True when automatic checks are off (index 0), after logging it.
        If cSettings.sGet("UpdateCheckV2Frequency", 0) = 0 Then
            cLog.AddAction("Automatic update check is disabled", "", "")
            NoAutoCheck = True
        Else
            NoAutoCheck = False
        End If

        ' Keeps the combo in step with the stored value, which may have just changed.
        cmbFrequency.SelectedIndex = CInt(cSettings.sGet("UpdateCheckV2Frequency", 0))
        Exit Function
Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function

    Public Function DoCheckNow() As Boolean

        On Error GoTo Err_Handler

        ' return true if a check is required

        Dim UpdateFrequency As Integer
        ' Returns True when the stored frequency says a check is due, comparing only dates, not
        ' times.
        UpdateFrequency = CInt(cSettings.sGet("UpdateCheckV2Frequency", 0))
        Dim LastCheck As Date
        ' When no check has been stored, the default is a date far in the past, so any periodic
        ' frequency counts as due.
        LastCheck = cSettings.sGet("UpdateCheckV2Last", #1/1/2000#)
        LastCheck = LastCheck.Date
        cLog.AddAction("Update Frequency value: " & CStr(UpdateFrequency) & " (UpdateCheckV2Frequency)", "", "")
        cLog.AddAction("Last checked for update: " & Format(LastCheck, "yyyy-MM-dd") & " (UpdateCheckV2Last)", "", "")

        DoCheckNow = False

        ' The quotes indicate the order of the options on the form 
        Select Case UpdateFrequency
            Case 0 ' "Never"
                cLog.AddAction("Update frequency = Never", "", "")
                DoCheckNow = False
            Case 1 ' "On Startup"
                cLog.AddAction("Update frequency = On Startup", "", "")
                DoCheckNow = True
            Case 2 ' "Daily"
                cLog.AddAction("Update frequency = Daily", "", "")
                Dim DiffDate As Date
                DiffDate = Now.Date
                DiffDate = DiffDate.Subtract(New TimeSpan(1, 0, 0, 0)) ' a day ago
                ' Due when the last check is on or before yesterday; a check earlier today is not
                ' due.
                If LastCheck.Date <= DiffDate.Date Then
                    DoCheckNow = True
                Else
                    cLog.AddAction("Not checking for update: " & CStr(LastCheck.Date) & " is not <= " & CStr(DiffDate), "", "")
                End If
            Case 3 ' "Weekly"
                cLog.AddAction("Update frequency = Weekly", "", "")
                Dim DiffDate As Date
                DiffDate = Now.Date
                DiffDate = DiffDate.Subtract(New TimeSpan(7, 0, 0, 0)) ' a week ago
                ' Due once seven days have passed. For example, with today as day 10 the cut-off
                ' is day 3: a last check on day 3 is due, one on day 4 is not.
                If LastCheck.Date <= DiffDate.Date Then
                    DoCheckNow = True
                Else
                    cLog.AddAction("Not checking for update: " & CStr(LastCheck) & " is not <= " & CStr(DiffDate), "", "")
                End If
            Case 4 ' "Monthly"
                cLog.AddAction("Update frequency = Monthly", "", "")
                Dim DiffDate As Date
                DiffDate = Now.Date
                DiffDate = DiffDate.Subtract(New TimeSpan(30, 0, 0, 0)) ' a month ago
                ' A month is counted as 30 days here, not as a calendar month.
                If LastCheck.Date <= DiffDate.Date Then
                    DoCheckNow = True
                Else
                    cLog.AddAction("Not checking for update: " & CStr(LastCheck) & " is not <= " & CStr(DiffDate), "", "")
                End If
            ' Any stored index outside 0 to 4 turns checking off.
            Case Else
                cLog.AddAction("Update frequency = Unknown (No update check)", "", "")
                DoCheckNow = False
        End Select

        If DoCheckNow Then cLog.AddAction("Check for update enabled now", "", "")
        ' The combo is refreshed from settings so the form shows the value that was just used.
        cmbFrequency.SelectedIndex = CInt(cSettings.sGet("UpdateCheckV2Frequency", 0))
        Exit Function
Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function

    ''' <summary>
    ''' Used by calling app
    ''' </summary>
    Public Sub SaveLastCheckDate()
        ' Store a date at today and raise the save event for the calling program
        Try
            ' Only the date part is stored, matching the date-only comparisons in DoCheckNow.
            cSettings.sSet("UpdateCheckV2Last", Now.Date)
            RaiseEvent SaveSettings()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub lblProgress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub cInternet_ErrorMsg(ByVal ErrMsg As String) Handles cInternet.ErrorMsg
        ' Errors reported by clsInternet go into the details box, which is made visible for them.
        txtDetails.Text = ErrMsg
        txtDetails.Visible = True
    End Sub

    Private Sub RaiseInstallEvent()
        On Error GoTo Err_Handler
        ' Hiding and pumping messages first lets the form disappear before the caller's
        ' InstallFile handler runs.
        Me.Hide()
        Application.DoEvents()
        RaiseEvent InstallFile(Me.mSaveToFolder, Me.mUpdateFilename)
        cLog.AddAction("Updater has finished - now it's up to the calling program.", "", "")
        ' The message tells the user where the file is in case the caller's install step does not
        ' run.
        MsgBox("When you exit " & Me.AppName & " the new version will install automatically." & vbCrLf _
                & "If it doesn't, please run this file manually:" & vbCrLf & _
            IO.Path.Combine(Me.mSaveToFolder, Me.mUpdateFilename))
        Exit Sub

Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub


    Private Sub frmUpdater_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A user close is cancelled and turned into a hide through ExitForm, which keeps the
        ' instance alive and raises fClosed; other close reasons such as shutdown go through.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            ExitForm()
        End If
    End Sub

    Private Sub frmUpdater_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Try
            ' Don't let the user attempt to download if using a non-Windows OS
            Dim osInfo As clsOSInfo = New clsOSInfo
            ' Both download buttons are disabled on non-Windows systems, with tooltips pointing to
            ' a manual update.
            If osInfo.fOSName = osInfo.NotWindowsOSString Then
                Me.cmdDownload.Enabled = False
                Me.cmdDownloadInstall.Enabled = False
                ToolTip1.SetToolTip(Me.cmdDownload, "Download not available on non-Windows operating systems. Please update manually via lorbeto.example")
                ToolTip1.SetToolTip(Me.cmdDownloadInstall, "Download not available on non-Windows operating systems. Please update manually via lorbeto.example")
            End If
        Catch ex As Exception
            ' just in case something goes wrong with the OS name
        End Try

        Me.tssFreeware.Text = ""
        ' The donation text appears only if the executable name lacks a certain string, the
        ' constructor flag was set, and the reminder has not yet been dismissed.
        If Not Lorbeto.App.ExeName.Contains("FCharts") Then
            If mShowDonationReminder _
                    AndAlso cSettings.sGet("ShownDonationString", False) = False Then
                Me.tssFreeware.Text = "This program is freeware but donations are welcome. Click for info."
            End If
        End If

    End Sub


    Private Sub FillCombo()
        On Error GoTo Err_Handler

        ' The order of these items defines the frequency indices used by DoCheckNow, NoAutoCheck
        ' and the settings.
        cmbFrequency.Items.Clear()
        cmbFrequency.Items.Add("Never")
        cmbFrequency.Items.Add("At startup")
        cmbFrequency.Items.Add("Daily")
        cmbFrequency.Items.Add("Weekly")
        cmbFrequency.Items.Add("Monthly")
        Exit Sub
Err_Handler:
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim w As clsWww
        w = New clsWww(cLog)
        ' The link's own text is used as the address to visit.
        w.WebSiteVisit(DirectCast(sender, LinkLabel).Text)
    End Sub

    Private Sub tssFreeware_Click(sender As Object, e As System.EventArgs) Handles tssFreeware.Click

        Me.tssFreeware.Text = ""
        ' Recording the click stops the reminder from reappearing until a later download removes
        ' this setting.
        cSettings.sSet("ShownDonationString", True)
        RaiseEvent SaveSettings()

        cWWW.VisitLorbetoComAu("WhyFree.html")
    End Sub

    Private Sub StatusStrip1_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click

    End Sub
End Class
End Namespace
