Namespace Lorbeto
''' <summary>
''' Shows the running program's title, version and company, read from its assembly information.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set from the constructor argument, but nothing else in this form reads it.
    ''' </summary>
    Private cLog As clsLog
    Friend lblTitle As New Label
    Friend lblVersion As New Label
    Friend lblCompany As New Label
    Friend lblDonate As New Label
    Friend WithEvents cmdOK As New Button

    ''' <summary>
    ''' The form builds its whole layout in code. The text comes from My.Application.Info, so the
    ''' dialog describes whichever program's assembly is running.
    ''' </summary>
    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
        Me.Name = "frmAbout"
        Me.Text = "About " & My.Application.Info.Title
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(320, 170)
        Me.AcceptButton = cmdOK
        lblTitle.Text = My.Application.Info.Title
        lblTitle.Font = New Font(Me.Font, FontStyle.Bold)
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
        lblCompany.Text = My.Application.Info.CompanyName
        lblDonate.Text = "This program is freeware but donations are welcome."
        Dim y As Integer = 12
        ' Each label is 20 pixels high and placed 26 pixels below the one before: title at 12,
        ' version at 38, company at 64 and donate at 90. The OK button at 135 sits clear of the
        ' last label.
        For Each lbl As Label In New Label() {lblTitle, lblVersion, lblCompany, lblDonate}
            lbl.SetBounds(12, y, 296, 20)
            y += 26
            Me.Controls.Add(lbl)
        Next
        cmdOK.Text = "OK"
        ' With a DialogResult set, clicking OK in a form opened by ShowDialog closes it and
        ' returns OK.
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.SetBounds(233, 135, 75, 25)
        Me.Controls.Add(cmdOK)
    End Sub

    ''' <summary>
    ''' Only hides the label and leaves the layout as it is, so a blank band stays at y 90.
    ''' </summary>
    Public Sub HideDonate()
        lblDonate.Visible = False
    End Sub

    ''' <summary>
    ''' Close also ends the form when it was opened with Show, where the button's DialogResult does
    ''' not close it.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
End Namespace
