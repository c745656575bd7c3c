' Runs the main window, which picks a data folder, loads settings and the log, and creates the
' updater when the form loads. A one-shot timer then starts an automatic non-beta update check,
' and menu items or the tray balloon start interactive ones. Updater events set the status text
' and store an installer path in RunOnExit. Closing the form saves settings, writes the log,
' launches that installer if one was stored, and ends the process.
Option Strict On

Public Class frmMain
    Private Const ProgName As String = "LCDTester"

    Private WithEvents Updater As Lorbeto.frmUpdater
    ''' <summary>
    ''' Stays empty until the updater's InstallFile event fills it, and ExitProg launches it only
    ''' when non-empty.
    ''' </summary>
    Private RunOnExit As String

    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ExitProg()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An ini file beside the executable keeps all data there; otherwise data goes to the
        ' per-user local application folder.
        If cFile.FileExists(System.IO.Path.Combine(App.Path, "LCDTester.ini")) Then
            DATAPATH = App.Path
        Else
            DATAPATH = cSpecialFolders.LocalAppFolderNoVersion
        End If
        ' The folder must exist before the log, settings and updater downloads use it below.
        cFile.MkMissingDir(DATAPATH)

        cLog.OverrideLogFilename(System.IO.Path.Combine(DATAPATH, "log.txt"))

        SETTINGS_FILE = System.IO.Path.Combine(DATAPATH, "LCDTester.ini")
        cSettings.LoadSettings(SETTINGS_FILE)

        cLog.LogEvent("LCDTester startup", True)
        cLog.AddAction("Current settings file: " & SETTINGS_FILE, "", "")

        ' This must come before the timer is enabled, because the first tick reads Updater's
        ' properties.
        Updater = New Lorbeto.frmUpdater(cSettings, cLog)

        TimerUpdate.Enabled = True
    End Sub

    ''' <summary>
    ''' Reached from FormClosing, so closing the form by any route comes here; End stops the
    ''' process, so any steps that must happen on exit belong before it.
    ''' </summary>
    Private Sub ExitProg()
        cSettings.SaveSettings(SETTINGS_FILE)

        If RunOnExit <> "" Then
            cLog.AddAction("Running " & RunOnExit, "", "")
        End If
        ' The log is written before the installer starts, because End follows and would otherwise
        ' drop the pending "Running" entry.
        cLog.WriteActionsToLog()
        If RunOnExit <> "" Then
            cFile.RunFile(RunOnExit)
            cDelay.Delay(1)
        End If
        End
    End Sub

    Private Sub TimerUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerUpdate.Tick
        On Error GoTo PROC_ERR

        ' The timer turns itself off at once, so the automatic check happens at most once per
        ' start.
        TimerUpdate.Enabled = False

        If Updater.NoAutoCheck Then Exit Sub
        If Updater.DoCheckNow Then
            CheckForUpdate(True, False)
        End If

        Exit Sub
PROC_ERR:
        ' The error is logged, and Resume Next continues with the statement after the failing one.
        cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub CheckForUpdate(SuppressForm As Boolean, Beta As Boolean)
        Dim link As String
        Dim detailslink As String
        Dim updatefile As String

        link = cWWW.GenVersionLink(ProgName, Beta)
        detailslink = cWWW.GenDetailsLink(ProgName, Beta)

        ' Beta picks the installer name, and it also selects the version and details links above.
        If Beta Then
            updatefile = "LCDTesterBetaUpd.exe"
        Else
            updatefile = "LCDTesterUpd.exe"
        End If

        ' DATAPATH is passed as the folder for the downloaded installer.
        Updater.CheckForUpdate(SuppressForm, link, detailslink, updatefile, DATAPATH, My.Application.Info.Version.ToString, My.Application.Info.ProductName)
    End Sub

    Private Sub Updater_NewVersionAvailable(VersionString As String) Handles Updater.NewVersionAvailable
        tsbStatus.Text = VersionString & " is available. Click here for details."
        NotifyUpdate.ShowBalloonTip(10000, "Update available", VersionString & " is available. Click here for details.", ToolTipIcon.Info)
    End Sub

    Public Sub Updater_Finished() Handles Updater.Finished
        cLog.LogEvent("Updater has finished.", False)
    End Sub

    Public Sub Updater_Status(Message As String) Handles Updater.Status
        tsbStatus.Text = Message
    End Sub

    Public Sub Updater_InstallFile(SaveToFolder As String, UpdateFilename As String) Handles Updater.InstallFile
        ' For example, folder C:\Data with LCDTesterUpd.exe gives C:\Data\LCDTesterUpd.exe, and a
        ' later event overwrites an earlier one.
        RunOnExit = System.IO.Path.Combine(SaveToFolder, UpdateFilename)
    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        CheckForUpdate(False, False)
    End Sub

    Private Sub CheckForBetaVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForBetaVersionToolStripMenuItem.Click
        CheckForUpdate(False, True)
    End Sub

    Private Sub ViewLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogFileToolStripMenuItem.Click
        ' Pending log actions are written first, so the opened file includes them.
        cLog.WriteActionsToLog()
        cFile.RunFile(cLog.CurrentLogFilename)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim f As New Lorbeto.frmAbout(cLog)
        f.ShowDialog()
    End Sub

    Private Sub NotifyUpdate_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyUpdate.BalloonTipClicked
        NotifyUpdate.Visible = False

        CheckForUpdate(False, False)
    End Sub

    Private Sub cmdBegin_Click(sender As Object, e As EventArgs) Handles cmdBegin.Click
        ' Each click opens another independent, non-modal LCD window.
        Dim f As New frmLCD
        f.Show()
        f.BringToFront()
    End Sub
End Class
