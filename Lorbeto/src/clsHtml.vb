' Converts HTML into plain text, or into text marked with single control characters for bold,
' italics, underline, centring and page breaks, and offers smaller string, Base64, colour and
' byte-array helpers. HtmlToYBOOK1Text and HTMLToPlainText run one pipeline over the same ByRef
' string: trim the head, convert "<br />", optionally map tags to control characters, strip the
' remaining tags, then decode entities. Tag stripping, word counting and null trimming go to
' clsText. Many methods catch exceptions and pass them to the clsLog given to the constructor. The
' constructor also fills the Base64 lookup table that EncodeBase64Byte reads.
Option Explicit On
Option Strict On

Imports System.Text
Imports System.Web

Namespace Lorbeto

Public Class clsHtml
    Inherits SJXmlP.XMLClasses.clsXml

    ' handles HTML operations

    Private Const vbLF As String = Microsoft.VisualBasic.Constants.vbLf
    ''' <summary>
    ''' Formatting codes written as single characters by Chr. They sit above 127, so they cannot be
    ''' mistaken for ordinary ASCII text in the converted string.
    ''' </summary>
    Private Const YB1BoldOn As Integer = 128
    Private Const YB1BoldOff As Integer = 129
    Private Const YB1ItalicsOn As Integer = 130
    Private Const YB1ItalicsOff As Integer = 131
    Private Const YB1Centered As Integer = 132
    Private Const YB1NewPage As Integer = 134
    Private Const YB1UnderlineOn As Integer = 135
    Private Const YB1UnderlineOff As Integer = 136
    ''' <summary>
    ''' Line feed code, also written after a carriage return (13) to end each Base64 output line.
    ''' </summary>
    Private Const YB1ParaChar As Integer = 10
    ''' <summary>
    ''' Paragraph marker is a line feed padded with spaces, so words on either side stay separated
    ''' after conversion.
    ''' </summary>
    Private Const YB1ParaMark As String = " " & vbLF & " "

    ''' <summary>
    ''' Helper objects are created once in the constructor and share its logger.
    ''' </summary>
    Private cDateSubs As clsDateSubs
    Private cText As clsText
    Private cLog As clsLog
    Private cFile As clsFile

    ''' <summary>
    ''' The table loop must run before any Base64 encoding, because EncodeBase64Byte looks up each
    ''' output character in pbBase64Byt.
    ''' </summary>
    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
        ' constants
        cFile = New clsFile(cLog)
        cText = New clsText(cLog)
        cDateSubs = New clsDateSubs(cLog)
        'setup the base64 indexing array
        Dim I As Integer
        For I = 0 To 63
            ' Stores the character code of the I-th alphabet symbol, so a 6-bit value from 0 to 63
            ' indexes straight to its output byte.
            pbBase64Byt(I) = CByte(Asc(BASE64CHR.Substring(I, 1)))
        Next I
    End Sub
    Function CalcWordCount(ByVal TextString As String) As Integer
        ' utility wrapper
        Return Me.CalcWordCount(TextString, False)
    End Function
    ''' <summary>
    ''' Returns 0 for an empty string or when clsText throws, because tLen keeps its default value.
    ''' </summary>
    Function CalcWordCount(ByVal TextString As String, ByVal ExcludeComments As Boolean) As Integer
        'requires clsText
        'counts words in a string
        Dim tLen As Integer
        Try
            If TextString = "" Then Exit Function
            tLen = cText.Wordcount(TextString, ExcludeComments)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return tLen
    End Function
    ''' <summary>
    ''' Style blocks are removed first. The general "&lt;" to "&gt;" strip would only drop the style
    ''' tags and leave the CSS between them in the text.
    ''' </summary>
    Sub StripHTML(ByRef StringToAlter As String)
        ' removes all HTML tags
        StripStyleSections(StringToAlter)
        StripBetweenTags(StringToAlter, "<", ">")
    End Sub
    Sub StripStyleSections(ByRef StringToAlter As String)
        ' Deletes all <style>...</style> blocks
        cText.StripBetweenTags(StringToAlter, "<style", "</style>")
    End Sub
    ''' <summary>
    ''' Builds the opening and closing tag strings from the bare tag name with CreateOpenTag and
    ''' CreateCloseTag.
    ''' </summary>
    Overloads Sub StripBetweenTags(ByRef StringToAlter As String, ByVal TagText As String)
        ' Wrapper for clsText function of same name
        cText.StripBetweenTags(StringToAlter, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Sub

    Overloads Sub StripBetweenTags(ByRef StringToAlter As String, ByVal StartTag As String, ByVal EndTag As String)
        ' Wrapper for clsText function of same name
        cText.StripBetweenTags(StringToAlter, StartTag, EndTag)
    End Sub
    Sub HTMLToChar(ByRef StringToStrip As String)
        ' handy wrapper
        StringToStrip = HttpUtility.HtmlDecode(StringToStrip)
    End Sub
    Sub CharToHTML(ByRef StringToStrip As String)
        ' handy wrapper
        StringToStrip = HttpUtility.HtmlEncode(StringToStrip)
    End Sub
    Function ConvertHTMLToChar(ByVal StringToStrip As String) As String
        ' handy wrapper
        Return HttpUtility.HtmlDecode(StringToStrip)
    End Function
    Function ConvertCharToHTML(ByRef StringToStrip As String) As String
        ' handy wrapper
        Return HttpUtility.HtmlEncode(StringToStrip)
    End Function
    ''' <summary>
    ''' Named entities are handled first. The numeric pass is skipped entirely when no "&amp;#"
    ''' remains.
    ''' </summary>
    Sub HTMLConstToChar(ByRef StringToStrip As String)
        Dim tStr As String
        Dim iLoc As Integer
        If Trim(StringToStrip) = "" Then Exit Sub
        ' Text compare makes entity matching case-insensitive. Each Replace changes every
        ' occurrence in one call.
        StringToStrip = Replace(StringToStrip, "&hellip;", "...", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&bull;", Chr(149), , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&prime;", "'", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&Prime;", """", , , CompareMethod.Text)

        If InStr(StringToStrip, "&#") = 0 Then Exit Sub
        StringToStrip = Replace(StringToStrip, "&#8230;", "...", , , CompareMethod.Text)

        StringToStrip = Replace(StringToStrip, "&#8220;", """", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8221;", """", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8216;", "'", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8217;", "'", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8212;", "-", , , CompareMethod.Text)

        StringToStrip = Replace(StringToStrip, "&#8230;", "...", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8211;", "...", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8220;", """", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8221;", """", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8243;", """", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8216;", "'", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8242;", "'", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8217;", "'", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8212;", "-", , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8364;", Chr(YB1BoldOn), , , CompareMethod.Text)
        StringToStrip = Replace(StringToStrip, "&#8226;", Chr(149), , , CompareMethod.Text)

        ' Each remaining "&#...;" is handled from the start of the string until none is left or no
        ' ";" follows. Values 1 to 254 become that character and all others are removed. Example:
        ' "&#65;" becomes "A", while "&#9999;" is deleted.
        iLoc = InStr(StringToStrip, "&#")
        Do While iLoc > 0
            Dim iLoc2 As Integer
            iLoc2 = InStr(iLoc, StringToStrip, ";")
            If iLoc2 > 0 Then
                ' Takes the text between "&#" and ";". Val reads only the leading digits, so a hex
                ' form such as "x41" gives 0 and the entity is removed.
                tStr = Mid(StringToStrip, iLoc + 2, iLoc2 - iLoc - 2)
                If Val(tStr) > 0 And Val(tStr) < 255 Then
                    ' Binary compare replaces every copy of this exact entity at once. The next
                    ' search then starts again from the beginning of the string.
                    StringToStrip = Replace(StringToStrip, "&#" & tStr & ";", Chr(CInt(Val(tStr))), , , CompareMethod.Binary)
                Else
                    StringToStrip = Replace(StringToStrip, "&#" & tStr & ";", "", , , CompareMethod.Binary)
                End If
                iLoc = InStr(StringToStrip, "&#")
            Else
                ' A "&#" with no later ";" ends the loop and stays in the text.
                iLoc = 0
            End If
        Loop
    End Sub
    Sub CutNull(ByRef StringToCut As String)
        StringToCut = cText.TrimNull(StringToCut)
    End Sub

    ''' <summary>
    ''' Two line breaks mark the end of a paragraph.
    ''' </summary>
    Public ReadOnly Property EndParaCRLF() As String
        ' legacy shortcut
        Get
            Return vbCrLf & vbCrLf
        End Get

    End Property
    Public ReadOnly Property EndParaCR() As String
        ' legacy shortcut
        Get
            Return vbCr & vbCr
        End Get

    End Property
    Sub TrimHeadTags(ByRef LoadedString As String)
        ' remove text before the </head> tag
        Dim i As Integer
        ' Case-insensitive search. Adding 7, the length of "</head>", keeps only the text after
        ' the tag. The string is unchanged when there is no such tag.
        i = InStr(1, LoadedString, "</head>", CompareMethod.Text)
        If i > 0 Then
            LoadedString = Mid(LoadedString, i + 7)
        End If
    End Sub

    ''' <summary>
    ''' Rewrites known tags as the control characters declared above. Input with no "&lt;" is left
    ''' unchanged. Text compare makes "&lt;b&gt;" and "&lt;B&gt;" match alike.
    ''' </summary>
    Sub ConvertToyBook1Formatting(ByRef LoadedString As String)
        If Trim(LoadedString) = "" Then Exit Sub
        If InStr(LoadedString, "<") = 0 Then Exit Sub
        ' A line break goes in before each "[pb]" here. The page-break character replaces the
        ' marker later in this method.
        LoadedString = Replace(LoadedString, "[pb]", vbCrLf & "[pb]", , , CompareMethod.Text)

        LoadedString = Replace(LoadedString, "<b>", Chr(YB1BoldOn), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "</b>", Chr(YB1BoldOff), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<i>", Chr(YB1ItalicsOn), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "</i>", Chr(YB1ItalicsOff), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<u>", Chr(YB1UnderlineOn), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "</u>", Chr(YB1UnderlineOff), , , CompareMethod.Text)
        ' Only a "<P>" or "</P>" with a line feed before it and two after it becomes a paragraph
        ' marker. Other paragraph tags are left for StripHTML.
        LoadedString = Replace(LoadedString, vbLF & "<P>" & vbLF & vbLF, YB1ParaMark, , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, vbLF & "</P>" & vbLF & vbLF, YB1ParaMark, , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<BR>", YB1ParaMark, , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "</BR>", YB1ParaMark, , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<BR />", YB1ParaMark, , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "</ BR>", YB1ParaMark, , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "[pb]", Chr(YB1NewPage), , , CompareMethod.Binary)
        ' The complete quoted and unquoted centred-paragraph tags are replaced before the bare "<P
        ' ALIGN=CENTER" prefix. If the prefix went first, it would split them and leave their
        ' tails behind.
        LoadedString = Replace(LoadedString, "<P ALIGN=" & Chr(34) & "CENTER" & Chr(34) & ">", Chr(YB1Centered), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<P ALIGN='CENTER'>", Chr(YB1Centered), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<P ALIGN=CENTER>", Chr(YB1Centered), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<P ALIGN=" & Chr(34) & "CENTER" & Chr(34) & " ", Chr(YB1Centered), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<P ALIGN=CENTER", Chr(YB1Centered), , , CompareMethod.Text)
        ' A title becomes centred bold text.
        LoadedString = Replace(LoadedString, "<title>", Chr(YB1Centered) & Chr(YB1BoldOn), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "</title>", Chr(YB1BoldOff), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<c>", Chr(YB1Centered), , , CompareMethod.Text)
        LoadedString = Replace(LoadedString, "<center>", Chr(YB1Centered), , , CompareMethod.Text)
        ' Every line feed is tripled, including those inside paragraph markers, so " \n " becomes
        ' " \n\n\n ". The collapse steps in HtmlToYBOOK1Text then turn the first two of each group
        ' into CR LF.
        LoadedString = Replace(LoadedString, vbLF, vbLF & vbLF & vbLF, , , CompareMethod.Text)

    End Sub

    Sub ConvertBR(ByRef LoadedString As String)
        ' Case-insensitive, so "<BR />" is matched as well. Run before ConvertToyBook1Formatting,
        ' this makes that form a CR LF rather than a paragraph marker.
        LoadedString = Replace(LoadedString, "<br />", vbCrLf, , , CompareMethod.Text)
    End Sub
    ''' <summary>
    ''' Returns "" for empty input or on an exception.
    ''' </summary>
    Function CleanWord(ByVal Word As String) As String
        ' Removes some characters from a word
        CleanWord = ""
        Try
            If Word = "" Then Exit Function
            '5.04
            Word = Word.Replace(".", "")
            Word = Word.Replace(":", "")
            Word = Word.Replace("^", "")
            Word = Word.Replace("'", "")
            Word = Word.Replace(",", "")
            ' Digit and symbol lookalikes become letters: "@" to "a", "1" to "i", "0" to "o".
            Word = Word.Replace("@", "a")
            Word = Word.Replace("1", "i")
            ' "()" must become "o" before the single brackets are deleted below, or it would
            ' vanish. Example: "c()()l" becomes "cool".
            Word = Word.Replace("()", "o")
            Word = Word.Replace("0", "o")
            ' Underscores become spaces. Trim only removes spaces at the ends, so "a_b" returns "a
            ' b".
            Word = Word.Replace("_", " ")
            Word = Word.Replace("-", "")
            Word = Word.Replace("~", "")
            Word = Word.Replace("(", "")
            Word = Word.Replace(")", "")
            Word = Word.Replace("{", "")
            Word = Word.Replace("}", "")
            CleanWord = Trim(Word)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Function

    Sub HtmlToYBOOK1Text(ByRef StringToConvert As String)
        ' for YB2 Release
        If Trim(StringToConvert) = "" Then Exit Sub
        Try

            ' Order matters: the head is dropped and "<br />" turned into CR LF before tags become
            ' control characters. Whatever markup is left after that is then stripped.
            TrimHeadTags(StringToConvert)
            ConvertBR(StringToConvert)
            ConvertToyBook1Formatting(StringToConvert)
            ' take out HTML tags, then decode the entities, so escaped angle brackets stay as text
            StripHTML(StringToConvert)
            HTMLToChar(StringToConvert)
            HTMLConstToChar(StringToConvert)
            ' replace empty para markers
            StringToConvert = Replace(StringToConvert, vbCr & vbCr, vbCrLf, , , CompareMethod.Binary)
            StringToConvert = Replace(StringToConvert, vbLF & vbLF, vbCrLf, , , CompareMethod.Binary)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Same pipeline as HtmlToYBOOK1Text without the control-character step, so bold, centring and
    ''' similar markup is simply stripped.
    ''' </summary>
    Sub HTMLToPlainText(ByRef StringToConvert As String)

        If Trim(StringToConvert) = "" Then Exit Sub
        Try
            TrimHeadTags(StringToConvert)
            ConvertBR(StringToConvert)

            ' take out HTML tags, before the entities are decoded, so an escaped "&lt;b&gt;" stays
            ' as text
            StripHTML(StringToConvert)
            HTMLToChar(StringToConvert)
            HTMLConstToChar(StringToConvert)
            ' replace empty para markers
            StringToConvert = Replace(StringToConvert, vbCr & vbCr, vbCrLf, , , CompareMethod.Binary)
            StringToConvert = Replace(StringToConvert, vbLF & vbLF, vbCrLf, , , CompareMethod.Binary)


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Function TextToHtmlConst(ByVal StringToEncode As String) As String

        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder()
        Dim TempString As String = ""
        Dim asciival As Integer
        Dim index As Integer
        ' 122 is "z". Every character above it, including "{", "|", "}" and "~", is written as a
        ' numeric entity. Example: "é" becomes "&#233;".
        Dim max_allowed_ascii As Integer = 122

        ' On a single-byte default code page, Asc gives the code-page value of the character.
        ' Otherwise AscW gives its Unicode value, and that number is written into the entity.
        Dim bSingleByte As Boolean = System.Text.Encoding.Default.IsSingleByte

        ' Nothing returns an empty string.
        If StringToEncode Is Nothing Then
            Return ""
        End If
        StringToEncode = Replace(StringToEncode, Chr(133), "&hellip;", , , CompareMethod.Binary)
        StringToEncode = Replace(StringToEncode, "...", "&hellip;", , , CompareMethod.Binary)
        StringToEncode = Replace(StringToEncode, "--", "&mdash;", , , CompareMethod.Binary)
        StringToEncode = Replace(StringToEncode, Chr(169), "&copy;", , , CompareMethod.Binary)
        StringToEncode = Replace(StringToEncode, "(c)", "&copy;", , , CompareMethod.Text)

        Try

            'Run through each letter in the string to encode
            For index = 0 To StringToEncode.Length - 1

                'get current character
                TempString = StringToEncode.Chars(index)

                If bSingleByte Then
                    asciival = Asc(TempString)
                Else
                    asciival = AscW(TempString)
                End If

                If asciival > max_allowed_ascii Then
                    sb.Append("&#" & asciival & ";")
                Else
                    sb.Append(TempString)
                End If

            Next index

        Catch ex As Exception
            sb.Append(StringToEncode)
        End Try

        Return sb.ToString
    End Function


    ''' <summary>
    ''' The placeholders are not HTML entities, so Decode(Encode(s)) returns s, unless s already
    ''' contains the placeholder text.
    ''' </summary>
    Private Function EncodeAngleBrackets(ByVal StringToEncode As String) As String
        ' return string with angle brackets encoded to placeholders
        ' alternative to encoding to html hex codes
        If StringToEncode Is Nothing Then Return ""
        Return StringToEncode.Replace("<", "&l*t;").Replace(">", "&g*t;")
    End Function

    Private Function DecodeAngleBrackets(ByVal StringToDecode As String) As String

        ' translate placeholders in a string back into angle brackets
        If StringToDecode Is Nothing Then Return ""
        Return StringToDecode.Replace("&l*t;", "<").Replace("&g*t;", ">")
    End Function
    Sub CutOffNull(ByRef StringToCut As String)
        ' finds a Visual Basic Null (value of 0) and reduces string to it
        Dim i As Integer
        Try
            ' Keeps everything before the first Chr(0). Example: "ab" & Chr(0) & "cd" becomes
            ' "ab". A string with no null is unchanged.
            i = InStr(StringToCut, Chr(0))
            If i > 0 Then StringToCut = Strings.Left(StringToCut, i - 1)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub


    ''' <summary>
    ''' Standard Base64 alphabet. The constructor copies its first 64 symbols into pbBase64Byt.
    ''' </summary>
    Private Const BASE64CHR As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/="
    ''' <summary>
    ''' Declared with 65 slots. The constructor fills indices 0 to 63, one per 6-bit value.
    ''' </summary>
    Dim pbBase64Byt(64) As Byte

    Function EncodeMime64Array(ByRef InArr() As Byte) As Byte()
        ' Accepts a byte array
        ' Returns a correctly formatted MIME64 byte array
        On Error GoTo PROC_ERR

        ' An empty array is returned as it is and is not encoded.
        If InArr.Length <= 0 Then Return InArr
        Return EncodeBase64Byte(InArr)


PROC_EXIT:
        Exit Function

PROC_ERR:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function

    ''' <summary>
    ''' Encodes 3 input bytes as 4 alphabet bytes. It starts a new line with CR LF after every 19
    ''' groups, which gives 76 characters per line, and ends the output with CR LF.
    ''' </summary>
    Private Function EncodeBase64Byte(ByVal InArray() As Byte) As Byte()
        ' Accepts a byte array
        ' Returns a correctly formatted Base64 byte array
        On Error GoTo EncodeBase64ByteErr

        Dim lLBoundIn As Integer
        Dim lUBoundIn As Integer
        Dim lIdxOut As Integer
        Dim lIdx As Integer
        Dim lCnt As Integer
        Dim lLineCnt As Integer
        Dim bOut() As Byte

        lLBoundIn = LBound(InArray)
        lUBoundIn = UBound(InArray)
        ' Finds how many zero bytes bring the length to a multiple of 3. Example: 4 bytes gives 4
        ' Mod 3 = 1, so 2 bytes are added. The same count later decides how many "=" end the
        ' output.
        lCnt = lUBoundIn - lLBoundIn + 1
        lCnt = lCnt Mod 3
        If lCnt > 0 Then
            lCnt = 3 - lCnt
            ' pad the byte array with null bytes
            ReDim Preserve InArray(0 To lUBoundIn + lCnt)
        End If
        ' Sized from the input's upper bound, above the roughly 4/3 growth plus line breaks. ReDim
        ' Preserve later trims it to the bytes actually written.
        ReDim bOut(0 To (lUBoundIn * 2) + 100)
        lIdxOut = 0
        For lIdx = lLBoundIn To lUBoundIn Step 3
            If lLineCnt = 19 Then
                bOut(lIdxOut) = 13
                bOut(lIdxOut + 1) = YB1ParaChar
                lIdxOut = lIdxOut + 2
                lLineCnt = 0
            End If
            ' Splits 24 bits into four 6-bit indices: the top 6 bits of byte 1, then 2+4, 4+2, and
            ' the low 6 bits of byte 3.
            bOut(lIdxOut) = pbBase64Byt((InArray(lIdx) And 252) \ 4)
            bOut(lIdxOut + 1) = pbBase64Byt((InArray(lIdx) And 3) * 16 + (InArray(lIdx + 1) And 240) \ 16)
            bOut(lIdxOut + 2) = pbBase64Byt((InArray(lIdx + 1) And 15) * 4 + (InArray(lIdx + 2) And 192) \ 64)
            bOut(lIdxOut + 3) = pbBase64Byt(InArray(lIdx + 2) And 63)
            lIdxOut = lIdxOut + 4
            lLineCnt = lLineCnt + 1

        Next lIdx
        ' Padding bytes encode as "A", so the last one or two output characters are overwritten
        ' with "=". Example: 4 input bytes give 8 characters, the last two being "=".
        Select Case lCnt
            Case 1
                bOut(lIdxOut - 1) = CByte(Asc("="))
            Case 2
                bOut(lIdxOut - 1) = CByte(Asc("="))
                bOut(lIdxOut - 2) = CByte(Asc("="))
        End Select
        ' Ends the output with CR LF unless the byte two places back is already a carriage return.
        If bOut(lIdxOut - 2) <> 13 Then
            bOut(lIdxOut) = 13
            bOut(lIdxOut + 1) = YB1ParaChar
            lIdxOut = lIdxOut + 2
        End If
        'Redim the output array to enact the trim of extra stuff
        ReDim Preserve bOut(0 To lIdxOut - 1)
        EncodeBase64Byte = bOut

PROC_EXIT:
        Exit Function

EncodeBase64ByteErr:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function
    ''' <summary>
    ''' Replaces the text between every OpenTag and the next CloseTag and keeps both tags.
    ''' Case-insensitive. Example: "&lt;a&gt;x&lt;/a&gt;" with ReplaceBetweenWith "y" gives
    ''' "&lt;a&gt;y&lt;/a&gt;". It stops once an open tag or its close tag is not found.
    ''' </summary>
    Function ReplaceBetweenTags(ByVal TextString As String, ByVal OpenTag As String, ByVal CloseTag As String, _
                            Optional ByVal ReplaceBetweenWith As String = "") As String
        Dim iStartLoc As Integer
        Dim iEndLoc As Integer
        Try
            iStartLoc = 0
            Do
                ' Each search starts one character after the last open tag, so later sections are
                ' found in the string as already changed.
                iStartLoc = InStr(iStartLoc + 1, TextString, OpenTag, CompareMethod.Text)
                If iStartLoc > 0 Then
                    iEndLoc = InStr(iStartLoc, TextString, CloseTag, CompareMethod.Text)
                    If iEndLoc > 0 Then
                        TextString = Left(TextString, iStartLoc + Len(OpenTag) - 1) + ReplaceBetweenWith + Mid(TextString, iEndLoc)
                    End If
                End If
            Loop Until iStartLoc = 0 Or iEndLoc = 0
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return TextString
    End Function

    ''' <summary>
    ''' Works only on the first OpenTag and the first CloseTag after it. Example:
    ''' "a&lt;b&gt;x&lt;/b&gt;c" gives "a&lt;b&gt;&lt;/b&gt;c", or "ac" with AlsoRemoveTags set. A
    ''' missing tag leaves the text unchanged.
    ''' </summary>
    Function DeleteFirstTaggedSection(ByVal TextString As String, ByVal OpenTag As String, ByVal CloseTag As String, ByVal AlsoRemoveTags As Boolean) As String
        Try
            Dim OpenLength As Integer = Len(OpenTag)
            Dim CloseLength As Integer = Len(CloseTag)
            Dim iStartLoc As Integer
            Dim iEndLoc As Integer
            iStartLoc = InStr(TextString, OpenTag, CompareMethod.Text)
            If iStartLoc > 0 Then
                If AlsoRemoveTags Then
                    OpenLength = 0
                    CloseLength = 0
                End If
                iEndLoc = InStr(iStartLoc, TextString, CloseTag, CompareMethod.Text)
                If iEndLoc > 0 Then
                    ' OpenLength and CloseLength are the lengths of the tags that stay.
                    TextString = Left(TextString, iStartLoc - 1 + OpenLength) & Mid(TextString, iEndLoc + Len(CloseTag) - CloseLength)
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return TextString
    End Function

    ''' <summary>
    ''' Like DeleteFirstTaggedSection, but ReplaceWith is put where the removed part was. With
    ''' AlsoRemoveTags, the tags are replaced as well.
    ''' </summary>
    Function ReplaceFirstTaggedSection(ByVal TextString As String, ByVal OpenTag As String, ByVal CloseTag As String, ByVal ReplaceWith As String, ByVal AlsoRemoveTags As Boolean) As String
        Try
            Dim OpenLength As Integer = Len(OpenTag)
            Dim CloseLength As Integer = Len(CloseTag)
            Dim iStartLoc As Integer
            Dim iEndLoc As Integer
            iStartLoc = InStr(TextString, OpenTag, CompareMethod.Text)
            If iStartLoc > 0 Then
                If AlsoRemoveTags Then
                    OpenLength = 0
                    CloseLength = 0
                End If
                iEndLoc = InStr(iStartLoc, TextString, CloseTag, CompareMethod.Text)
                If iEndLoc > 0 Then
                    ' OpenLength and CloseLength are the lengths of the tags that stay.
                    TextString = Left(TextString, iStartLoc - 1 + OpenLength) & ReplaceWith & Mid(TextString, iEndLoc + Len(CloseTag) - CloseLength)
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return TextString
    End Function

    ''' <summary>
    ''' CR LF and lone LF are first folded to CR, so each line break yields exactly one "&lt;br
    ''' /&gt;". Example: "a" &amp; vbCrLf &amp; "b" becomes "a&lt;br /&gt;" &amp; vbCrLf &amp; "b".
    ''' </summary>
    Function ReplaceCRLFWithBR(ByVal StringToAlter As String) As String
        Try
            StringToAlter = Replace(StringToAlter, vbCrLf, vbCr, , , CompareMethod.Binary)
            StringToAlter = Replace(StringToAlter, vbLF, vbCr, , , CompareMethod.Binary)
            StringToAlter = Replace(StringToAlter, vbCr, "<br />" + vbCrLf, , , CompareMethod.Binary)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return StringToAlter
    End Function

    Function EncloseColour(ByVal Colour As Drawing.Color, ByVal StartTag As String, ByVal EndTag As String) As String
        ' takes the supplied color, converts it to unique integer format and returns it
        ' with the parameter start and end tags
        ' ToArgb includes alpha, so opaque colours are negative. Example: opaque red gives -65536,
        ' and the result is StartTag & "-65536" & EndTag.
        Return StartTag + Colour.ToArgb.ToString() + EndTag
    End Function

    ''' <summary>
    ''' Reverses EncloseColour: FromArgb with one Integer restores the alpha as well. Black is
    ''' returned for text that is not numeric, or when conversion throws, for example a value
    ''' outside the Integer range.
    ''' </summary>
    Function ExtractColour(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As Drawing.Color
        ' extracts the integer colour value between the start and end tags
        ' and converts it back to a color
        ' returns black if extraction failed
        Dim tText As String
        Try
            tText = ExtractFromTags(strData, StartTag, EndTag, False)
            If IsNumeric(tText) Then
                Return Drawing.Color.FromArgb(CInt(tText))
            Else
                Return Drawing.Color.Black
            End If
        Catch ex As Exception
            Return Drawing.Color.Black
        End Try

    End Function

    ''' <summary>
    ''' Converts one byte per character up to the first zero byte, then trims spaces from both ends.
    ''' Example: {72, 105, 0, 65} gives "Hi". An exception is logged and gives "".
    ''' </summary>
    Public Function ByteArrayToString(ByRef ByteArray As Byte()) As String
        Dim i As Integer
        Dim j As Byte
        Dim Ret As String
        Ret = ""
        Try
            Dim oStringBuilder As New System.Text.StringBuilder
            For i = 0 To ByteArray.Length - 1
                j = ByteArray(i)
                If j > 0 Then
                    oStringBuilder.Append(Chr(j))
                Else
                    Exit For
                End If
            Next
            Ret = oStringBuilder.ToString.Trim
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' Returns Nothing for Nothing or "". Each character becomes one byte, so a character code
    ''' above 255 makes CByte throw. That is logged, and Nothing is returned.
    ''' </summary>
    Public Function StringToByteArray(ByVal strText As String) As Byte()

        Dim rbytByteArray() As Byte = Nothing
        Dim j As Integer
        If strText Is Nothing OrElse strText.Length = 0 Then Return rbytByteArray

        Try
            ReDim rbytByteArray(0 To strText.Length - 1)
            For j = 0 To strText.Length - 1
                rbytByteArray(j) = CByte(AscW(strText.Chars(j)))
            Next
            Return rbytByteArray
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return Nothing

    End Function
    ''' <summary>
    ''' Case-insensitive unless MatchCase is True. Every occurrence is replaced.
    ''' </summary>
    Public Sub MyReplace(ByRef StringToAlter As String, ByVal LookFor As String, ByVal ReplaceWith As String,
                       Optional ByVal MatchCase As Boolean = False)
        If MatchCase Then
            StringToAlter = Replace(StringToAlter, LookFor, ReplaceWith, , , CompareMethod.Binary)
        Else
            StringToAlter = Replace(StringToAlter, LookFor, ReplaceWith, , , CompareMethod.Text)
        End If
    End Sub

End Class
End Namespace
