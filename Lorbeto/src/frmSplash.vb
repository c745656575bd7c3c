Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Strings

Namespace Lorbeto
Public Class frmSplash
    Dim cDelay As New cDelay
    Dim mvarCompanyname As String = "Lorbeto Software"

    Public Sub New(ByVal SplashPic As Image)
        InitializeComponent()
        Me.SuspendLayout()
        Try
            Picture1.BackgroundImage = SplashPic
        Catch ex As Exception

        End Try
        SetupForm()
        Me.ResumeLayout()
    End Sub
    ''' <summary>
    ''' All text labels are hidden, so only the picture shows.
    ''' </summary>
    Public Sub New(ByVal SplashPic As Image, ByVal PicOnly As Boolean)
        InitializeComponent()
        Me.SuspendLayout()
        Try
            Picture1.BackgroundImage = SplashPic
        Catch ex As Exception

        End Try
        SetupForm()
        lblAbout.Visible = False
        lblApp.Visible = False
        lblCopyright.Visible = False
        lblStatus.Visible = False
        Me.ResumeLayout()
    End Sub
    Public Sub New(ByVal SplashPic As Image, ByVal AppTitle As String, ByVal About As String, ByVal CompanyName As String)
        InitializeComponent()
        Me.SuspendLayout()
        Try
            Picture1.BackgroundImage = SplashPic
        Catch ex As Exception

        End Try
        SetupForm(AppTitle, About, CompanyName)
        Me.ResumeLayout()
    End Sub
    ''' <summary>
    ''' No SuspendLayout here, because the three-string SetupForm suspends and resumes layout
    ''' itself.
    ''' </summary>
    Public Sub New(ByVal AppTitle As String, ByVal About As String, ByVal CompanyName As String)
        InitializeComponent()
        Try
            Dim splash As Image = My.Resources.DefaultSplash
            Picture1.BackgroundImage = splash
        Catch ex As Exception

        End Try
        SetupForm(AppTitle, About, CompanyName)
    End Sub
    Public Sub New(ByVal AppTitle As String, ByVal About As String)
        InitializeComponent()
        Try
            Dim splash As Image = My.Resources.DefaultSplash
            Picture1.BackgroundImage = splash
        Catch ex As Exception

        End Try
        SetupForm(AppTitle, About, "Lorbeto Software")
    End Sub
    Public Sub SetupThreeLabels()
    End Sub
    Private Sub SetupForm(ByVal AppTitle As String, ByVal About As String, ByVal CompanyName As String)
        Me.SuspendLayout()
        Try
            lblApp.Text = AppTitle
            lblApp.Visible = True
            lblAbout.Text = About
            lblAbout.Visible = True
            mvarCompanyname = CompanyName
        Catch ex As Exception

        End Try
        SetupForm()
        Me.ResumeLayout()
    End Sub
    Private Sub SetupForm()
        Try
            Picture1.Top = 0
            Picture1.Left = 0
            ' If no image is set, reading its size fails here and the Try skips all the later
            ' layout steps.
            Picture1.Width = Picture1.BackgroundImage.Width
            Picture1.Height = Picture1.BackgroundImage.Height
            Me.Width = Picture1.BackgroundImage.Width
            ' This sets the form width to its own client width: an image 400 wide with 16 pixels
            ' of border first gives client width 384, and then the form width becomes 384.
            Me.Width = Me.Width - (Me.Width - Me.ClientRectangle.Width)
            Me.Height = Picture1.BackgroundImage.Height
            Me.Height = Me.Height - (Me.Height - Me.ClientRectangle.Height)
            lblCopyright.Top = 12
            ' The status line sits 10 pixels above the bottom edge, e.g. 220 - 19 - 10 = 191.
            lblStatus.Top = Me.ClientRectangle.Height - lblStatus.Height - 10
            lblCopyright.Text = "(c) " & Format(Now, "yyyy") & " " & mvarCompanyname
            ' The title is right-aligned with its right edge 20 pixels from the form's right edge.
            lblApp.Left = Me.Width - lblApp.Width - 20
            lblApp.Top = lblCopyright.Height + lblCopyright.Top + 35
            lblAbout.Top = lblApp.Top + lblApp.Height + 2
            lblAbout.Left = Me.Width - lblAbout.Width - 20
        Catch ex As Exception

        End Try
        Me.Refresh()
    End Sub
    Public Sub UpdateSplash(ByVal StringToShow As String)
        lblStatus.Text = StringToShow
        ' Refresh repaints the status line at once, so each message shows while startup work
        ' continues.
        lblStatus.Refresh()
        cDelay.DoEvents()
    End Sub
    Public Sub DoHide()
        Me.Hide()
        cDelay.DoEvents()
    End Sub

    ''' <summary>
    ''' A click hides the form directly and skips the cDelay.DoEvents call that DoHide makes.
    ''' </summary>
    Private Sub Picture1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Picture1.Click
        Me.Hide()
    End Sub

End Class
End Namespace
