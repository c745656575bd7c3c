Namespace Lorbeto
''' <summary>
''' Takes the registration name and serial of a program. OK stores them in the settings as
''' "RegName" and "RegSer", encoded with clsEncrypt, where the program's registration check reads
''' them; this form checks nothing itself.
''' </summary>
Public Class frmReg
    Inherits System.Windows.Forms.Form

    Private cLog As clsLog
    Private cSettings As clsSettings
    Friend txtName As New TextBox
    Friend txtSerial As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    ''' <summary>
    ''' ProgName only goes into the title, and ShortCode is not used in the constructor.
    ''' </summary>
    Public Sub New(ByRef LoggingClass As clsLog, ByRef SettingsClass As clsSettings, ByVal ShortCode As String, ByVal ProgName As String)
        cLog = LoggingClass
        cSettings = SettingsClass
        Me.Name = "frmReg"
        Me.Text = "Register " & ProgName
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(320, 110)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Dim lblName As New Label With {.Text = "Name"}
        Dim lblSerial As New Label With {.Text = "Serial"}
        lblName.SetBounds(12, 14, 60, 20)
        txtName.SetBounds(75, 12, 233, 20)
        lblSerial.SetBounds(12, 42, 60, 20)
        txtSerial.SetBounds(75, 40, 233, 20)
        cmdOK.Text = "OK"
        cmdOK.SetBounds(152, 75, 75, 25)
        cmdCancel.Text = "Cancel"
        ' Cancel leaves any earlier RegName and RegSer values untouched.
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.SetBounds(233, 75, 75, 25)
        Me.Controls.AddRange(New Control() {lblName, txtName, lblSerial, txtSerial, cmdOK, cmdCancel})
    End Sub

    ''' <summary>
    ''' Whatever the user typed is trimmed, encoded and stored as it is, even when empty. Whether it
    ''' is valid is decided later, by the code that reads these settings.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' A new encoder is made for each click and is given the form's log.
        Dim cEncrypt As New clsEncrypt(cLog)
        cSettings.sSet("RegName", cEncrypt.EncryptWithWrapW(txtName.Text.Trim))
        cSettings.sSet("RegSer", cEncrypt.EncryptWithWrapW(txtSerial.Text.Trim))
        cLog.AddAction("Registration details entered", "", "")
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
End Namespace
