Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D


Namespace Lorbeto

''' <summary>
''' All drawing goes to bitmap B through G, and the picture box only shows B once its Image is set
''' to it.
''' </summary>
Public Class clsPicBox

    '----All public and private methods in this class mimic QB graphics commands----'

    'This class creates a picturebox wrapper class that forces certain properties on the picturebox that are required for it to work as a QB style draw area
    'which has the ability to print text, draw lines and, in the future, draw circles and arcs.
    'To avoid flicker, clsPictureBox draws to a bitmap in the background and 
    'updates the PictureBox in one hit at the end of the draw.
    'This is done by being very clever with the standard SuspendLayout and ResumeLayout when using the normally
    'QB drawing commands and the custom SuspendLayout, ResumeLayout calls here
    'I'm keeping the .image and .backimage separate so the backimage can be used as a texture

    Private PictureBox1 As PictureBox = New PictureBox
    Private cDraw As clsDraw
    Private G As Graphics
    Private B As Bitmap

    'property variables
    Private mvarFont As Font
    ''' <summary>
    ''' The brush is rebuilt whenever ForeColor is set, so text always draws in the current
    ''' ForeColor.
    ''' </summary>
    Private mvarBrush As SolidBrush
    Private mvarDrawWidth As Integer = 1
    Private mvarForeColor As Color = System.Drawing.SystemColors.WindowText
    Private mvarBackColor As Color = System.Drawing.SystemColors.Window
    Private mvarFillColor As Color = Color.Blue
    ''' <summary>
    ''' Set from the Font setter as twice the point size, so a 9 point font steps 18 pixels per
    ''' line.
    ''' </summary>
    Private LineSpacing As Integer
    Private mvarCurrentY As Integer = 0
    Private mvarCurrentX As Integer = 0

    Public ReadOnly Property PictureBox() As PictureBox
        Get
            PictureBox = PictureBox1
        End Get
    End Property

    '-------------------------------------------------------------
    'constructor
    '-------------------------------------------------------------
    Public Sub New(ByRef PicBox As PictureBox)
        Me.New(PicBox, SystemColors.Window)
    End Sub

    Public Sub New(ByRef PicBox As PictureBox, ByVal BackgroundColour As Color)

        ' The caller's picture box replaces the one created at declaration.
        PictureBox1 = PicBox

        ' CreateB sizes the bitmap from PictureBox1, so it must run after the assignment above.
        CreateB()

        ' G is created once here and stays bound to this bitmap.
        G = Graphics.FromImage(B)

        G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        G.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

        ' Only the bitmap is cleared to BackgroundColour; the Backcolor property keeps its default
        ' until set.
        G.Clear(BackgroundColour)

        PicBox.Image = B

        ' Set through the property so LineSpacing is calculated, and before cDraw, which is given
        ' mvarFont.
        Font = New Font(PicBox.Font, FontStyle.Regular)

        cDraw = New clsDraw(mvarFont)

        mvarBrush = New SolidBrush(mvarForeColor)

    End Sub

    '---------------------------------------------------
    'sets the picbox image to the drawing image
    '---------------------------------------------------
    Public Sub SuspendLayout()
        ' SuspendLayout and ResumeLayout both just point the picture box at B.
        PictureBox1.Image = B
    End Sub

    '---------------------------------------------------------------------------
    'sets the picbox image to the drawing image so your drawing can be seen
    '---------------------------------------------------------------------------
    Public Sub ResumeLayout()
        PictureBox1.Image = B
    End Sub

    '---------------------------------------------------
    'Font property
    '---------------------------------------------------
    Public Property Fontstyle() As FontStyle
        Get
            Fontstyle = Font.Style
        End Get
        Set(ByVal Value As FontStyle)
            Font = New Font(Font, Value)
        End Set
    End Property
    Public Property FontBold() As Boolean
        Get
            If Font.Bold Then
                FontBold = True
            Else
                FontBold = False
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Only the bold bit changes, so bold italic text turned off bold stays italic.
            Font = New Font(Font, If(Value, Font.Style Or FontStyle.Bold, Font.Style And Not FontStyle.Bold))
        End Set
    End Property
    Public Property FontName() As String
        Get
            FontName = Font.Name
        End Get
        Set(ByVal Value As String)
            ' FontName and FontSize build the font from name and size only, so bold, italic and
            ' underline reset to regular.
            Font = New Font(Value, Font.Size)
        End Set
    End Property
    Public Property FontSize() As Single
        Get
            ' A font built from a name and size is measured in points, which matches SizeInPoints
            ' here.
            FontSize = Font.SizeInPoints
        End Get
        Set(ByVal Value As Single)
            Font = New Font(Font.Name, Value)
        End Set
    End Property
    Public Property FontItalic() As Boolean
        Get
            If Font.Italic Then
                FontItalic = True
            Else
                FontItalic = False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Font = New Font(Font, If(Value, Font.Style Or FontStyle.Italic, Font.Style And Not FontStyle.Italic))
        End Set
    End Property
    Public Property FontUnderline() As Boolean
        Get
            If Font.Underline Then
                FontUnderline = True
            Else
                FontUnderline = False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Font = New Font(Font, If(Value, Font.Style Or FontStyle.Underline, Font.Style And Not FontStyle.Underline))
        End Set
    End Property

    '---------------------------------------------------
    'performs the necessary operations to change the Font property
    '---------------------------------------------------
    Public Property ForeColor() As Color
        Get
            ForeColor = mvarForeColor
        End Get
        Set(ByVal Value As Color)
            mvarForeColor = Value
            mvarBrush = New SolidBrush(mvarForeColor)
        End Set
    End Property

    '---------------------------------------------------
    'Selects the backcolour of the picture box and clears to that colour
    '---------------------------------------------------
    Public Property Backcolor() As Color
        Get
            Backcolor = mvarBackColor
        End Get
        Set(ByVal Value As Color)
            mvarBackColor = Value
            ' Setting Backcolor wipes everything drawn so far but leaves CurrentX and CurrentY
            ' where they were.
            G.Clear(mvarBackColor)
        End Set
    End Property

    '---------------------------------------------------
    'Selects the fill colour
    '---------------------------------------------------
    Public Property FillColor() As Color
        Get
            FillColor = mvarFillColor
        End Get
        Set(ByVal Value As Color)
            ' FillColor is used only by Line when Filled is set and Box is not.
            mvarFillColor = Value
        End Set
    End Property

    '---------------------------------------------------
    'performs the necessary operations when the Font changes
    '---------------------------------------------------
    Public Property Font() As Drawing.Font
        Get
            Font = mvarFont
        End Get
        Set(ByVal Value As Drawing.Font)
            mvarFont = Value
            LineSpacing = mvarFont.SizeInPoints * 2
        End Set
    End Property

    '---------------------------------------------------
    'CurrentX Property
    '---------------------------------------------------
    Public Property CurrentX() As Integer
        Get
            CurrentX = mvarCurrentX
        End Get
        Set(ByVal intXPos As Integer)
            mvarCurrentX = intXPos
        End Set
    End Property

    '---------------------------------------------------
    'CurrentY Property
    '---------------------------------------------------
    Public Property CurrentY() As Integer
        Get
            CurrentY = mvarCurrentY
        End Get
        Set(ByVal intYPos As Integer)
            mvarCurrentY = intYPos
        End Set
    End Property

    '---------------------------------------------------
    'DrawWidth Property
    '---------------------------------------------------
    Public Property DrawWidth() As Integer
        Get
            DrawWidth = mvarDrawWidth
        End Get
        Set(ByVal Value As Integer)
            mvarDrawWidth = Value
        End Set
    End Property

    '---------------------------------------------------
    'wipes the previously drawn image
    '---------------------------------------------------
    Public Sub Cls()

        ' The new bitmap takes the picture box's current size and is not painted with Backcolor;
        ' CurrentX and CurrentY are unchanged. G draws on the new bitmap from here on, and the old
        ' one is released once the box shows the new one.
        Dim OldB As Bitmap = B
        CreateB()
        G.Dispose()
        G = Graphics.FromImage(B)
        G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        G.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

        PictureBox1.Image = B
        If OldB IsNot Nothing AndAlso OldB IsNot B Then OldB.Dispose()

    End Sub

    '---------------------------------------------------
    'returns the width of the class
    '---------------------------------------------------
    Public ReadOnly Property Width() As Integer
        Get
            Width = PictureBox1.Width
        End Get
    End Property

    '---------------------------------------------------
    'returns the height of the class
    '---------------------------------------------------
    Public ReadOnly Property Height() As Integer
        Get
            Height = PictureBox1.Height
        End Get
    End Property

    '---------------------------------------------------
    'prints a new line of text with bounds check
    '---------------------------------------------------
    Public Sub Print()
        ' Printing an empty string just moves to the next line: CurrentX becomes 0 and CurrentY
        ' grows by LineSpacing.
        Print("")
    End Sub

    '---------------------------------------------------
    'prints a new line of Bold text with bounds check
    '---------------------------------------------------
    Public Sub PrintBold(ByVal TextToPrint As String, Optional ByVal SuppressNewline As Boolean = False)
        ' Bold is always off afterwards, even if it was on before the call.
        FontBold = True
        Print(TextToPrint, SuppressNewline)
        FontBold = False
    End Sub

    '---------------------------------------------------
    'prints a new line of coloured text with bounds check
    '---------------------------------------------------
    Public Sub PrintInColour(ByVal TextToPrint As String, ByVal Colour As Color, Optional ByVal SuppressNewline As Boolean = False)
        Dim fc As Color
        fc = ForeColor
        ' The previous ForeColor is saved and restored so the colour applies to this text only.
        ForeColor = Colour
        Print(TextToPrint, SuppressNewline)
        ForeColor = fc

    End Sub
    Public Sub Print(ByVal TextToPrint As String, Optional ByVal SuppressNewline As Boolean = False)
        '---------------------------------------------------
        'prints a new line of text with bounds check
        '---------------------------------------------------

        Dim blnNextline As Boolean

        If SuppressNewline Then
            blnNextline = False
        Else
            ' A trailing semicolon keeps the cursor on the same line and is not drawn; with
            ' SuppressNewline set it is not checked and gets drawn.
            If TextToPrint.EndsWith(";") Then
                TextToPrint = TextToPrint.Substring(0, TextToPrint.Length - 1)
                blnNextline = False
            Else
                blnNextline = True
            End If
        End If

        Try
            G.DrawString(TextToPrint, mvarFont, mvarBrush, CSng(mvarCurrentX), CSng(mvarCurrentY))
            If blnNextline Then
                mvarCurrentX = 0
                mvarCurrentY += LineSpacing
            Else
                ' The measured width is rounded to whole pixels: text 40.4 pixels wide from
                ' CurrentX 10 leaves the next text at 50.
                mvarCurrentX += TextWidth(TextToPrint)
            End If
        Catch ex As Exception
            ' If DrawString fails the message box is shown and the cursor is left where it was.
            MsgBox("Tried to draw without calling SuspendLayout first in clsPicBox:Print")
        End Try
    End Sub

    '---------------------------------------------------
    'prints a line of centered text
    '---------------------------------------------------
    Public Sub PrintCentered(ByVal TextToPrint As String)
        Try
            ' With a width of 300 and text 100 pixels wide, X is 100; text wider than the box gets
            ' a negative X.
            CurrentX = (Width - TextWidth(TextToPrint)) / 2
            G.DrawString(TextToPrint, mvarFont, mvarBrush, CSng(mvarCurrentX), CSng(mvarCurrentY))
            ' Centred text always ends the line.
            mvarCurrentX = 0
            mvarCurrentY += LineSpacing
        Catch ex As Exception
            MsgBox("Tried to draw without calling SuspendLayout first in clsPicBox:Print")
        End Try
    End Sub

    '---------------------------------------------------
    'returns the width of text in pixels
    '---------------------------------------------------
    Public Function TextWidth(ByVal StringOfText As String) As Single
        Try
            ' Returns 0 when measuring fails.
            TextWidth = CSng(G.MeasureString(StringOfText, Font).Width)
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '---------------------------------------------------
    'returns the height of text in pixels
    '---------------------------------------------------
    Public Function TextHeight(ByVal StringOfText As String) As Single
        Try
            TextHeight = G.MeasureString(StringOfText, Font).Height
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '---------------------------------------------------
    'draws a solid line from x1, y1 to x2, y2
    '---------------------------------------------------
    Public Sub Line(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal LineColour As Color, Optional ByVal Box As Boolean = False, Optional ByVal Filled As Boolean = False)

        Try
            If Box Then
                ' Box takes priority over Filled, so with both set only the outline is drawn;
                ' width and height are the coordinate differences, so X2 and Y2 are expected to be
                ' the larger values.
                Using oPen As New Pen(LineColour)
                    G.DrawRectangle(oPen, X1, Y1, X2 - X1, Y2 - Y1)
                End Using
            ElseIf Filled Then
                ' Filled rectangles use FillColor and ignore LineColour.
                Using oBrush As New SolidBrush(mvarFillColor)
                    G.FillRectangle(oBrush, X1, Y1, X2 - X1, Y2 - Y1)
                End Using
            Else
                ' Every pen here is one pixel wide; DrawWidth is not applied.
                Using oPen As New Pen(LineColour)
                    G.DrawLine(oPen, X1, Y1, X2, Y2)
                End Using
            End If
        Catch ex As Exception
            ' Drawing errors are ignored without a message.
            Exit Sub
        End Try

    End Sub

    '---------------------------------------------------
    'currently these properties are unused, they are here
    'to allow this class to pretend to be a full picturebox in the future
    'DrawStyle property
    '---------------------------------------------------
    Public Property DrawStyle() As Integer
        Set(ByVal Value As Integer)
        End Set
        Get
        End Get
    End Property

    '---------------------------------------------------
    'DrawMode property
    '---------------------------------------------------
    Public Property DrawMode() As Integer
        Set(ByVal Value As Integer)
        End Set
        Get
        End Get
    End Property

    '---------------------------------------------------
    'FillStyle property
    '---------------------------------------------------
    Public Property FillStyle() As Integer
        Set(ByVal Value As Integer)

        End Set
        Get

        End Get
    End Property

    '---------------------------------------------------
    'This function creates a new bitmap with the correct
    'dimensions and assigns it to B, a private class
    'bitmap variable.
    '---------------------------------------------------
    Private Sub CreateB()
        Try
            ' Bitmap rejects a zero width or height, so a zero-size picture box gets a 1 by 1
            ' bitmap.
            If PictureBox1.Height = 0 Or PictureBox1.Width = 0 Then
                B = New Bitmap(1, 1)
            Else
                B = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            End If
        Catch ex As Exception
            ' On failure B keeps its previous bitmap.
            Exit Sub
        End Try

    End Sub
End Class

End Namespace
