Namespace Lorbeto
Public Class frmShowError

    Private Dirty As Boolean 'Has the user's message been updated?
    Private HelpPage As String = "" 'Which help page to display?
    Dim cDelay As New cDelay
    Dim cLog As clsLog
    Dim cFile As clsFile
    Dim cHtml As clsHtml
    Dim cSubs As clsSubs
    Dim cHttp As clsHttp

    Public Sub New(ByRef LoggingClass As clsLog)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cLog = LoggingClass
        cFile = New clsFile(cLog)
        cHtml = New clsHtml(cLog)
        cSubs = New clsSubs(cLog)
        cHttp = New clsHttp(cLog)
    End Sub

    Public Sub New(ByRef LoggingClass As clsLog, ByRef LangClass As clsLang)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cLog = LoggingClass
        cFile = New clsFile(cLog)
        cHtml = New clsHtml(cLog)
        cSubs = New clsSubs(cLog)
        cHttp = New clsHttp(cLog)
        LangClass.TranslateForm(Me)
    End Sub

    'Tag as clean (i.e. clear the dirty flag)
    Public Sub MakeClean()
        Dirty = False
    End Sub

    Private Sub frmShowError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ' ------------------------
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' ------------------------
        ' Close the form
        ' ------------------------
        Me.Hide()
    End Sub

    ' ------------------------
    Public Sub ShowError(ByVal ErrorMessage As String, ByVal Method As System.Reflection.MethodBase, ByVal HelpIndex As String)
        ' ------------------------
        ' Show the error message and optional extra comments
        ' ------------------------

        If ErrorMessage.Contains("\My Dropbox\") Then
            ' These known cases get a plain message and return early, so the report dialog never
            ' opens for them.
            MsgBox("Reading and writing directly to dropbox is not recommended. I suggest using a local data folder and syncing it to/from Dropbox using yCopy2")
            Exit Sub
        End If
        If ErrorMessage.Contains("Decompress failed on chunk") Then
            MsgBox("Encrypted ebooks are not supported, and this file appears to be encrypted")
            Exit Sub
        End If

        HelpPage = HelpIndex
        Dim sLog As String = ""

        ' Display the dynamic error text
        txtError.Text = ErrorMessage & " in " & Method.Name & " of " & Method.DeclaringType.Name

        ' Reset the form
        Dirty = False

        ' Display, if still present, the old logfile
        txtLog.Text = "No log file"
        ' If the file is missing, "No log file" stays in the box and is what gets submitted as the
        ' log.
        If cFile.FileExists(cLog.CurrentLogFilename) Then
            ' Pending actions are written to the file first so that the displayed log includes
            ' them.
            cLog.WriteActionsToLog()
            cFile.LoadTextFile(cLog.CurrentLogFilename, sLog, False)
            txtLog.Text = sLog
        End If

        ' Get user's details
        txtName.Text = My.Settings.ErrorRptUsername
        txtEmail.Text = My.Settings.ErrorRptEmail

        Try
            ' The dialog is modal. Closing it only hides the form, so the same instance can be
            ' shown again.
            Me.ShowDialog()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ' ------------------------
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ' ------------------------
        ' Open the help page in a new browser window
        ' ------------------------
        Dim h As clsHelp
        If HelpPage = "" Then
            MsgBox("This page allows you to submit an error report to Lorbeto Software. Submissions are sent using your default web browser. If you add your email address I'll be able to reply with assistance.")
        Else
            h = New clsHelp(cLog)
            h.ShowHelp(HelpPage)
        End If
    End Sub

    ' ------------------------
    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        ' ------------------------
        ' Capture the user's modifications and submit the error report
        ' ------------------------
        Dim sURL As String

        ' Check if no email address - if there is one proceed otherwise verify it
        If InStr(txtEmail.Text, "@") = 0 AndAlso MsgBox("You haven't supplied a valid email address. It's not essential, but it means I can't contact you to assist with this problem. Do you want to proceed anyway?", vbOKCancel) = vbCancel Then Exit Sub

        ' Capture the user name and email address and update the App Settings
        My.Settings.ErrorRptUsername = txtName.Text
        My.Settings.ErrorRptEmail = txtEmail.Text
        ' The name and email are saved before the POST, so they are kept even if the submission
        ' fails.
        My.Settings.Save()

        Try

            sURL = "http://www.errorreports.example/BugReport2.php"

            Dim App As New App
            Dim sError As New Text.StringBuilder
            Dim osInfo As New clsOSInfo

            sError.Append("Token=Lorbeto")
            sError.Append("&App=" + App.Title)
            sError.Append("&Ver=" & cSubs.AppVersion)
            ' The OS name, the values the user typed and the log are URL-encoded so that an & or =
            ' in them cannot split the form fields.
            sError.Append("&OS=" & Web.HttpUtility.UrlEncode(osInfo.fOSName))
            sError.Append("&Email=" & Web.HttpUtility.UrlEncode(txtEmail.Text))
            sError.Append("&Name=" & Web.HttpUtility.UrlEncode(txtName.Text))

            ' Setting the sample text in InitializeComponent raises TextChanged, and ShowError
            ' then clears Dirty. So the comment is sent only after the user edits it.
            If Dirty Then
                Dim sCmt As String = txtUserMessage.Text
                ' Each newline becomes a single LF before encoding, so it is sent as %0A rather
                ' than %0D%0A.
                sCmt = Replace(sCmt, vbCrLf, vbLf)
                sError.Append("&Cmt=" & Web.HttpUtility.UrlEncode(sCmt))
            End If
            sError.Append("&Err=" & Web.HttpUtility.UrlEncode(txtError.Text))

            Dim sLog As String
            cLog.WriteActionsToLog()
            sLog = vbCrLf & txtLog.Text
            sLog = Replace(sLog, vbCrLf, vbLf)
            ' Only the last 250000 characters are sent, so the newest entries are kept. For
            ' example, a 300000-character log drops its first 50000 characters.
            If sLog.Length > 250000 Then sLog = sLog.Substring(sLog.Length - 250000)
            sError.Append("&Log=" & Web.HttpUtility.UrlEncode(sLog))
            If cHttp.SubmitPOST(sURL, sError.ToString) Then
                MsgBox("Error report submitted.")
            Else
                MsgBox("Unable to submit error report.")
            End If

        Catch ex As Exception
            ' The user is told as when the server refuses the report.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            MsgBox("Unable to submit error report.")
        End Try

    End Sub

    'Tag as dirty when txt modified
    Private Sub txtUserMessage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserMessage.TextChanged
        Dirty = True
    End Sub
End Class
End Namespace
