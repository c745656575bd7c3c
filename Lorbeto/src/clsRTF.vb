' Converts between a RichTextBox's RTF and a bracket markup ([b]…[/b], [i], [u], [s], [h1], and
' opening-only [l], [r], [c]), and renders the box's contents as plain text, HTML or LaTeX.
' RTFToMarkup rewrites control words into bracket tags inside the raw RTF string, then loads the
' result into txtMain through RtfToTxt. The box drops the remaining control words, and the tags
' survive as ordinary text. MarkupToRTF works the other way: in a scratch box it selects the spans
' between tags, applies fonts, highlight and alignment, then strips the tags. txtMain is the
' shared working document, so SetRTF or RtfToTxt must fill it before the Get methods read it, and
' RTFToMarkup (also called from GetHTMLNew) replaces its content with markup text.
Imports System.Windows.Forms


Namespace Lorbeto
Public Class clsRTF
    ''' <summary>
    ''' The working document shared by SetRTF, the Append/Insert/Replace methods and the Get
    ''' methods; it is public, so callers can also read or set it directly.
    ''' </summary>
    Public txtMain As New RichTextBox
    ''' <summary>
    ''' Number of replacements made by the most recent ReplaceAll; reset to zero at the start of
    ''' each call and exposed through ReplaceCount.
    ''' </summary>
    Private mvarReplaceCount As Integer
    Private cLog As clsLog
    Private cSettings As clsSettings
    Private cText As clsText
    ''' <summary>
    ''' Highlight colour indices 1 to this value are handled in both directions, and
    ''' MarkupHighlightToRTF reads settings HighlightColour1 to HighlightColour9.
    ''' </summary>
    Private Const MaxHighlightCount As Integer = 9

    ''' <summary>
    ''' Holds messages of exceptions caught by GetHTML and GetHTMLNew; each of those calls clears it
    ''' first, so it only reflects the latest call.
    ''' </summary>
    Public cErrors As New Collection

    Private cXML As New SJXmlP.XMLClasses.clsXml

    ''' <summary>
    ''' Keeps the given log and settings objects for later calls and builds a clsText on the same
    ''' log, which MarkAllSentences uses to count tags.
    ''' </summary>
    Public Sub New(ByRef LoggingClass As clsLog, ByRef SettingsClass As clsSettings)
        Me.cLog = LoggingClass
        Me.cSettings = SettingsClass
        cText = New clsText(cLog)
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing, for an empty string, and for RTF that holds no visible text. Each
    ''' format block below is wrapped in its own Try, so a failure in one block is logged and the
    ''' other formats are still converted.
    ''' </summary>
    Public Function RTFToMarkup(ByVal strRTF As String) As String
        Dim cHtml As New clsHtml(cLog)
        Dim rtfTemp As New RichTextBox

        Try
            If strRTF Is Nothing Then
                Return ""
            End If
            If strRTF.Length = 0 Then
                Return ""
            End If

            Try
                ' The Rtf setter rejects text that is not valid RTF; loading it as plain text
                ' instead lets the empty-text check below still decide.
                rtfTemp.Rtf = strRTF
            Catch ex As Exception
                rtfTemp.Text = strRTF
            End Try

            If rtfTemp.Text.Length = 0 Then
                Return ""
            End If

            Try
                ' Escaped backslashes are parked as a placeholder so that literal text such as
                ' "\b", which RTF writes as "\\b", is not taken for a control word by the searches
                ' below; they are restored before parsing.
                strRTF = Replace(strRTF, "\\", "%%!%%")
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            ' \pard is parked so that neither the "\par " replacement nor the Split on "\par" in
            ' MarkAllSentences cuts it apart. Giving every \par a trailing space lets patterns
            ' such as "\highlight0\par " match.
            strRTF = Replace(strRTF, "\pard", "%%pard")
            strRTF = Replace(strRTF, "\par", "\par ")

            Try
                ' Each toggle is first moved to the end of its run of control words so that it is
                ' followed by a space, and only then is it replaced by a tag. For example,
                ' "\i\fs20 word" becomes "\fs20\i word", which then becomes "\fs20[i]word".
                If strRTF.Contains("\i") Then
                    strRTF = ShiftFormatting(strRTF, "\i0\")
                    strRTF = ShiftFormatting(strRTF, "\i\")
                    strRTF = Replace(strRTF, "\i0 ", "[/i]")
                    strRTF = Replace(strRTF, "\i ", "[i]")
                    strRTF = MarkAllSentences("[i]", "[/i]", strRTF)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Try
                If strRTF.Contains("\b") Then
                    strRTF = ShiftFormatting(strRTF, "\b0\")
                    strRTF = ShiftFormatting(strRTF, "\b\")
                    strRTF = Replace(strRTF, "\b0 ", "[/b]")
                    strRTF = Replace(strRTF, "\b ", "[b]")
                    strRTF = MarkAllSentences("[b]", "[/b]", strRTF)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Try
                If strRTF.Contains("\ul") Then
                    ' \ul0 ends underline as \ulnone does.
                    strRTF = Replace(strRTF, "\ul0", "\ulnone")
                    strRTF = ShiftFormatting(strRTF, "\ulnone\")
                    strRTF = ShiftFormatting(strRTF, "\ul\")
                    strRTF = Replace(strRTF, "\ulnone ", "[/u]")
                    strRTF = Replace(strRTF, "\ul ", "[u]")
                    strRTF = MarkAllSentences("[u]", "[/u]", strRTF)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Try
                If strRTF.Contains("\strike") Then
                    strRTF = ShiftFormatting(strRTF, "\strike0\")
                    strRTF = ShiftFormatting(strRTF, "\strike\")
                    strRTF = Replace(strRTF, "\strike0 ", "[/s]")
                    strRTF = Replace(strRTF, "\strike ", "[s]")
                    strRTF = MarkAllSentences("[s]", "[/s]", strRTF)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Try
                ' Every highlight index from 1 to MaxHighlightCount becomes the same [h1] tag, so
                ' the colour index is not carried into the markup; \highlight0 is the closing
                ' toggle.
                If strRTF.Contains("\highlight") Then
                    strRTF = ShiftFormatting(strRTF, "\highlight0\")
                    strRTF = Replace(strRTF, "\highlight0 ", "[/h1]")
                    strRTF = Replace(strRTF, "\highlight0\par ", "\par [/h1]")
                    For iColour As Integer = 1 To MaxHighlightCount
                        strRTF = ShiftFormatting(strRTF, "\highlight" & iColour & "\")
                        strRTF = Replace(strRTF, "\highlight" & iColour & " ", "[h1]")
                    Next
                    strRTF = MarkAllSentences("[h1]", "[/h1]", strRTF)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Try
                ' Alignment tags get no closing tags here; MarkupAlignmentToRTF treats each of
                ' them as running to the end of its line.
                If strRTF.Contains("\q") Then
                    strRTF = ShiftFormatting(strRTF, "\qr\")
                    strRTF = ShiftFormatting(strRTF, "\ql\")
                    strRTF = ShiftFormatting(strRTF, "\qc\")
                    strRTF = Replace(strRTF, "\qr ", "[r]")
                    strRTF = Replace(strRTF, "\ql ", "[l]")
                    strRTF = Replace(strRTF, "\qc ", "[c]")
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Try
                If strRTF.Contains("\colortbl") Then
                    Dim strColourTable As String = cHtml.ExtractWithTags(strRTF, "{\colortbl", ";}")
                    If strColourTable.Length > 0 Then
                        strColourTable = strColourTable.Replace("{", "[").Replace("}", "]")
                    End If
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Try
                ' The placeholders are restored before the string is parsed, so the box sees the
                ' original escapes and \pard words again.
                strRTF = Replace(strRTF, "%%!%%", "\\")
                strRTF = Replace(strRTF, "%%pard", "\pard")
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            ' Loading the rewritten RTF makes the box discard the remaining control words. Its
            ' text is the markup, and txtMain keeps that text afterwards.
            Return RtfToTxt(strRTF)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' On an unexpected error the caller gets the partly rewritten RTF string rather than
            ' markup.
            Return strRTF
        End Try
    End Function

    ''' <summary>
    ''' The tag replacements in RTFToMarkup only match a toggle followed by a space, such as "\i0 ".
    ''' This function moves each toggle to the end of the run of control words it starts, taken as
    ''' everything up to the next space. For Tagcode "\i0\", the run "\i0\fs20 " becomes "\fs20\i0
    ''' ". If the run already ends in the same toggle, as in "\i0\b\i0 ", this first gives "\b\i0\i0
    ''' " and the merge step reduces it to "\b\i0 ".
    ''' </summary>
    Private Function ShiftFormatting(ByVal strRTF As String, ByVal Tagcode As String) As String
        'Identify all  letters after a backslash then space/punctuation marks.
        'If all comprise of any char in list then move them to the start of the section

        Dim i As Integer
        Dim iSpace As Integer
        Dim strOrig As String
        Dim strReplace As String
        Dim strReset As String

        ' The reset word is the tag without its backslashes, for example "\i0\" gives "\i0".
        strReset = "\" & Replace(Tagcode, "\", "")

        i = InStr(strRTF, Tagcode)
        Do While i > 0
            iSpace = InStr(i, strRTF, " ")
            strOrig = Mid(strRTF, i, iSpace - i + 1)

            strReplace = Replace(strOrig, Tagcode, "\").Trim & strReset & " "


            'OK now lets combine the ques into one
            If strReplace.Contains(Tagcode) Then
                strReplace = Replace(strReplace, Tagcode, "\")
            End If

            ' Every copy of the same run is rewritten at once. The search then restarts from the
            ' beginning, and the loop ends once no Tagcode is left in the text.
            strRTF = Replace(strRTF, strOrig, strReplace)

            i = InStr(strRTF, Tagcode)
        Loop

        Return strRTF
    End Function

    ''' <summary>
    ''' Balances the tags inside each paragraph (the pieces between "\par"), so no span crosses a
    ''' paragraph mark. A span left open is closed at the end of its paragraph and reopened at the
    ''' start of the next through blnAddOpeningTag. For example, "[b]one\par two[/b]" becomes
    ''' "[b]one[/b]\par[b] two[/b]": the first piece has one open and no close, so it gets a close
    ''' tag; the second piece gets an open tag, after which its counts match.
    ''' </summary>
    Private Function MarkAllSentences(ByVal OpenTag As String, ByVal CloseTag As String, ByVal strRTF As String) As String
        Dim strLines() As String
        Dim strLine As String

        'first lets go through and add  tags to the start of each par and close tags at end of each par
        strLines = Split(strRTF, "\par")

        Dim iOpenCount As Integer
        Dim iCloseCount As Integer
        Dim blnAddOpeningTag As Boolean

        ' If neither tag occurs, the string is returned untouched and no split or join is done.
        If strRTF.Contains(OpenTag) Or strRTF.Contains(CloseTag) Then
            For iLine As Integer = 0 To strLines.Length - 1
                strLine = strLines(iLine)
                If blnAddOpeningTag Then
                    strLine = OpenTag & strLine
                    blnAddOpeningTag = False
                End If

                iOpenCount = cText.CountStringInString(strLine, OpenTag)
                iCloseCount = cText.CountStringInString(strLine, CloseTag)

                ' Equal counts can still be out of order, as in "a[/b] c [b]d", where the close
                ' tag comes first. That piece is wrapped as "[b]a[/b] c [b]d[/b]" and the span is
                ' reopened on the next piece. With no tags at all, both InStr calls return 0 and
                ' the piece is left unchanged.
                If iOpenCount = iCloseCount Then
                    'Complete pair of tags on the line.
                    'check if they are out of sequence
                    If InStr(strLine, OpenTag) > InStr(strLine, CloseTag) Then
                        strLine = OpenTag & strLine & CloseTag
                        blnAddOpeningTag = True
                    End If
                ElseIf iOpenCount > iCloseCount Then
                    'have an extra open tag on the line - add a close tag
                    For l As Integer = 1 To iOpenCount - iCloseCount
                        strLine = strLine & CloseTag
                    Next
                    blnAddOpeningTag = True
                ElseIf iOpenCount < iCloseCount Then
                    'have an extra close tag on the line - add an open tag
                    For l As Integer = 1 To iCloseCount - iOpenCount
                        strLine = OpenTag & strLine
                    Next
                End If

                strLines(iLine) = strLine
            Next
            strRTF = Join(strLines, "\par")
        End If

        Return strRTF
    End Function

    ''' <summary>
    ''' Builds the RTF in a scratch box set to the editor font from settings, falling back to the
    ''' scratch box's own default font. The markup goes in as plain text, and each step then formats
    ''' the spans between its tags and removes those tags: bold, italic, underline and strikeout
    ''' first, then highlight, then alignment.
    ''' </summary>
    Public Function MarkupToRTF(ByVal strMarkup As String) As String
        Dim rtfTemp As New RichTextBox
        Dim strFontName As String = cSettings.sGet("EditorFontName", rtfTemp.Font.Name)
        Dim sngFontSize As Single = cSettings.sGet("EditorFontSize", rtfTemp.Font.Size)
        rtfTemp.Font = New Font(strFontName, sngFontSize)
        rtfTemp.Text = strMarkup

        MarkupFontToRTF(rtfTemp, "b", FontStyle.Bold)
        MarkupFontToRTF(rtfTemp, "i", FontStyle.Italic)
        MarkupFontToRTF(rtfTemp, "u", FontStyle.Underline)
        MarkupFontToRTF(rtfTemp, "s", FontStyle.Strikeout)
        MarkupHighlightToRTF(rtfTemp)
        MarkupAlignmentToRTF(rtfTemp, "l", HorizontalAlignment.Left)
        MarkupAlignmentToRTF(rtfTemp, "r", HorizontalAlignment.Right)
        MarkupAlignmentToRTF(rtfTemp, "c", HorizontalAlignment.Center)

        Return rtfTemp.Rtf
    End Function

    ''' <summary>
    ''' Pass 1 handles tags followed by a space and pass 2 handles bare tags, so "[c] Title" loses
    ''' its space as well. For text "[c]Title" followed by a line feed, iStart is 1 and iEnd is 9,
    ''' so Select(0, 8) centres "[c]Title".
    ''' </summary>
    Private Sub MarkupAlignmentToRTF(ByRef RTF As RichTextBox, ByVal AlignChar As String, ByVal Align As HorizontalAlignment)
        Dim strOpenTag As String
        Dim strCloseTag As String

        For iPass As Integer = 1 To 2
            ' A paragraph ends at its line end, the last one at the end of the text.
            strCloseTag = vbLf
            If iPass = 1 Then
                strOpenTag = "[" & AlignChar & "] "
            Else
                strOpenTag = "[" & AlignChar & "]"
            End If

            If RTF.Text.Contains(strOpenTag) Then
                Dim iStart As Integer = InStr(RTF.Text, strOpenTag)
                Do While iStart > 0
                    Dim iEnd As Integer = InStr(iStart, RTF.Text & strCloseTag, strCloseTag)
                    If iEnd > iStart Then
                        RTF.Select(iStart - 1, iEnd - iStart)
                        RTF.SelectionAlignment = Align
                    End If
                    ' The tags are still in the text during this loop because they are only
                    ' removed afterwards, so the positions found stay valid; each new search
                    ' starts one character past the previous tag.
                    iStart = InStr(iStart + 1, RTF.Text, strOpenTag)
                Loop
                ' The tags are removed from the RTF source rather than from Text, because
                ' assigning Text would drop the alignment just applied.
                RTF.Rtf = RTF.Rtf.Replace(strOpenTag, "")
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each colour index, every span from an open tag up to its close tag gets the background
    ''' colour stored in setting "HighlightColour" plus the index, or Color.Empty if that setting is
    ''' absent. As with alignment, pass 1 handles tags followed by a space and pass 2 bare tags. For
    ''' "[h1]hi[/h1]", iStart is 1 and iEnd is 7, so Select(0, 6) colours "[h1]hi", and the tags are
    ''' then cut out of the RTF.
    ''' </summary>
    Private Sub MarkupHighlightToRTF(ByRef RTF As RichTextBox)
        Dim strOpenTag As String
        Dim strCloseTag As String

        For iPass As Integer = 1 To 2
            For iColour As Integer = 1 To MaxHighlightCount
                If iPass = 1 Then
                    strOpenTag = "[h" & iColour & "] "
                    strCloseTag = "[/h" & iColour & "] "
                Else
                    strOpenTag = "[h" & iColour & "]"
                    strCloseTag = "[/h" & iColour & "]"
                End If

                If RTF.Text.Contains(strOpenTag) Then
                    Dim iStart As Integer = InStr(RTF.Text, strOpenTag)
                    Do While iStart > 0
                        Dim iEnd As Integer = InStr(iStart, RTF.Text, strCloseTag)
                        If iEnd > iStart Then
                            RTF.Select(iStart - 1, iEnd - iStart)
                            RTF.SelectionBackColor = cSettings.sGet("HighlightColour" & iColour, Color.Empty)
                        End If
                        iStart = InStr(iStart + 1, RTF.Text, strOpenTag)
                    Loop
                    RTF.Rtf = RTF.Rtf.Replace(strOpenTag, "")
                    RTF.Rtf = RTF.Rtf.Replace(strCloseTag, "")
                End If
            Next
        Next
        ' A bare "[/h]" has no index, so none of the passes above removes it; it is stripped here.
        RTF.Rtf = RTF.Rtf.Replace("[/h]", "")
    End Sub

    ''' <summary>
    ''' Formats each span from an open tag up to the first following close tag. For "[b]x[/b]",
    ''' iStart is 1 and iEnd is 5, so Select(0, 4) covers "[b]x" and includes the open tag, which is
    ''' removed afterwards. Tags are cut from the RTF source so that the new fonts are kept.
    ''' </summary>
    Private Sub MarkupFontToRTF(ByRef RTF As RichTextBox, ByVal TagText As String, ByVal Style As FontStyle)
        Dim strOpenTag As String = "[" & TagText & "]"

        If RTF.Text.Contains(strOpenTag) Then
            Dim strCloseTag As String = "[/" & TagText & "]"
            Dim iStart As Integer = InStr(RTF.Text, strOpenTag)
            Do While iStart > 0
                Dim iEnd As Integer = InStr(iStart, RTF.Text, strCloseTag)
                If iEnd > iStart Then
                    RTF.Select(iStart - 1, iEnd - iStart)
                    ' The style is added to the selection's own font, so nested tags keep both
                    ' styles; a selection in several fonts takes the box's font.
                    Dim oFont As Font = If(RTF.SelectionFont, RTF.Font)
                    RTF.SelectionFont = New Font(oFont, oFont.Style Or Style)
                End If
                iStart = InStr(iStart + 1, RTF.Text, strOpenTag)
            Loop
            RTF.Rtf = RTF.Rtf.Replace(strOpenTag, "")
            RTF.Rtf = RTF.Rtf.Replace(strCloseTag, "")
        End If
    End Sub

    ''' <summary>
    ''' Replaces txtMain's content with the given RTF or text and returns the box's plain text; an
    ''' error is logged and gives an empty string.
    ''' </summary>
    Public Function RtfToTxt(ByVal RTF As String) As String
        Dim strPlain As String = ""
        Try
            SetRTF(RTF)
            strPlain = GetPlain()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return strPlain
    End Function

    ''' <summary>
    ''' Loads the RTF into txtMain and converts it with GetHTMLNew, which in turn reloads txtMain
    ''' with the markup text.
    ''' </summary>
    Public Function RtfToHTML(ByVal RTF As String, ByVal IgnoreDocFont As Boolean) As String
        Dim strHtml As String = ""
        Try
            SetRTF(RTF)
            strHtml = GetHTMLNew(IgnoreDocFont)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return strHtml
    End Function

    Public ReadOnly Property ReplaceCount As Integer
        Get
            Return mvarReplaceCount
        End Get
    End Property
    ''' <summary>
    ''' Only strings that contain "\rtf", in any case, are parsed as RTF; other strings, and RTF the
    ''' box rejects, are loaded as plain text. A Nothing argument makes ToLower throw, and that
    ''' exception is logged with the box left as it was.
    ''' </summary>
    Public Sub SetRTF(ByVal RTFText As String)
        Try
            If RTFText.ToLower.Contains("\rtf") Then
                Try
                    txtMain.Rtf = RTFText
                Catch ex As Exception
                    txtMain.Text = RTFText
                End Try
            Else
                txtMain.Text = RTFText
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' An empty selection at the end places the insert there. The inserted range is then selected
    ''' to left-align its paragraphs, and the caret is returned to the start of the box.
    ''' </summary>
    Public Sub AppendPlainText(ByVal strPlainText As String)
        ' appends text to end of existing. Highlights new insert
        Try
            Dim TextLen As Integer = txtMain.Text.Length
            txtMain.Select(TextLen, 0)
            'move caret to the end of the current text

            txtMain.SelectedText = strPlainText

            txtMain.Select(TextLen, Len(strPlainText))

            txtMain.SelectionAlignment = HorizontalAlignment.Left

            txtMain.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The RTF is pasted at the end through SelectedRtf, left alignment is applied at the selection
    ''' the paste leaves, and the caret is moved back to the start.
    ''' </summary>
    Public Sub AppendRTF(ByVal strRTF As String)
        'appends text to current text with RTFmodifications
        'no highlight
        Try
            txtMain.Select(txtMain.Text.Length, 0)
            'move caret to the end of the current text

            txtMain.SelectedRtf = strRTF

            txtMain.SelectionAlignment = HorizontalAlignment.Left

            txtMain.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' The selected span is measured from the box's text length after the insert rather than from
    ''' the argument's length, so it covers exactly what the box stored; the whole span is centred.
    ''' </summary>
    Public Sub AppendPlainTextCentered(ByVal strPlainText As String)
        ' appends text to end of existing. Highlights new insert
        Try
            txtMain.Select(txtMain.Text.Length, 0)
            'move caret to the end of the current text
            Dim iStart As Integer = txtMain.SelectionStart
            txtMain.SelectedText = strPlainText

            txtMain.Select(iStart, txtMain.Text.Length - iStart)

            txtMain.SelectionAlignment = HorizontalAlignment.Center

            txtMain.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts at the very start of the box, applies left alignment at the selection the insert
    ''' leaves, and moves the caret back to position 0.
    ''' </summary>
    Public Sub InsertPlainText(ByVal strPlainText As String)
        Try
            txtMain.Select(0, 0)

            txtMain.SelectedText = strPlainText

            txtMain.SelectionAlignment = HorizontalAlignment.Left

            txtMain.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Pastes RTF at the start of the box with the same alignment and caret handling as
    ''' InsertPlainText.
    ''' </summary>
    Public Sub InsertRTF(ByVal strRTF As String)
        'no highlight
        Try
            txtMain.Select(0, 0)

            txtMain.SelectedRtf = strRTF

            txtMain.SelectionAlignment = HorizontalAlignment.Left

            txtMain.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces matches one at a time inside the box, so the formatting around them stays in place;
    ''' case-insensitive searching uses vbTextCompare. Each new search starts after the replacement
    ''' just written, so inserted text is not searched again. For example, with text "aaa", "a"
    ''' replaced by "bb": matches are found at 1, 3 and 5, giving "bbbbbb", and the loop exits when
    ''' 5 + 2 exceeds the length 6, so ReplaceCount is 3.
    ''' </summary>
    Public Sub ReplaceAll(ByVal SearchString As String, ByVal ReplaceWith As String, ByVal Sensitive As Boolean)
        Try
            Dim CursorLoc As Integer
            Dim OldCursor As Integer
            Dim lngReplaceLen As Integer
            Dim txtLen As Integer


            mvarReplaceCount = 0
            'find the first instance of the cursor
            If Sensitive Then
                CursorLoc = InStr(1, txtMain.Text, SearchString)
            Else
                CursorLoc = InStr(1, txtMain.Text, SearchString, vbTextCompare)
            End If

            If CursorLoc > 0 Then
                'get length of replace string
                lngReplaceLen = Len(ReplaceWith)

                Do While CursorLoc > 0
                    ' InStr positions are 1-based; ReplaceAt takes a 0-based index. The text found
                    ' is passed as it stands, so a match in another case is replaced too.
                    ReplaceAt(CursorLoc - 1, Mid(txtMain.Text, CursorLoc, Len(SearchString)), ReplaceWith)

                    txtLen = Len(txtMain.Text)

                    mvarReplaceCount = mvarReplaceCount + 1
                    ' Stops once the next search would start beyond the end of the text.
                    If CursorLoc + lngReplaceLen > txtLen Then
                        Exit Do
                    End If

                    'look for next instance
                    OldCursor = CursorLoc
                    If Sensitive Then
                        CursorLoc = InStr(CursorLoc + lngReplaceLen, txtMain.Text, SearchString)
                    Else
                        CursorLoc = InStr(CursorLoc + lngReplaceLen, txtMain.Text, SearchString, vbTextCompare)
                    End If
                    ' Stops if a search does not move forward. After an empty replacement the next
                    ' match may start where the last one did, as the text there got shorter.
                    If CursorLoc < OldCursor Or (CursorLoc = OldCursor And SearchString = "") Then
                        Exit Do
                    End If
                Loop
                txtMain.Select(0, 0)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the box's RTF, or "" if reading it fails.
    ''' </summary>
    Public Function GetRTF() As String
        Dim strRTF As String
        strRTF = ""
        Try
            strRTF = txtMain.Rtf
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return strRTF
    End Function
    ''' <summary>
    ''' Returns the box's text with a single space removed after each CR LF, so "a" CR LF " b"
    ''' becomes "a" CR LF "b".
    ''' </summary>
    Public Function GetPlain() As String
        Dim strPlain As String
        strPlain = ""
        Try
            strPlain = txtMain.Text
            strPlain = Replace(strPlain, vbCrLf & " ", vbCrLf)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return strPlain
    End Function

    ''' <summary>
    ''' Builds HTML by selecting one character at a time and reading its font. A &lt;p&gt; element
    ''' is opened whenever the font name changes and again after each line end, and &lt;i&gt;,
    ''' &lt;b&gt;, &lt;u&gt; and &lt;s&gt; are opened and closed as the character's style changes.
    ''' Text starting with "&lt;html&gt;" in any case is returned without those six characters. Text
    ''' starting with exactly "&lt;TEX&gt;" gives "".
    ''' </summary>
    Public Function GetHTML(ByVal IgnoreDocFont As Boolean) As String
        Dim strHtml = ""
        If txtMain.TextLength = 0 Then
            Return ""
        End If

        Dim strText As String
        Dim lngAsc As Integer
        Dim LeftSingleQuote As Char = Chr(145)
        Dim RightSingleQuote As Char = Chr(146)
        Dim LeftDoubleQuote As Char = Chr(147)
        Dim RightDoubleQuote As Char = Chr(148)
        Dim blnItalic As Boolean
        Dim blnBold As Boolean
        Dim blnstrike As Boolean
        Dim blnunderl As Boolean
        Dim sbOut As System.Text.StringBuilder
        ' 122 is the code of 'z'; characters above it, including { | } ~, are written as numeric
        ' references such as "&#233;".
        Dim MaxAsc As Integer = 122
        Dim strOpenFont As String = ""
        Dim strFontName As String = ""
        Dim fntDoc As Font

        cErrors.Clear()
        Try
            strText = txtMain.Text

            If strText.ToLower.StartsWith("<html>") Then
                strText = strText.Substring(6)
                strHtml = strText
            ElseIf strText.StartsWith("<TEX>") Then
                strHtml = ""
            Else

                sbOut = New System.Text.StringBuilder
                Dim blnUnicode As Boolean

                Dim UnicodeTags As System.Text.RegularExpressions.Regex
                UnicodeTags = New System.Text.RegularExpressions.Regex("\\u\d+")
                Dim strUnicodeTags As String = ""

                blnUnicode = False
                ' Placeholder for the document font; it is replaced at the first character by that
                ' character's font in Regular style.
                fntDoc = New Font("Arial", 10)

                'Find out which mode we should perform the extraction of the text.
                'In windows mode we will look for the ANSI character code, using regular extracts

                Dim idx As Integer
                For idx = 0 To 9
                    If InStr(txtMain.Rtf, "\u" & idx, CompareMethod.Text) > 0 Then
                        'rb.rtf code or "Unicode", extract how we would for a Unicode string.
                        blnUnicode = True
                        Exit For
                    End If
                Next

                If InStr(txtMain.Rtf, "\'", vbBinaryCompare) > 0 Then
                    blnUnicode = True
                End If

                Dim i As Integer
                Dim strNext As String
                Dim fntNext As Font
                txtMain.SuspendLayout()
                Try
                    ' Selecting each character in turn is what gives access to its font; the
                    ' selection is left on the last character when the loop ends.
                    For i = 0 To txtMain.TextLength - 1

                        txtMain.Select(i, 1)

                        strNext = txtMain.SelectedText

                        If blnUnicode Then
                            lngAsc = AscW(strNext)
                        Else
                            lngAsc = Asc(strNext)
                        End If

                        If blnUnicode Then
                            strUnicodeTags = txtMain.SelectedRtf
                        End If
                        fntNext = txtMain.SelectionFont

                        If i = 0 Then
                            fntDoc = New Font(fntNext, FontStyle.Regular)
                        End If

                        ' The opening tag is remembered in strOpenFont so that the same paragraph
                        ' style can be reopened after every line end.
                        If fntNext.Name <> strFontName Then
                            If strFontName <> "" Then
                                sbOut.Append("</p>")
                            End If
                            strFontName = fntNext.Name


                            ' With IgnoreDocFont, runs in the first character's font name and size
                            ' use the 'Para' class instead of an inline font style; the style
                            ' attribute is not compared.
                            If IgnoreDocFont And fntNext.Name = fntDoc.Name And fntNext.Size = fntDoc.Size Then
                                strOpenFont = "<p class='Para'>"
                            Else
                                strOpenFont = "<p style='font-family:" & strFontName & ";font-size:" & Math.Round(fntNext.SizeInPoints, 1) & "pt'>"
                            End If


                            sbOut.Append(strOpenFont)
                        End If


                        If fntNext.Italic Then
                            If Not blnItalic Then
                                sbOut.Append("<i>")
                                blnItalic = True
                            End If
                        Else
                            If blnItalic Then
                                sbOut.Append("</i>")
                                blnItalic = False
                            End If
                        End If

                        If fntNext.Bold Then
                            If Not blnBold Then
                                sbOut.Append("<b>")
                                blnBold = True
                            End If
                        Else
                            If blnBold Then
                                sbOut.Append("</b>")
                                blnBold = False
                            End If
                        End If


                        If fntNext.Underline Then
                            If Not blnunderl Then
                                sbOut.Append("<u>")
                                blnunderl = True
                            End If
                        Else
                            If blnunderl Then
                                sbOut.Append("</u>")
                                blnunderl = False
                            End If
                        End If
                        If fntNext.Strikeout Then
                            If Not blnstrike Then
                                sbOut.Append("<s>")
                                blnstrike = True
                            End If
                        Else
                            If blnstrike Then
                                sbOut.Append("</s>")
                                blnstrike = False
                            End If
                        End If

                        ' A line end closes all open inline tags so that none of them spans a
                        ' </p>. Because the flags are reset, the tags are reopened on the next
                        ' character that still has that style.
                        If strNext = vbCr Or strNext = vbLf Then
                            If blnItalic Then
                                sbOut.Append("</i>")
                                blnItalic = False
                            End If
                            If blnBold Then
                                sbOut.Append("</b>")
                                blnBold = False
                            End If
                            If blnstrike Then
                                sbOut.Append("</s>")
                                blnstrike = False
                            End If
                            If blnunderl Then
                                sbOut.Append("</u>")
                                blnunderl = False
                            End If
                            sbOut.Append("</p>" & vbNewLine)
                            sbOut.Append(strOpenFont)
                        Else
                            If strNext = LeftSingleQuote Then
                                strNext = "&lsquo;"
                            ElseIf strNext = LeftDoubleQuote Then
                                strNext = "&ldquo;"
                            ElseIf strNext = RightSingleQuote Then
                                strNext = "&rsquo;"
                            ElseIf strNext = RightDoubleQuote Then
                                strNext = "&rdquo;"
                            ElseIf strNext = "<" Then
                                strNext = "&lt;"
                            ElseIf strNext = ">" Then
                                strNext = "&gt;"
                            End If


                            If blnUnicode Then
                                If UnicodeTags.IsMatch(strUnicodeTags) Then
                                    strNext = "&#" & lngAsc & ";"
                                Else
                                    If lngAsc > MaxAsc Then
                                        strNext = "&#" & lngAsc & ";"
                                    End If
                                End If

                            Else
                                If lngAsc > MaxAsc Then
                                    strNext = "&#" & lngAsc & ";"
                                End If
                            End If

                            sbOut.Append(strNext)

                        End If

                    Next

                Catch ex As Exception
                    cErrors.Add(ex.Message)
                    cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try

                sbOut.Append("</p>")


                If blnItalic Then
                    sbOut.Append("</i>")
                End If
                If blnBold Then
                    sbOut.Append("</b>")
                End If
                If blnunderl Then
                    sbOut.Append("</u>")
                End If

                strHtml = sbOut.ToString

                txtMain.ResumeLayout()

            End If

            ' These replacements run on every branch, including raw <html> text: "..." and
            ' Chr(133) become &hellip;, "--" becomes &mdash;, and "(c)" in any case becomes
            ' &copy;.
            strHtml = Replace(strHtml, Chr(133), "&hellip;")
            strHtml = Replace(strHtml, "...", "&hellip;")
            strHtml = Replace(strHtml, "--", "&mdash;") 'replace double hyphens with mdash
            strHtml = Replace(strHtml, Chr(169), "&copy;")
            strHtml = Replace(strHtml, "(c)", "&copy;", 1, -1, CompareMethod.Text)

            Dim num As Integer
            ' Any of Chr(161) to Chr(255) still present, for example in the raw <html> branch, is
            ' turned into a numeric reference.
            For num = 161 To 255
                If strHtml.Contains(Chr(num)) Then
                    ' The number is padded to four digits, so code 161 gives "&#0161;", which is
                    ' still a valid numeric reference.
                    strHtml = strHtml.Replace(Chr(num), "&#" & Format(num, "0000") & ";")
                End If
            Next

        Catch ex As Exception
            cErrors.Add(ex.Message)
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return strHtml
    End Function

    ''' <summary>
    ''' Produces HTML from the bracket markup instead of walking the characters. Because RTFToMarkup
    ''' loads the markup into txtMain, the box afterwards holds the markup as plain text, not the
    ''' original formatting. Text starting with "&lt;html&gt;" in any case is passed through without
    ''' those six characters and is not wrapped in paragraphs. Text starting with exactly
    ''' "&lt;TEX&gt;" gives "".
    ''' </summary>
    Public Function GetHTMLNew(ByVal IgnoreDocFont As Boolean) As String
        Dim strHtml = ""

        Dim strMarkup = ""
        If txtMain.TextLength = 0 Then
            Return ""
        End If

        Dim strText As String

        Dim blnUnicode As Boolean
        cErrors.Clear()
        Try
            strText = txtMain.Text
            Dim blnUnicode2 As Boolean = False
            If strText.ToLower.StartsWith("<html>") Then
                strHtml = strText.Substring(6)
                ' blnUnicode is set only on this branch; it stops the paragraph wrapping below
                ' from running over raw HTML.
                blnUnicode = True
            ElseIf strText.StartsWith("<TEX>") Then
                strHtml = ""
            Else

                Dim cText = New clsText(cLog)
                strMarkup = RTFToMarkup(txtMain.Rtf)

                ' Passes the markup to cText.StripBetweenTags with each TEX, RTF, image and URL
                ' start and end marker pair.
                cText.StripBetweenTags(strMarkup, "<TEX ", "/TEX>")
                cText.StripBetweenTags(strMarkup, "<tex ", "/tex>")
                cText.StripBetweenTags(strMarkup, "<RTF ", " /RTF>")
                cText.StripBetweenTags(strMarkup, "<rtf ", " /rtf>")
                cText.StripBetweenTags(strMarkup, "<rtf img", " /img>")
                cText.StripBetweenTags(strMarkup, "<rtf url", " /url>")

                Dim LeftSingleQuote As Char = Chr(145)
                Dim RightSingleQuote As Char = Chr(146)
                Dim LeftDoubleQuote As Char = Chr(147)
                Dim RightDoubleQuote As Char = Chr(148)


                Dim j As Integer
                Dim strMatch As String
                Dim MaxAsc As Integer = 122

                Try
                    strHtml = strMarkup
                    'Now that the other markup codes have been converted to RTF, convert to html tags

                    strHtml = Replace(strHtml, "[h1]", "")
                    ' Highlight tags are dropped, so highlighting does not reach the HTML.
                    strHtml = Replace(strHtml, "[/h1]", "")

                    'Next swap the charas for themselves to prevet escape characters
                    strHtml = Replace(strHtml, "<", "&lt;")
                    ' < and > are escaped before the bracket tags become HTML tags, so only the
                    ' generated tags remain real markup.
                    strHtml = Replace(strHtml, ">", "&gt;")

                    strHtml = ReplaceMarkupTags(strHtml, "i", "i")
                    strHtml = ReplaceMarkupTags(strHtml, "b", "b")
                    strHtml = ReplaceMarkupTags(strHtml, "u", "u")
                    strHtml = ReplaceMarkupTags(strHtml, "s", "s")


                    strHtml = Replace(strHtml, LeftSingleQuote, "&lsquo;")
                    strHtml = Replace(strHtml, LeftDoubleQuote, "&ldquo;")
                    strHtml = Replace(strHtml, RightSingleQuote, "&rsquo;")
                    strHtml = Replace(strHtml, RightDoubleQuote, "&rdquo;")

                    Dim lngAsc As Integer
                    Dim blnFinished = False
                    Dim blnFoundMatch As Boolean = False
                    ' Each pass finds the first character above code 122 ('z'), replaces all its
                    ' copies (code 233 becomes "&#233;") and starts over. An entity holds only
                    ' '&', '#', digits and ';', so the loop ends. Note that { | } ~ are also above
                    ' 122.
                    Do
                        blnFoundMatch = False
                        For j = 0 To strHtml.Length - 1
                            strMatch = strHtml.Substring(j, 1)

                            Try
                                lngAsc = AscW(strMatch)
                                If lngAsc > MaxAsc Then
                                    ' Recording that references were made lets the Chr(161) to
                                    ' Chr(255) pass below be skipped, since every character above
                                    ' 122 has already been converted here.
                                    blnUnicode2 = True
                                    strHtml = strHtml.Replace(strMatch, "&#" & lngAsc & ";")
                                    blnFoundMatch = True
                                    Exit For
                                End If

                            Catch ex As Exception
                                cErrors.Add(ex.Message)
                                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                            End Try

                        Next

                        If Not blnFoundMatch Then
                            blnFinished = True
                        End If
                    Loop Until blnFinished

                Catch ex As Exception
                    cErrors.Add(ex.Message)
                    cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try

            End If

            If Not blnUnicode Then
                ' Each line becomes its own 'Para' paragraph, so "a" LF "b" gives "<p
                ' class='Para'>a</p>" CR LF "<p class='Para'>b</p>". CR LF is first folded to LF
                ' so that it yields one break, not two.
                strHtml = "<p class='Para'>" & strHtml
                strHtml = Replace(strHtml, vbCrLf, vbLf)
                strHtml = Replace(strHtml, vbLf, "</p>" & vbCrLf & "<p class='Para'>")
                strHtml = strHtml & "</p>"

            End If



            strHtml = Replace(strHtml, Chr(133), "&hellip;")
            strHtml = Replace(strHtml, "...", "&hellip;")
            strHtml = Replace(strHtml, "--", "&mdash;") 'replace double hyphens with mdash
            strHtml = Replace(strHtml, Chr(169), "&copy;")
            strHtml = Replace(strHtml, "(c)", "&copy;", 1, -1, CompareMethod.Text)

            If blnUnicode2 = False Then
                Dim num As Integer
                For num = 161 To 255
                    If strHtml.Contains(Chr(num)) Then
                        strHtml = strHtml.Replace(Chr(num), "&#" & Format(num, "0000") & ";")
                    End If
                Next

            End If

            ' When the last <i> comes after the last </i>, any <b>, <u> or <i> opened directly
            ' before a </p> is removed.
            If InStrRev(strHtml, "<i>") > InStrRev(strHtml, "</i>") Then
                strHtml = Replace(strHtml, "<b></p>", "</p>")
                strHtml = Replace(strHtml, "<u></p>", "</p>")
                strHtml = Replace(strHtml, "<i></p>", "</p>")
            End If
        Catch ex As Exception
            cErrors.Add(ex.Message)
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return strHtml
    End Function

    ''' <summary>
    ''' Turns "[x]" into "&lt;y&gt;" and "[/x]" into "&lt;/y&gt;", where x is TagLetterOnly and y is
    ''' HTMLEquivString.
    ''' </summary>
    Private Function ReplaceMarkupTags(ByVal strMarkup As String, ByVal TagLetterOnly As String, ByVal HTMLEquivString As String) As String
        Dim strReturn As String = Replace(strMarkup, "[" & TagLetterOnly & "]", "<" & HTMLEquivString & ">")
        strReturn = Replace(strReturn, "[/" & TagLetterOnly & "]", "</" & HTMLEquivString & ">")
        Return strReturn
    End Function

    Public Function GetLaTeX(ByVal IgnoreDocFont As Boolean) As String
        Dim strTex = ""
        Dim cText = New clsText(cLog)
        Try
            Dim strText As String
            strText = txtMain.Text
            If strText.StartsWith("<TEX>") Then
                strText = strText.Substring(5)
                strTex = strText
            Else

                Dim blnItalic As Boolean
                Dim blnBold As Boolean
                Dim blnstrike As Boolean
                Dim blnunderl As Boolean
                Dim sbOut As System.Text.StringBuilder

                sbOut = New System.Text.StringBuilder

                Dim intCount As Integer
                Dim strNext As String
                Dim lngAsc As Integer
                Dim MaxAsc As Integer = 122
                Dim blnUnicode As Boolean
                Dim strFontName As String = ""
                Dim strUnicodeTags As String = ""

                Dim UnicodeTags = New System.Text.RegularExpressions.Regex("\\u\d+")

                'Find out which mode we should perform the extraction of the text.
                'In windows mode we will look for the ANSI character code, using regular extracts

                Dim fntNext As Font
                Dim idx As Integer

                ' Unicode mode is detected the same way as in GetHTML.
                For idx = 0 To 9
                    If InStr(txtMain.Rtf, "\u" & idx, CompareMethod.Text) > 0 Then
                        'rb.rtf code or "Unicode", extract how we would for a Unicode string.
                        blnUnicode = True
                        Exit For
                    End If
                Next

                If InStr(txtMain.Rtf, "\'", vbBinaryCompare) > 0 Then
                    blnUnicode = True
                End If

                txtMain.SuspendLayout()

                For intCount = 0 To txtMain.TextLength - 1

                    txtMain.Select(intCount, 1)

                    strNext = txtMain.SelectedText

                    If blnUnicode Then
                        lngAsc = AscW(strNext)
                    Else
                        lngAsc = Asc(strNext)
                    End If

                    If blnUnicode Then
                        strUnicodeTags = txtMain.SelectedRtf
                    End If
                    fntNext = txtMain.SelectionFont

                    If fntNext.Name <> strFontName Then
                        If strFontName <> "" Then
                            sbOut.Append("}")
                        End If
                        strFontName = fntNext.Name
                    End If


                    If fntNext.Italic Then
                        If Not blnItalic Then
                            sbOut.Append("\emph{")
                            blnItalic = True
                        End If
                    Else
                        If blnItalic Then
                            sbOut.Append("}")
                            blnItalic = False
                        End If
                    End If

                    If fntNext.Bold Then
                        If Not blnBold Then
                            sbOut.Append("{\bf")
                            blnBold = True
                        End If
                    Else
                        If blnBold Then
                            sbOut.Append("}")
                            blnBold = False
                        End If
                    End If


                    If fntNext.Underline Then
                        If Not blnunderl Then
                            sbOut.Append("\underline{")
                            blnunderl = True
                        End If
                    Else
                        If blnunderl Then
                            sbOut.Append("}")
                            blnunderl = False
                        End If
                    End If
                    If fntNext.Strikeout Then
                        If Not blnstrike Then
                            sbOut.Append("\sout{")
                            blnstrike = True
                        End If
                    Else
                        If blnstrike Then
                            sbOut.Append("}")
                            blnstrike = False
                        End If
                    End If

                    If blnUnicode Then
                        If UnicodeTags.IsMatch(strUnicodeTags) Then
                            strNext = "&#" & lngAsc & ";"
                        Else
                            If lngAsc > MaxAsc Then
                                strNext = "&#" & lngAsc & ";"
                            End If
                        End If
                    Else
                        If lngAsc > MaxAsc Then
                            strNext = "&#" & lngAsc & ";"
                        End If
                    End If

                    ' Only single-character strings match these cases, so the multi-character
                    ' "&#N;" strings from above pass through unescaped; the TeX specials $, &, #,
                    ' % and _ get a backslash.
                    With strNext
                        Select Case strNext
                            Case "$"
                                strNext = "\$"
                            Case "&"
                                strNext = "\&"
                            Case "#"
                                strNext = "\#"
                            Case "%"
                                strNext = "\%"
                            Case "_"
                                strNext = "\_"
                            Case "{"
                                strNext = "\{"
                            Case "}"
                                strNext = "\}"
                        End Select
                    End With

                    sbOut.Append(strNext)
                Next

                txtMain.ResumeLayout()

                sbOut.Append("}")

                If blnItalic Then
                    sbOut.Append("}")
                End If

                If blnBold Then
                    sbOut.Append("}")
                End If

                If blnunderl Then
                    sbOut.Append("}")
                End If


                strTex = sbOut.ToString

                ' "..." becomes \ldots after the groups are closed, so the replacement can also
                ' match dots that fall across a group boundary.
                strTex = Replace(strTex, "...", "\ldots")

                ' Process each line.
                Dim line As String
                Dim lines() As String = Split(strTex, vbLf)

                ' Process each line.
                Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder
                For Each line In lines
                    ' The line's straight double quotes are handed to
                    ' cText.ReplaceAlternatingMarkers together with the TeX opening `` and closing
                    ' '' marks.
                    line = cText.ReplaceAlternatingMarkers(line, """", "``", "''")
                    ' Lines that are blank after trimming are dropped, so consecutive line breaks
                    ' do not produce empty \paragraph entries.
                    If line.Trim <> "" Then
                        sb.AppendLine("\paragraph{" & line & "}")
                    End If
                Next
                strTex = sb.ToString
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return strTex

    End Function

    ''' <summary>
    ''' CursorLoc is a 0-based index. The replacement happens only when the text at that position
    ''' equals SearchString; otherwise the box is left unchanged.
    ''' </summary>
    Public Sub ReplaceAt(ByVal CursorLoc As Integer, ByVal SearchString As String, ByVal ReplaceWith As String)
        Try
            txtMain.Select(CursorLoc, SearchString.Length)
            If txtMain.SelectedText = SearchString Then
                txtMain.SelectedText = ReplaceWith
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites every font-table entry of the form "\fcharsetN Name;" to keep N but use Fontname,
    ''' so "\fcharset0 Times New Roman;" becomes "\fcharset0 Arial;". Names containing characters
    ''' other than letters, digits and spaces do not match and are kept. Returns True only if
    ''' something changed; otherwise the function ends without a Return and yields False.
    ''' </summary>
    Public Function ReplaceRTFFontName(ByRef strRichText As String, ByVal Fontname As String) As Boolean
        Try
            Dim Pattern As String = "\\fcharset(\d+) [A-Za-z0-9 ]+;"
            Dim Replacement As String = "\fcharset$1 " & Fontname & ";"
            Dim TempStr As String
            TempStr = System.Text.RegularExpressions.Regex.Replace(strRichText, Pattern, Replacement)

            If strRichText <> TempStr Then
                strRichText = TempStr
                Return True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' Sets every \fsN in the string through the string overload of SetFontSize; the result is
    ''' False when nothing changed or on error.
    ''' </summary>
    Public Function ReplaceRTFFontSize(ByRef RTFText As String, ByVal Fontsize As Single) As Boolean
        Try
            ReplaceRTFFontSize = SetFontSize(RTFText, Fontsize)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    Public Sub SetFont(ByRef RTB As RichTextBox, ByVal Fontname As String)
        ' Keeps the size of the current selection's font, or of the box's font when the
        ' selection spans several fonts.
        SetFont(RTB, Fontname, If(RTB.SelectionFont, RTB.Font).Size)
    End Sub

    ''' <summary>
    ''' On an empty box the control's default font is set; otherwise the selection's font is set.
    ''' The new font is Regular, so bold or italic on the selection is dropped. If building or
    ''' applying the font fails, the selection takes the box's font.
    ''' </summary>
    Public Sub SetFont(ByRef RTB As RichTextBox, ByVal FontName As String, ByVal FontSize As Single)
        Try
            If RTB.TextLength = 0 Then
                RTB.Font = New Font(FontName, FontSize)
            Else
                Try
                    RTB.SelectionFont = New Font(FontName, FontSize)
                Catch ex As Exception
                    RTB.SelectionFont = RTB.Font
                End Try
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' With no selection, the font at the caret is set to the box's font name at the new size, and
    ''' the result is False. With a selection, every \fs in its RTF is rewritten and pasted back,
    ''' which keeps its other formatting; the result is True only when that changed something.
    ''' </summary>
    Public Function SetFontSize(ByRef RTB As RichTextBox, ByVal Fontsize As Single) As Boolean
        Try
            If RTB.SelectionLength = 0 Then
                RTB.SelectionFont = New Font(RTB.Font.Name, Fontsize)
            Else
                Dim strRichText As String = RTB.SelectedRtf
                If SetFontSize(strRichText, Fontsize) Then
                    RTB.SelectedRtf = strRichText
                    Return True
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    ''' <summary>
    ''' RTF font sizes are in half-points, so 11.5 gives "\fs23". Math.Round rounds halves to even,
    ''' so 10.25 gives 20.5, which becomes "\fs20". Every \fsN gets this value; the string is
    ''' changed and True returned only when the result differs from the input.
    ''' </summary>
    Public Function SetFontSize(ByRef strRichText As String, ByVal Fontsize As Single) As Boolean
        'Return=True if the file was changed
        Dim strTempRichText As String = strRichText

        Dim strReplaceText As String

        strReplaceText = "\fs" & Math.Round(Fontsize * 2, 0)

        strTempRichText = System.Text.RegularExpressions.Regex.Replace(strTempRichText, "\\fs\d+", strReplaceText)

        If strTempRichText <> strRichText Then
            strRichText = strTempRichText
            Return True
        End If
        Return False
    End Function


End Class
End Namespace
