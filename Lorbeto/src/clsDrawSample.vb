Namespace Lorbeto
''' <summary>
''' Draws a sample of text in given colours on a picture box, for a colour chooser's preview.
''' </summary>
Public Class clsDrawSample

    ''' <summary>
    ''' Fills the picture box with BackColour, or tiles Texture over it when one is given, then writes
    ''' SampleText centred in ForeColour.
    ''' </summary>
    Public Sub DrawSample(ByVal Pic As PictureBox, ByVal SampleFont As Font, ByVal ForeColour As Color, ByVal BackColour As Color, ByVal SampleText As String, Optional ByVal Texture As Image = Nothing)
        If Pic.Width <= 0 OrElse Pic.Height <= 0 Then Exit Sub
        Dim bmp As New Bitmap(Pic.Width, Pic.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            If Texture Is Nothing Then
                g.Clear(BackColour)
            Else
                Using tb As New TextureBrush(Texture)
                    g.FillRectangle(tb, 0, 0, bmp.Width, bmp.Height)
                End Using
            End If
            Dim szText As SizeF = g.MeasureString(SampleText, SampleFont)
            Using br As New SolidBrush(ForeColour)
                g.DrawString(SampleText, SampleFont, br, (bmp.Width - szText.Width) / 2, (bmp.Height - szText.Height) / 2)
            End Using
        End Using
        Pic.Image = bmp
    End Sub

End Class
End Namespace
