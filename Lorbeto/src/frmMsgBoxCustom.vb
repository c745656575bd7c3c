' A two-button dialog whose caller sets the title, short prompt, message, both button captions and
' the DialogResult each button returns. The constructor stores the two results in fields. Each
' click handler copies its field into DialogResult and closes, so ShowDialog returns whichever
' value the caller chose for that button.
Namespace Lorbeto
Public Class frmMsgBoxCustom
    Dim PosResponse As DialogResult
    Dim NegResponse As DialogResult


    Public Sub New(ByVal PosButtonReponse As DialogResult, ByVal NegButtonReponse As DialogResult, _
                   ByVal PosButtonText As String, ByVal NegButtonText As String, ByVal Message As String, ByVal ShortPrompt As String, ByVal Title As String)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Title
        LblPrompt.Text = ShortPrompt
        lblErrorMessage.Text = Message
        cmdNegButton.Text = NegButtonText
        cmdPosButton.Text = PosButtonText
        PosResponse = PosButtonReponse
        NegResponse = NegButtonReponse
    End Sub

    ''' <summary>
    ''' Wired to cmdNegButton, so it returns NegResponse.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNegButton.Click
        Me.DialogResult = NegResponse
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPosButton.Click
        Me.DialogResult = PosResponse
        Me.Close()
    End Sub

End Class
End Namespace
