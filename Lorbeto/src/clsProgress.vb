Namespace Lorbeto
''' <summary>
''' Draws progress either on a ProgressBar control or as a coloured bar image on a PictureBox with
''' centred text. All PictureBox overloads route through ShowProgress, which by default redraws at
''' most once every 0.15 seconds for each instance of this class.
''' </summary>
Public Class clsProgress
    Private DefaultBackColour As Color = Color.PaleGreen
    Private DefaultForeColour As Color = Color.Black
    ''' <summary>
    ''' One font per instance, handed to the drawing helper that prints all the centred text.
    ''' </summary>
    Private vbFont As Font = New Font("Verdana", 8, FontStyle.Regular)
    Private cDraw As New clsDraw(vbFont)

#Region "ProgressBar"
    ''' <summary>
    ''' Shows a progress bar using a percentage calculation
    ''' </summary>
    ''' <param name="aProgressBar">Progress bar to use</param>
    ''' <param name="CurrentVal">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="TotalVal">The total used to calculate the proportion of the increment of the bar</param>
    Public Sub ShowProgressPercent(ByRef aProgressBar As System.Windows.Forms.ProgressBar, ByVal CurrentVal As Long, ByVal TotalVal As Long)
        ' For the partial case, this assumes the bar's range runs from 0 to 100. If the control
        ' rejects a value, such as a negative ratio, the exception is swallowed and the bar keeps
        ' its previous value.
        Try
            ' Either value at zero empties the bar. This also keeps the division below away from a
            ' zero total.
            If CurrentVal = 0 Or TotalVal = 0 Then
                aProgressBar.Value = 0
                Exit Sub
            End If
            ' At or past the total, the bar is set to its own Maximum, whatever that is.
            If CurrentVal >= TotalVal Then
                aProgressBar.Value = aProgressBar.Maximum
            Else
                ' The / operator gives a Double, which is rounded on assignment: 30 of 120 sets
                ' 25, and 1 of 3 sets 33.
                aProgressBar.Value = (CurrentVal / TotalVal) * 100
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Statusbar Progress Indicator but can also print centered on other pictureboxes"
    ''' <summary>
    ''' Shows the progress bar on the StatusBar using a percentage calculation
    ''' </summary>
    ''' <param name="StatusBar">Picturebox to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentVal">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="TotalVal">The total used to calculate the proportion of the increment of the bar</param>
    Public Sub ShowProgressPercent(ByRef StatusBar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long)
        ' Not forced, so a call that arrives within 0.15 seconds of the last drawn one is dropped
        ' outright, not queued. If the final call is dropped the bar stays short, so use a forced
        ' overload for the last update.
        Call ShowProgress(StatusBar, CurrentVal, TotalVal, "", True, False, DefaultForeColour, DefaultBackColour)
    End Sub

    ''' <summary>
    ''' Shows the progress bar on the StatusBar using a percentage calculation
    ''' </summary>
    ''' <param name="Statusbar">Picturebox to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentVal">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="TotalVal">The total used to calculate the proportion of the increment of the bar</param>
    ''' <param name="BarColour">Overrides the default bar colour for the call</param>
    Public Sub ShowProgressPercent(ByRef Statusbar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long, ByVal BarColour As Color)
        Call ShowProgress(Statusbar, CurrentVal, TotalVal, "", True, False, DefaultForeColour, BarColour)
    End Sub

    ''' <summary>
    ''' Shows the progress bar on the StatusBar using a percentage calculation
    ''' </summary>
    ''' <param name="Statusbar">Picturebox to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentVal">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="TotalVal">The total used to calculate the proportion of the increment of the bar</param>
    ''' <param name="TextColour">Used to define the text foreground colour</param>
    ''' <param name="BarColour">Overrides the default bar colour for the call</param>
    Public Sub ShowProgressPercent(ByRef Statusbar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long, ByVal TextColour As Color, ByVal BarColour As Color)
        Call ShowProgress(Statusbar, CurrentVal, TotalVal, "", True, False, TextColour, BarColour)
    End Sub


    ' These next three routines are used to force an immediate update to an inaccurate graphing section

    ''' <summary>
    ''' Shows the progress bar on the StatusBar using a percentage calculation - forcing the update to the bar
    ''' </summary>
    ''' <param name="StatusBar">Statusbar to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentVal">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="TotalVal">The total used to calculate the proportion of the increment of the bar</param>
    Public Sub ShowProgressPercentForced(ByRef StatusBar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long)
        ' Forced calls ignore the throttle but still restart the 0.15 second window, so an
        ' unforced call straight after one is skipped.
        Call ShowProgress(StatusBar, CurrentVal, TotalVal, "", True, True, DefaultForeColour, DefaultBackColour)
    End Sub

    ''' <summary>
    ''' Shows the progress bar on the StatusBar using a percentage calculation - forcing the update to the bar
    ''' </summary>
    ''' <param name="Statusbar">Statusbar to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentVal">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="TotalVal">The total used to calculate the proportion of the increment of the bar</param>
    ''' <param name="BarColour">Overrides the default bar colour for the call</param>
    Public Sub ShowProgressPercentForced(ByRef Statusbar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long, ByVal BarColour As Color)
        Call ShowProgress(Statusbar, CurrentVal, TotalVal, "", True, True, DefaultForeColour, BarColour)
    End Sub

    ''' <summary>
    ''' Shows the progress bar on the StatusBar using a percentage calculation - forcing the update to the bar
    ''' </summary>
    ''' <param name="Statusbar">Statusbar to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentVal">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="TotalVal">The total used to calculate the proportion of the increment of the bar</param>
    ''' <param name="TextColour">Used to define the text foreground colour</param>
    ''' <param name="BarColour">Overrides the default bar colour for the call</param>
    Public Sub ShowProgressPercentForced(ByRef Statusbar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long, ByVal TextColour As Color, ByVal BarColour As Color)
        Call ShowProgress(Statusbar, CurrentVal, TotalVal, "", True, True, TextColour, BarColour)
    End Sub

    ''' <summary>
    ''' Shows the progress bar on a pictureboxthat is configured as a progress bar - StatusBar is usually used and the parent picturebox for PrintCentered.
    ''' </summary>
    ''' <param name="StatusBar">Picturebox to use - usually the Statusbar for the main form</param>
    ''' <param name="CurrentValue">INPUT
    ''' This is the current value that is to be displayed 
    ''' in the Statusbar as a bar graph.
    ''' </param>
    ''' <param name="Maxvalue">Input
    ''' This is the value that represents the extreme end
    ''' of the bar graph. When the Currentvalue is exactly equal to the Maxvalue, then
    ''' the StatusBar is filled exactly from left to right with the
    ''' bar-color color.</param>
    ''' <param name="TextString">Input
    ''' This is a (optional) label to be added to the status bar. It can contain
    ''' messages such as "Now working on page 3 out of 45". If
    ''' The messag is omitted completely, then the percentage of the bar chart is printed instead.</param>
    Public Sub ShowProgressString(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String)
        ' Unlike the overloads that take colours, this one always forces a redraw. A TextString of
        ' Nothing compares equal to "" here, so it shows the percentage.
        If TextString = "" Then
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, True, DefaultForeColour, DefaultBackColour) 'forced
        Else
            ' Any non-empty text replaces the percentage; the two are never shown together.
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, True, DefaultForeColour, DefaultBackColour) 'forced
        End If
    End Sub

    ''' <summary>
    ''' Shows the progress bar on a pictureboxthat is configured as a progress bar - StatusBar is usually used and the parent picturebox for PrintCentered.
    ''' </summary>
    ''' <param name="StatusBar">Picturebox to use - usually the Statusbar for the main form</param>
    ''' <param name="CurrentValue">INPUT
    ''' This is the current value that is to be displayed 
    ''' in the Statusbar as a bar graph.
    ''' </param>
    ''' <param name="Maxvalue">Input
    ''' This is the value that represents the extreme end
    ''' of the bar graph. When the Currentvalue is exactly equal to the Maxvalue, then
    ''' the StatusBar is filled exactly from left to right with the
    ''' bar-color color.</param>
    ''' <param name="TextString">Input
    ''' This is a (optional) label to be added to the status bar. It can contain
    ''' messages such as "Now working on page 3 out of 45". If
    ''' The messag is omitted completely, then the percentage of the bar chart is printed instead.</param>
    ''' <param name="ForeColour">Optional parameter to pass the foreground text colour if different from default</param>
    Public Sub ShowProgressString(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ForeColour As Color)
        If TextString = "" Then
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, False, ForeColour, DefaultBackColour) 'not forced
        Else
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, False, ForeColour, DefaultBackColour) 'not forced
        End If
    End Sub

    ''' <summary>
    ''' Shows the progress bar on a pictureboxthat is configured as a progress bar - StatusBar is usually used and the parent picturebox for PrintCentered.
    ''' </summary>
    ''' <param name="StatusBar">Picturebox to use - usually the Statusbar for the main form</param>
    ''' <param name="CurrentValue">INPUT
    ''' This is the current value that is to be displayed 
    ''' in the Statusbar as a bar graph.
    ''' </param>
    ''' <param name="Maxvalue">Input
    ''' This is the value that represents the extreme end
    ''' of the bar graph. When the Currentvalue is exactly equal to the Maxvalue, then
    ''' the StatusBar is filled exactly from left to right with the
    ''' bar-color color.</param>
    ''' <param name="TextString">Input
    ''' This is a (optional) label to be added to the status bar. It can contain
    ''' messages such as "Now working on page 3 out of 45". If
    ''' The messag is omitted completely, then the percentage of the bar chart is printed instead.</param>
    ''' <param name="ForeColour">Optional parameter to pass the foreground text colour if different from default</param>
    ''' <param name="BackColour">Optional parameter to pass the background colour of the bar if different from default</param>
    Public Sub ShowProgressString(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ForeColour As Color, ByVal BackColour As Color)
        If TextString = "" Then
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, False, ForeColour, BackColour) 'not forced
        Else
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, False, ForeColour, BackColour) 'not forced
        End If
    End Sub

    ' These next three routines are used to force an immediate update to an inaccurate graphing section
    ''' <summary>
    ''' Shows the progress bar on the StatusBar - forcing the update to the bar
    ''' </summary>
    ''' <param name="StatusBar">Statusbar to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentValue">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="Maxvalue">The maximum value thtat defines the end of the bar</param>
    ''' <param name="TextString">Optional parameter that contains the text content  that is to be displayed 
    ''' in the Statusbar as a bar graph. If left empty the value displayed 
    ''' is a percentage of currentvalue/maxvalue.</param>
    ''' <param name="ForeColour">Optional parameter with the foreground colour for the text, if different from the default</param>
    Public Sub ShowProgressStringForced(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ForeColour As Color)
        If TextString = "" Then
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, True, ForeColour, DefaultBackColour) 'forced
        Else
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, True, ForeColour, DefaultBackColour) 'forced
        End If
    End Sub

    ''' <summary>
    ''' Shows the progress bar on the StatusBar - forcing the update to the bar
    ''' </summary>
    ''' <param name="StatusBar">Statusbar to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentValue">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="Maxvalue">The maximum value thtat defines the end of the bar</param>
    ''' <param name="TextString">Optional parameter that contains the text content  that is to be displayed 
    ''' in the Statusbar as a bar graph. If left empty the value displayed 
    ''' is a percentage of currentvalue/maxvalue.</param>
    ''' <param name="ForeColour">Optional parameter with the foreground colour for the text, if different from the default</param>
    ''' <param name="BackColour">Optional parameter with the background colour for the bar, if different from the default</param>
    Public Sub ShowProgressStringForced(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ForeColour As Color, ByVal BackColour As Color)
        If TextString = "" Then
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, True, ForeColour, BackColour) 'forced
        Else
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, True, ForeColour, BackColour) 'forced
        End If
    End Sub

    ''' <summary>
    ''' Shows the progress bar on the StatusBar - forcing the update to the bar
    ''' </summary>
    ''' <param name="StatusBar">Statusbar to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentValue">Integer value for the current level. value of zero resets it to zero.</param>
    ''' <param name="Maxvalue">The maximum value thtat defines the end of the bar</param>
    ''' <param name="TextString">Optional parameter that contains the text content  that is to be displayed 
    ''' in the Statusbar as a bar graph. If left empty the value displayed 
    ''' is a percentage of currentvalue/maxvalue.</param>
    Public Sub ShowProgressStringForced(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String)
        If TextString = "" Then
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, True, DefaultForeColour, DefaultBackColour) 'forced
        Else
            Call ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, True, DefaultForeColour, DefaultBackColour) 'forced
        End If

    End Sub

    ''' <summary>
    ''' Inner procedure to draw the bar - all outer calls route through this one
    ''' </summary>
    ''' <param name="Pic1">Picturebox to use - usually the Statusbar for a form</param>
    ''' <param name="CurrentValue">Integer value for the current level. value of zero resets it to zero</param>
    ''' <param name="Maxvalue">The maximum value thtat defines the end of the bar</param>
    ''' <param name="TextString">Optional parameter that contains the text content  that is to be displayed 
    ''' in the Statusbar as a bar graph. If left empty the value displayed 
    ''' is a percentage of currentvalue/maxvalue.</param>
    ''' <param name="ShowPercent">Boolean to say whether to show the current percent complete or not</param>
    ''' <param name="ForceShow">Boolean to say whether to show immediately or to wait for a delay between calls</param>
    ''' <param name="TextColour">Colour of the text</param>
    ''' <param name="BarColour">Colour of the bar</param>
    Private Sub ShowProgress(ByRef Pic1 As PictureBox, _
                                    ByVal CurrentValue As Double, _
                                    ByVal Maxvalue As Double, _
                                    ByVal TextString As String, _
                                    ByVal ShowPercent As Boolean, _
                                    ByVal ForceShow As Boolean, _
                                    ByVal TextColour As Color, _
                                    ByVal BarColour As Color)
        ' A Static local in an instance method keeps one value per clsProgress object, so the
        ' throttle is shared by every picture box drawn through the same instance. It holds the
        ' Timer reading, in seconds since midnight, before which unforced calls are skipped.
        Static NextDraw As Single

        ' The stored time starts at 0, so the first call always draws. This check sits outside the
        ' Try, and a skipped call neither draws nor moves the window. A Timer more than a second
        ' below the stored time (a Single, rounded to a few ms) has passed midnight, and draws.
        If ForceShow = False And (DateAndTime.Timer < NextDraw) And (DateAndTime.Timer >= NextDraw - 1) Then Exit Sub

        ' The window is restarted before drawing, so even a draw that fails delays the next
        ' unforced call.
        Try

            '---------------------------------------------
            '  DELAY FOR VISIBLE INCREMENT OF STATUS BAR
            '---------------------------------------------

            '--------------------------------------------------------------
            '--> Change this value to suit your own project.  Basically
            '    it is the time in seconds that you want to delay the
            '    updating of the statusbar progress. But to minimize display
            '    flicker, graphing it too often is not necessary.
            '    A value less than 150 milliseconds is not recommended
            '    because the flickering is quite annoying, 200 milliseconds
            '    is smoother, but still not perfect.
            '--------------------------------------------------------------
            NextDraw = DateAndTime.Timer + 0.15

            '---------------------------------------------
            '  CALCULATE RATIO OF CURRENT TO MAX.
            '  DRAW RECTANGLE THE APPROPRIATE WIDTH
            '  AND DIFFERENT COLOR AS PROGRESS COMPLETE.
            '---------------------------------------------

            'prevent division by zero
            If Maxvalue = 0 Then Maxvalue = 1

            'calculate ratio of current & max
            Dim percent As Double = CurrentValue / Maxvalue

            'if ratio is negative then set it to 0
            If percent < 0 Then percent = 0

            'draw rectangle using ratio of percent
            Dim BW As Single
            ' A fresh bitmap the size of the box is made on each drawn call, so a resized box is
            ' always fully covered. A zero width or height makes the Bitmap constructor throw, and
            ' the Catch below ignores it, so nothing is drawn while the box has no area.
            Dim b As New Bitmap(Pic1.Width, Pic1.Height)
            Dim trGraph As Graphics = Graphics.FromImage(b)

            'first fill with current/max
            BW = Pic1.Width * percent

            ' clear the rectangle color
            trGraph.Clear(Color.White)

            ' For example, 30 of 120 in a box 200 wide gives a ratio of 0.25 and a bar 50 wide.
            ' The ratio has no upper clamp: 150 of 100 gives 1.5, the rectangle is clipped at the
            ' bitmap edge, and the text reads 150%. A zero maximum is treated as 1, so 0 of 0
            ' shows an empty bar and 5 of 0 reads 500%.
            If percent > 0 Then
                Using oBrush As New SolidBrush(BarColour)
                    trGraph.FillRectangle(oBrush, 0, 0, BW, Pic1.Height)
                End Using
            End If

            ' The bar drawn last time is released once the new one replaces it.
            Dim OldImage As Image = Pic1.BackgroundImage
            Pic1.BackgroundImage = b
            If OldImage IsNot Nothing Then OldImage.Dispose()
            ' Disposing the Graphics does not dispose the bitmap, which the box keeps using as its
            ' background.
            trGraph.Dispose()


            '------------------------------------
            '  PRINT TEXT OVER STATUSBAR
            '------------------------------------

            If ShowPercent = False And TextString = "" Then
            Else
                ' ShowPercent takes priority over TextString. With ShowPercent False and empty
                ' text, only the bar is drawn.
                If ShowPercent Then
                    ' Format with "0%" multiplies by 100 and rounds to a whole number, so 0.256
                    ' shows as 26%.
                    PrintCentered(Pic1, Format(percent, "0%"), False, TextColour)
                Else
                    PrintCentered(Pic1, TextString, False, TextColour)
                End If
            End If

        Catch ex As Exception
            'not really needed
        End Try

    End Sub

    ''' <summary>
    ''' Writes text in a horizontally-centered manner.
    ''' </summary>
    ''' <param name="Pic1">Picturebox control to use</param>
    ''' <param name="TextString">Text to print</param>
    ''' <param name="Colour">Colour of the text</param>
    ''' <param name="FontSize">Optional font size to use for this call</param>
    ''' <param name="BoldFace">Optional boolean to denote whether to make the text bold or not</param>
    Public Sub PrintHorzCenter(ByRef Pic1 As clsPicBox, ByVal TextString As String, ByVal Colour As Color, Optional ByVal FontSize As Single = Nothing, Optional ByVal BoldFace As Boolean = False)
        ' Works on clsPicBox rather than PictureBox. Bold is turned off again after printing so
        ' later text on the same box is not bold, but a changed font size stays on the box.
        Try
            ' Nothing for a Single is 0, so omitting FontSize and passing 0 both keep the current
            ' size.
            If Not FontSize = Nothing Then Pic1.FontSize = FontSize
            Pic1.ForeColor = Colour
            If BoldFace = True Then Pic1.FontBold = True Else Pic1.FontBold = False
            ' For a box 200 wide and text 80 wide, CurrentX becomes 60. Text wider than the box
            ' gives a negative start.
            Pic1.CurrentX = ((Pic1.Width - Pic1.TextWidth(TextString)) / 2)
            Pic1.Print(TextString, False)
            Pic1.FontBold = False

        Catch ex As Exception
            'not really needed
        End Try
    End Sub

    ''' <summary>
    ''' draws text in the centre of a given control area using the object font
    ''' </summary>
    ''' <param name="Pic1">Picturebox UserControl to use</param>
    ''' <param name="TextString">Text to print</param>
    ''' <param name="ClearFirst">Boolean to say whether to clear the picturebox before first. Not DEFAULT behaviour, 
    ''' but needed to avoid re-entrancy issues.</param>
    ''' <param name="TextColour">The foreground colour to use for the text</param>
    Public Sub PrintCentered(ByRef Pic1 As PictureBox, ByVal TextString As String, ByVal ClearFirst As Boolean, ByVal TextColour As Color)
        Try
            ' Any failure here is ignored, so the bar is still shown without its text.
            cDraw.PrintDeadCenter(Pic1, TextString, ClearFirst, 0, TextColour, 0)
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
End Namespace
