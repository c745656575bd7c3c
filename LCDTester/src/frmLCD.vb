' Fills a maximized window with one solid colour, stepping through White, Black, Red, Green and
' Blue on each click and returning to White, and hides the window on any key press.
Option Explicit On 
Public Class frmLCD
    Private CurrentColour As eColor
    Private Enum eColor
        White
        Black
        Red
        Green
        Blue
    End Enum
    Private Sub frmLCD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        CurrentColour += 1
        ' The cycle follows the enum's declared order, so an entry added after Blue would be
        ' skipped unless this bound changes.
        If CurrentColour > eColor.Blue Then
            CurrentColour = eColor.White
        End If

        DisplayColour()
    End Sub

    Private Sub frmLCD_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Me.Hide()
        modSJ.cDelay.DoEvents()
    End Sub

    Private Sub frmLCD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CurrentColour = eColor.White
        Me.WindowState = FormWindowState.Maximized
        DisplayColour()
    End Sub
    Private Sub DisplayColour()
        Me.SuspendLayout()
        Select Case CurrentColour
            Case eColor.White
                Me.BackColor = Color.White
            Case eColor.Black
                Me.BackColor = Color.Black
            Case eColor.Red
                Me.BackColor = Color.Red
            Case eColor.Blue
                Me.BackColor = Color.Blue
            Case eColor.Green
                Me.BackColor = Color.Green
        End Select
        ' Refresh repaints at once, so the new colour shows before layout resumes.
        Me.Refresh()
        Me.ResumeLayout()
    End Sub
End Class
