Namespace Lorbeto
''' <summary>
''' Edits the proxy that clsInternet uses: ProxyType 0 (Windows internet settings), 1 (direct
''' connection) or 2 (the named proxy in ProxyServer and ProxyPort). OK stores them in the settings.
''' </summary>
Public Class frmProxy
    Inherits System.Windows.Forms.Form

    Private cSettings As clsSettings
    Private cLog As clsLog
    Friend optDefault As New RadioButton
    Friend optDirect As New RadioButton
    Friend optNamed As New RadioButton
    Friend txtServer As New TextBox
    Friend txtPort As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    ''' <summary>
    ''' Builds the controls first and then fills them from the settings, so the dialog opens showing
    ''' the stored values.
    ''' </summary>
    Public Sub New(ByRef SettingsClass As clsSettings, ByRef LoggingClass As clsLog)
        cSettings = SettingsClass
        cLog = LoggingClass
        Me.Name = "frmProxy"
        Me.Text = "Proxy settings"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(320, 200)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        optDefault.Text = "Use Windows internet settings"
        optDirect.Text = "Direct connection"
        optNamed.Text = "Use this proxy:"
        Dim y As Integer = 12
        ' The three options sit at y 12, 38 and 64. The server row at 92 starts just below the
        ' last option, which ends at 86.
        For Each opt As RadioButton In New RadioButton() {optDefault, optDirect, optNamed}
            opt.SetBounds(12, y, 296, 22)
            y += 26
            Me.Controls.Add(opt)
        Next
        Dim lblServer As New Label With {.Text = "Server"}
        Dim lblPort As New Label With {.Text = "Port"}
        lblServer.SetBounds(30, 94, 60, 20)
        txtServer.SetBounds(95, 92, 213, 20)
        lblPort.SetBounds(30, 122, 60, 20)
        txtPort.SetBounds(95, 120, 80, 20)
        cmdOK.Text = "OK"
        cmdOK.SetBounds(152, 163, 75, 25)
        cmdCancel.Text = "Cancel"
        ' Only Cancel carries a DialogResult, so it closes the form without saving. OK sets its
        ' result in the handler, after the values are stored.
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.SetBounds(233, 163, 75, 25)
        Me.Controls.AddRange(New Control() {lblServer, txtServer, lblPort, txtPort, cmdOK, cmdCancel})

        ' Any stored value other than 1 or 2 selects the Windows-settings option, including 0 or a
        ' missing key.
        Select Case CInt(cSettings.sGet("ProxyType", 0))
            Case 1 : optDirect.Checked = True
            Case 2 : optNamed.Checked = True
            Case Else : optDefault.Checked = True
        End Select
        ' Server and port are loaded whatever the type. Choosing another type therefore keeps them
        ' for later.
        txtServer.Text = cSettings.sGet("ProxyServer", "")
        txtPort.Text = cSettings.sGet("ProxyPort", "")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' The radio buttons share one container, so at most one is checked. For example, with
        ' Direct checked the result is 1, and with nothing checked it stays 0.
        Dim ProxyType As Integer = 0
        If optDirect.Checked Then ProxyType = 1
        If optNamed.Checked Then ProxyType = 2
        cSettings.sSet("ProxyType", ProxyType)
        cSettings.sSet("ProxyServer", txtServer.Text.Trim)
        ' The port is stored as trimmed text and is not checked to be a number here.
        cSettings.sSet("ProxyPort", txtPort.Text.Trim)
        cLog.AddAction("Proxy type set to " & CStr(ProxyType), "", "")
        ' Setting DialogResult returns OK to ShowDialog. Close also ends the form when it was
        ' opened with Show.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
End Namespace
