' A password prompt that the caller reads through Password, Cancelled and Remember after the
' dialog hides. OK marks the entry as not cancelled and takes Remember from the checkbox. Cancel,
' or the user closing the window, clears the text and marks it cancelled. With confirmation on, OK
' only proceeds when both boxes match.
Namespace Lorbeto
Public Class frmPassword

    ''' <summary>
    ''' Stays False until a cancel sets it.
    ''' </summary>
    Public Cancelled As Boolean
    Public Remember As Boolean
    Private RequireConfirmation As Boolean

    Public Sub New(ByVal AllowRemember As Boolean, ByVal WindowTitle As String)
        MyBase.New()
        InitializeComponent()

        lblPrompt.Text = WindowTitle
        If AllowRemember Then
            chkRemember.Visible = True
        Else
            chkRemember.Visible = False
        End If
        RequireConfirmation = False
    End Sub

    ''' <summary>
    ''' ConfirmPassword shows the second field and turns on the match check in the OK handler.
    ''' </summary>
    Public Sub New(ByVal AllowRemember As Boolean, ByVal WindowTitle As String, ByVal ConfirmPassword As Boolean)
        MyBase.New()
        InitializeComponent()

        lblPrompt.Text = WindowTitle
        If AllowRemember Then
            chkRemember.Visible = True
        Else
            chkRemember.Visible = False
        End If

        If ConfirmPassword Then
            lblConfirmPwd.Visible = True
            txtConfirmPwd.Visible = True
            RequireConfirmation = True
        Else
            RequireConfirmation = False
        End If
    End Sub

    Public ReadOnly Property Password() As String
        Get
            Return txtPW.Text
        End Get
    End Property

    ''' <summary>
    ''' Only a user close, such as the window's close button, counts as a cancel. Closes from code
    ''' leave the fields as they are.
    ''' </summary>
    Private Sub frmPassword_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If e.CloseReason = Windows.Forms.CloseReason.UserClosing Then
            PasswordCancelled()
        End If
    End Sub

    Private Sub PasswordEntered()
        Cancelled = False
        If chkRemember.Checked Then
            Remember = True
        Else
            Remember = False
        End If
    End Sub

    Private Sub PasswordCancelled()
        ' Clearing the box makes Password return an empty string after a cancel.
        txtPW.Text = ""
        Cancelled = True
        Remember = False
    End Sub

    Private Sub cmbOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            If RequireConfirmation Then
                ' On a mismatch the dialog stays open with focus back on the first box.
                If txtPW.Text <> txtConfirmPwd.Text Then
                    MsgBox("The passwords do not match. Please try again.")
                    txtPW.Focus()
                    Exit Sub
                End If
            End If
            PasswordEntered()
            ' Hiding rather than closing keeps the textbox readable through Password. An exception
            ' swallowed by the Catch leaves the dialog shown.
            Me.Hide()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        PasswordCancelled()
        Me.Hide()
    End Sub

    Private Sub frmPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
