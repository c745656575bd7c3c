' A user control for editing one ARGB colour, either a text foreground or a background, shown
' against sample text. Callers seed it through SetForeground or SetBackground, which store the
' default, current and sample colours, then redraw the samples and move the four channel scroll
' bars. Changes from the bars, the colour dialog or the defaults button update the current colour,
' redraw, and raise ChangedColour or SetToDefaults; the result is read back through NewColour. A
' SuppressUpdates flag stops the bars' change handlers from feeding back while the bars are being
' set from the colour. Exceptions are not rethrown but recorded as text in Errors.
Imports SJXmlP

Namespace Lorbeto
Public Class ucColour

#Region "Declarations"

    Private mvarDefaultColour As Color
    ''' <summary>
    ''' The colour being edited; NewColour returns it and ChangeCurrentColour starts from it when
    ''' one channel moves.
    ''' </summary>
    Private mvarCurrentColour As Color
    Private mvarSampleBG As Color
    Private mvarSampleFG As Color
    ''' <summary>
    ''' Nothing means the samples are drawn without a texture.
    ''' </summary>
    Private mvarSampleTexture As Bitmap
    ''' <summary>
    ''' True only while SetScrollBars writes the bars, so their ValueChanged handlers ignore those
    ''' writes.
    ''' </summary>
    Private SuppressUpdates As Boolean
    Private colErrors As New Collection
    Private Enum eScrollbars
        Red
        Green
        Blue
        Alpha
    End Enum

#End Region

#Region "Events"

    Public Event SetToDefaults()
    Public Event ChangedColour(NewColour As Color)

#End Region

#Region "Subs and Functions"

    ''' <summary>
    ''' Chooses which colour slot the edited colour takes in the main sample: background when True,
    ''' foreground when False.
    ''' </summary>
    Private ChangingBG As Boolean
    Public Sub SetForeground(DefaultColour As Color, CurrentColour As Color)
        SetColours(DefaultColour, CurrentColour, SystemColors.Window, SystemColors.WindowText, Nothing, False)
    End Sub

    Public Sub SetForeground(DefaultColour As Color, CurrentColour As Color, BackgroundTexture As Bitmap)
        SetColours(DefaultColour, CurrentColour, SystemColors.Window, SystemColors.WindowText, BackgroundTexture, False)
    End Sub

    Public Sub SetForeground(DefaultColour As Color, CurrentColour As Color, Background As Color)
        SetColours(DefaultColour, CurrentColour, Background, SystemColors.WindowText, Nothing, False)
    End Sub

    Public Sub SetForeground(DefaultColour As Color, CurrentColour As Color, Background As Color, Foreground As Color)
        SetColours(DefaultColour, CurrentColour, Background, Foreground, Nothing, False)
    End Sub

    Public Sub SetBackground(DefaultColour As Color, CurrentColour As Color, Foreground As Color)
        ' In background mode the sample background starts as the current colour; DisplaySample
        ' then uses mvarCurrentColour directly for that slot.
        SetColours(DefaultColour, CurrentColour, CurrentColour, Foreground, Nothing, True)
    End Sub

    Public Sub SetBackground(DefaultColour As Color, CurrentColour As Color, Foreground As Color, BackgroundTexture As Bitmap)
        SetColours(DefaultColour, CurrentColour, CurrentColour, Foreground, BackgroundTexture, True)
    End Sub

    ''' <summary>
    ''' Every public setter ends here, so each call clears the error list before drawing and syncing
    ''' the bars.
    ''' </summary>
    Private Sub SetColours(DefaultColour As Color, CurrentColour As Color, Background As Color, Foreground As Color, Texture As Bitmap, SettingBG As Boolean)
        mvarSampleTexture = Texture
        colErrors.Clear()
        ChangingBG = SettingBG
        mvarSampleBG = Background
        mvarSampleFG = Foreground
        mvarDefaultColour = DefaultColour
        mvarCurrentColour = CurrentColour

        DisplaySample()
        SetScrollBars()
    End Sub

    Private Sub cmdDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefaults.Click
        ' Only SetToDefaults is raised here, not ChangedColour, so listeners that need the new
        ' value must read NewColour.
        mvarCurrentColour = Color.FromArgb(mvarDefaultColour.ToArgb)
        DisplaySample()
        SetScrollBars()

        RaiseEvent SetToDefaults()
    End Sub

    Private Sub cmdPicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicker.Click
        Dim frmCols As New ColorDialog

        With frmCols
            .FullOpen = True
            .Color = Color.FromArgb(mvarCurrentColour.ToArgb)
            .SolidColorOnly = False

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The dialog gives an opaque colour, so the current alpha is kept.
                mvarCurrentColour = Color.FromArgb(mvarCurrentColour.A, .Color)
                SetScrollBars()
                RaiseEvent ChangedColour(mvarCurrentColour)
                DisplaySample()
            End If
        End With
    End Sub

    Private Sub SetScrollBars()
        Dim cCol As Color
        Dim iR As Integer
        Dim iG As Integer
        Dim iB As Integer
        Dim iA As Integer

        Try
            SuppressUpdates = True
            ' FromArgb of ToArgb yields a plain ARGB value, so each channel is read as a number
            ' from 0 to 255.
            cCol = Color.FromArgb(mvarCurrentColour.ToArgb)

            iR = cCol.R
            iG = cCol.G
            iB = cCol.B
            iA = cCol.A

            ' A value above a bar's Maximum makes this assignment throw; the message goes into
            ' Errors and any bars after it in this order keep their old values.
            HSRed.Value = iR
            HSBlue.Value = iB
            HSGreen.Value = iG
            HSAlpha.Value = iA
        Catch ex As Exception
            colErrors.Add(ex.Message & " in " & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        Finally
            ' Cleared even after a failed assignment, so the sliders keep changing the colour.
            SuppressUpdates = False
        End Try
    End Sub

    Private Sub DisplaySample()
        Try
            Dim DS As New clsDrawSample
            ' A regular-style copy of the control's font, disposed once both samples are drawn.
            Dim sampleFont As Font = New Font(Font, FontStyle.Regular)

            PicSample.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
            ' Layout None draws the texture once at the top left rather than tiled or stretched.
            PicSample.BackgroundImage = mvarSampleTexture

            If ChangingBG = True Then
                If mvarSampleTexture Is Nothing Then
                    ' The texture is passed on as well when present, so DrawSample gets it as a
                    ' separate argument besides the box's BackgroundImage.
                    DS.DrawSample(PicSample, sampleFont, mvarSampleFG, mvarCurrentColour, "Normal Text")
                Else
                    DS.DrawSample(PicSample, sampleFont, mvarSampleFG, mvarCurrentColour, "Normal Text", mvarSampleTexture)
                End If
            Else
                If mvarSampleTexture Is Nothing Then
                    DS.DrawSample(PicSample, sampleFont, mvarCurrentColour, mvarSampleBG, "Normal Text")
                Else
                    DS.DrawSample(PicSample, sampleFont, mvarCurrentColour, mvarSampleBG, "Normal Text", mvarSampleTexture)
                End If
            End If

            ' The second box always pairs the current colour with the sample foreground, whichever
            ' mode is active.
            DS.DrawSample(picSample2, sampleFont, mvarCurrentColour, mvarSampleFG, "Reversed Text")
            sampleFont.Dispose()
        Catch ex As Exception
            colErrors.Add(ex.Message & " in " & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub HSRed_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSRed.ValueChanged
        Dim iSelect As Integer

        If SuppressUpdates = False Then
            ' The bar's value is used as the channel value; ucColour_Load limits user movement to
            ' 0 through 255.
            iSelect = CType(sender, HScrollBar).Value
            ChangeCurrentColour(eScrollbars.Red, iSelect)
        End If
    End Sub

    Private Sub HSBlue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBlue.ValueChanged
        Dim iSelect As Integer

        If SuppressUpdates = False Then
            iSelect = CType(sender, HScrollBar).Value
            ChangeCurrentColour(eScrollbars.Blue, iSelect)
        End If
    End Sub

    Private Sub HSGreen_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSGreen.ValueChanged
        Dim iSelect As Integer

        If SuppressUpdates = False Then
            iSelect = CType(sender, HScrollBar).Value
            ChangeCurrentColour(eScrollbars.Green, iSelect)
        End If
    End Sub

    Private Sub HSAlpha_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSAlpha.ValueChanged
        Dim iSelect As Integer

        If SuppressUpdates = False Then
            iSelect = CType(sender, HScrollBar).Value
            ChangeCurrentColour(eScrollbars.Alpha, iSelect)
        End If
    End Sub

    Private Sub ChangeCurrentColour(eSelection As eScrollbars, NewValue As Integer)
        Dim iA As Integer
        Dim iR As Integer
        Dim iB As Integer
        Dim iG As Integer

        Try
            ' Starts from the current colour so only the selected channel changes.
            iR = NewColour.R
            iG = NewColour.G
            iB = NewColour.B
            iA = NewColour.A

            ' Example: current (A255, R10, G20, B30) and the red bar moved to 200 gives (A255,
            ' R200, G20, B30).
            Select Case eSelection
                Case eScrollbars.Blue
                    iB = NewValue
                Case eScrollbars.Green
                    iG = NewValue
                Case eScrollbars.Red
                    iR = NewValue
                ' Alpha is the only member left, so Case Else handles the alpha bar.
                Case Else
                    iA = NewValue
            End Select

            mvarCurrentColour = Color.FromArgb(iA, iR, iG, iB)
            ' The event fires before the redraw, so handlers see the new colour through both the
            ' argument and NewColour.
            RaiseEvent ChangedColour(mvarCurrentColour)
            DisplaySample()
        Catch ex As Exception
            colErrors.Add(ex.Message & " in " & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub ucColour_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'A scroll bar only reaches Maximum - LargeChange + 1 when dragged
        HSRed.Minimum = 0
        ' With LargeChange 10, the highest value a user can reach is 264 - 10 + 1 = 255, the
        ' largest channel value.
        HSRed.Maximum = 255 + 10 - 1
        HSRed.SmallChange = 1
        HSRed.LargeChange = 10

        HSGreen.Minimum = 0
        HSGreen.Maximum = 255 + 10 - 1
        HSGreen.SmallChange = 1
        HSGreen.LargeChange = 10

        HSBlue.Minimum = 0
        HSBlue.Maximum = 255 + 10 - 1
        HSBlue.SmallChange = 1
        HSBlue.LargeChange = 10

        HSAlpha.Minimum = 0
        HSAlpha.Maximum = 255 + 10 - 1
        HSAlpha.SmallChange = 1
        HSAlpha.LargeChange = 10
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the working colour, which the bars, dialog and defaults button replace.
    ''' </summary>
    Public ReadOnly Property NewColour() As Color
        Get
            Return mvarCurrentColour
        End Get
    End Property

    ''' <summary>
    ''' Each entry reads as the exception message followed by " in " and the method name; it is
    ''' emptied on each SetForeground or SetBackground call.
    ''' </summary>
    Public ReadOnly Property Errors() As Collection
        Get
            Return colErrors
        End Get
    End Property

#End Region

    Private Sub HSGreen_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HSGreen.Scroll

    End Sub

    Private Sub HSAlpha_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HSAlpha.Scroll

    End Sub

End Class
End Namespace
