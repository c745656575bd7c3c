Namespace Lorbeto
''' <summary>
''' Draws text on a picture box in the font it was made with.
''' </summary>
Public Class clsDraw

    Private mvarFont As Font

    Public Sub New(ByVal DrawFont As Font)
        mvarFont = DrawFont
    End Sub

    ''' <summary>
    ''' Draws TextString centred on Pic1's background picture where it has one (clsProgress draws
    ''' each update's bar anew there), else on its image, moved by XOffset and YOffset pixels.
    ''' Without a background picture the box gets an image of its own size when it has none or
    ''' ClearFirst is set.
    ''' </summary>
    Public Sub PrintDeadCenter(ByRef Pic1 As PictureBox, ByVal TextString As String, ByVal ClearFirst As Boolean, ByVal XOffset As Integer, ByVal TextColour As Color, ByVal YOffset As Integer)
        If Pic1.Width <= 0 OrElse Pic1.Height <= 0 Then Exit Sub
        If Pic1.BackgroundImage Is Nothing AndAlso (ClearFirst OrElse Pic1.Image Is Nothing) Then Pic1.Image = New Bitmap(Pic1.Width, Pic1.Height)
        Dim Target As Image = If(Pic1.BackgroundImage, Pic1.Image)
        Using g As Graphics = Graphics.FromImage(Target)
            If ClearFirst Then g.Clear(Pic1.BackColor)
            Dim szText As SizeF = g.MeasureString(TextString, mvarFont)
            Using br As New SolidBrush(TextColour)
                g.DrawString(TextString, mvarFont, br, (Target.Width - szText.Width) / 2 + XOffset, (Target.Height - szText.Height) / 2 + YOffset)
            End Using
        End Using
        Pic1.Invalidate()
    End Sub

End Class
End Namespace
