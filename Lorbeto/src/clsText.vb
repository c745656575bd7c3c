Namespace Lorbeto
    ''' <summary>
    ''' Text helpers for the writing tool. Methods with a catch log the exception through cLog and
    ''' return a fallback value instead of rethrowing.
    ''' </summary>
    Public Class clsText
        Private cLog As clsLog
        Private DblQuote As Char = ControlChars.Quote ' use this for adding quotes around strings
        ''' <summary>
        ''' One element holding the default Chr(0); TrimNull trims with it.
        ''' </summary>
        Private NullCharArr(0) As Char

        Public Sub New(ByRef LoggingClass As clsLog)
            ' Every catch in this class logs through cLog, so it must not be Nothing.
            cLog = LoggingClass
        End Sub

        Public Function JoinStrings(ByVal str1 As String, ByVal str2 As String) As String
            Dim strReturn As String = ""

            Try
                ' The & operator in VB treats Nothing as an empty string.
                strReturn = str1 & str2

            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
            Return strReturn
        End Function

        Public Function ToUpper(ByVal strSrc As String) As String
            Return strSrc.ToUpper
        End Function

        Public Function ToLower(ByVal strSrc As String) As String
            Return strSrc.ToLower
        End Function

        Public Function AddDoubleQuotes(ByVal BareString As String) As String
            Return DblQuote & BareString & DblQuote
        End Function

        Public Function AddQuotes(ByVal BareString As String) As String
            Return DblQuote & BareString & DblQuote
        End Function

        Public Function RemoveQuotes(ByVal StringWithQuotes As String) As String
            ' Removes every double quote, including ones inside the text. StripDblQuotes removes
            ' only one at each end.
            Return Replace(StringWithQuotes, DblQuote, "")
        End Function

        Public Function AddSingleQuotes(ByVal BareString As String) As String
            Return "'" & BareString & "'"
        End Function

        Public Sub HighlightText(ByRef TextControl As System.Windows.Forms.TextBox)
            Try
                TextControl.SelectAll()
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub

        Public Function StringsEqual(ByVal First As String, ByVal Second As String) As Boolean
            ' returns true if strings are equal
            Try
                First = First.Trim
                Second = Second.Trim
                ' Both sides are trimmed first, so " Abc" equals "abc ". Nothing reaches the catch
                ' and gives False.
                If First.Equals(Second, StringComparison.OrdinalIgnoreCase) = True Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

        Public Function StringLower(ByVal First As String, ByVal Second As String) As Boolean
            StringLower = False
            Try
                ' True only when First sorts after Second, with case ignored. Equal strings give
                ' False.
                If StrComp(First, Second, CompareMethod.Text) = 1 Then StringLower = True
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Function

        Public Function StringHigher(ByVal First As String, ByVal Second As String) As Boolean
            StringHigher = False
            Try
                ' True only when First sorts before Second, with case ignored. Equal strings give
                ' False.
                If StrComp(First, Second, CompareMethod.Text) = -1 Then StringHigher = True
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Function

        Public Function StringContains(ByVal Parent As String, ByVal Child As String) As Boolean
            ' returns true if the parent contains or is equal to the child
            StringContains = False
            Try
                ' An empty Child always matches. Nothing in either argument is logged and gives
                ' False.
                StringContains = Parent.ToLower.Contains(Child.ToLower)
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Function

        Public Function MyInstr(ByVal Parent As String, ByVal Child As String) As Long
            ' returns position of Child in Parent or 0 if not found
            MyInstr = InStr(1, Parent, Child, CompareMethod.Text)
        End Function

        Public Function SubstringLocation(ByVal Parent As String, ByVal Child As String, Optional ByVal StartPos As Integer = 1) As Integer
            ' returns position of Child in Parent or 0 if not found
            ' Allows for a start pos to be given
            SubstringLocation = InStr(StartPos, Parent, Child, CompareMethod.Text)
        End Function

        Public Function SubstringLocationRev(ByVal Parent As String, ByVal Child As String, Optional ByVal StartPos As Integer = 0) As Integer
            ' Returns position of the child in the parent or 0 if not found
            ' searches from the right
            ' allows for starting point to be given
            ' NB StartPos is default position of start.
            If StartPos <= 0 Then StartPos = Len(Parent)
            ' A StartPos of 0 or less means the search starts from the last character.
            SubstringLocationRev = InStrRev(Parent, Child, StartPos, CompareMethod.Text)
        End Function

        Public Function TrimCommasAndSpaces(ByVal TextString As String) As String
            ' removes commas or spaces at start or end of string
            TrimCommasAndSpaces = TextString.Trim(" "c, ","c)
        End Function

        Public Function TrimChars(ByVal TextString As String, ByVal Chars As String) As String
            ' removes chars from start and end of string
            Dim CharsArr(Chars.Length) As Char
            Dim i As Integer

            ' CharsArr has one slot more than Chars. That slot keeps the default Chr(0), so null
            ' characters are trimmed as well.
            For i = 0 To Chars.Length - 1
                CharsArr(i) = Chars(i)
            Next i

            TrimChars = TextString.Trim(CharsArr)
        End Function

        Public Function SentenceCase(ByVal TextString As String) As String
            ' sets First letter in each word to Uppercase
            Try
                ' ProperCase capitalises every word and lowercases the rest, so "hELLO wORLD"
                ' becomes "Hello World".
                SentenceCase = StrConv(TextString, VbStrConv.ProperCase)
            Catch
                Return TextString
            End Try
        End Function

        Public Function FirstLetterUpperCase(ByVal TextString As String) As String
            ' Sets first letter in string to uppercase
            ' rest of string to lowercase
            ' non destructive
            If Len(TextString) <= 1 Then
                FirstLetterUpperCase = UCase(TextString)
            Else
                ' Example: "hELLO" becomes "Hello".
                FirstLetterUpperCase = UCase(Left(TextString, 1)) & LCase(Mid(TextString, 2))
            End If
        End Function

        Public Sub EatCrapFromEnd(ByRef Content As String)
            ' removes spaces, new lines, dashes etc from end of string
            Dim CrapChars(3) As Char

            CrapChars(0) = " "c
            CrapChars(1) = Chr(13)
            CrapChars(2) = Chr(10)
            CrapChars(3) = "-"c

            ' Any mix and count of these characters is removed, so "text -" & vbCrLf becomes
            ' "text".
            Content = Content.TrimEnd(CrapChars)
        End Sub

        Public Sub EatCrapFromStart(ByRef Content As String)
            ' removes spaces, new lines, dashes etc from start of string
            ' useful for cleaning weird text
            Dim CrapChars(3) As Char

            CrapChars(0) = " "c
            CrapChars(1) = Chr(13)
            CrapChars(2) = Chr(10)
            CrapChars(3) = "-"c

            Content = Content.TrimStart(CrapChars)
        End Sub

        Public Function Contains(ByVal StringToSearch As String, ByVal StringToLookFor As String) As Boolean
            ' returns true if string is present in stringtosearch
            If StringContains(StringToSearch, StringToLookFor) = True Then
                Contains = True
            Else
                Contains = False
            End If
        End Function

        Public Function TrimNull(ByVal sStringToTrim As String) As String
            ' removes nulls from end of string
            TrimNull = sStringToTrim.TrimEnd(NullCharArr)
        End Function

        Public Function cTrim(ByVal StringToTrim As String) As String
            cTrim = TrimNull(StringToTrim)
        End Function

        Public Sub RemoveCRLFFromBothEnds(ByRef BodyText As String)
            ' removes CRLF from front and end of string
            BodyText = BodyText.Trim(Chr(10), Chr(13))
        End Sub

        Public Sub RemoveCRLFFromEnd(ByRef BodyText As String)
            ' removes CRLF from end of string
            BodyText = BodyText.TrimEnd(Chr(10), Chr(13))
        End Sub

        Public Sub RemoveCRLFFromStart(ByRef BodyText As String)
            BodyText = BodyText.TrimStart(Chr(10), Chr(13))
        End Sub

        Public Sub RemoveAllCRLFFromStart(ByRef BodyText As String)
            BodyText = BodyText.TrimStart(Chr(10), Chr(13))
        End Sub

        Public Sub RemoveCRFromStart(ByRef BodyText As String)
            BodyText = BodyText.TrimStart(Chr(13))
        End Sub

        Public Sub RemoveLFFromStart(ByRef BodyText As String)
            BodyText = BodyText.TrimStart(Chr(10))
        End Sub

        Public Function StripCRLFFromEnd(ByVal BodyText As String) As String
            BodyText = BodyText.TrimEnd(Chr(10), Chr(13))
            Return BodyText
        End Function

        Public Function TextInstr(ByVal MainString As String, ByVal LookFor As String) As Long
            TextInstr = InStr(1, MainString, LookFor, CompareMethod.Text)
        End Function

        Public Sub RemoveNonAlphaNumeric(ByRef StringToClean As String, ByVal RetainUnderScore As Boolean)
            ' finds non alpha or numeric chars and removes from intString
            ' if RetainUnderScore then underscores are allowed and retained
            ' otherwise they are removed
            Dim newString As String
            Dim strChar As String
            Dim strReturn As System.Text.StringBuilder
            Dim i As Integer

            ' Empty input returns at once, unchanged.
            If Len(StringToClean) = 0 Then Exit Sub
            Try
                newString = String.Empty
                strReturn = New System.Text.StringBuilder

                ' Anything not matched by a case is dropped.
                For i = 0 To Len(StringToClean) - 1
                    strChar = StringToClean(i)
                    Select Case strChar
                        Case "A" To "Z", "a" To "z", "0" To "9", " "
                            strReturn.Append(strChar)
                        Case "_"
                            If RetainUnderScore = True Then
                                strReturn.Append(strChar)
                            End If
                    End Select
                Next i
                ' Spaces kept by the loop can sit at either end, so the result is trimmed.
                StringToClean = Trim(cTrim(strReturn.ToString))

            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub

        Public Function RemoveDblSpaces(ByVal StringToAlter As String) As String
            ' replaces double spaces with single spaces
            Try
                ' Runs of spaces of any length become one space. Tabs are left alone.
                Return System.Text.RegularExpressions.Regex.Replace(StringToAlter, " +", " ")
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return StringToAlter
            End Try
        End Function

        Public Function RemoveDblCRLF(ByVal StringToAlter As String) As String
            ' replaces double CRLFs with single CRLFs
            Return RemoveDoubleChar(StringToAlter, vbCrLf & vbCrLf, vbCrLf)
        End Function

        Public Function RemoveDblLF(ByVal StringToAlter As String) As String
            ' deletes repetitive line feeds from file.
            Return RemoveDoubleChar(StringToAlter, Chr(10) & Chr(10), Chr(10))
        End Function

        Public Function RemoveDoubleChar(ByVal StringToAlter As String, Find As String, Replacewith As String) As String
            ' replaces duplicate sets of characters (Find and Replacewith) with a single instance
            Try
                Dim strTemp As String = StringToAlter

                ' Replace does not rescan its own output, so one pass turns three CRLFs into two.
                ' Looping until none remain collapses a run of any length to one. Callers pass
                ' Find as Replacewith doubled, so each pass shortens the string.
                While strTemp.Contains(Find)
                    strTemp = strTemp.Replace(Find, Replacewith)
                End While

                Return strTemp
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return StringToAlter
            End Try

        End Function

        Public Function CRLFToSpaces(ByVal StringToAlter As String) As String
            ' replaces CRLF characters with spaces
            Try
                ' CR and LF each become a space, so a CRLF leaves two spaces.
                Return StringToAlter.Replace(Chr(10), Chr(32)).Replace(Chr(13), Chr(32))
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return StringToAlter
            End Try
        End Function

        Public Function StripDblQuotes(ByVal StringToStrip As String) As String
            ' strips double quotes from start and end of string
            Try
                If StringToStrip.StartsWith(DblQuote) = True Then
                    StringToStrip = StringToStrip.Substring(1)
                End If

                If StringToStrip.EndsWith(DblQuote) = True Then
                    StringToStrip = StringToStrip.Substring(0, StringToStrip.Length - 1)
                End If

                Return StringToStrip

            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Finally
                StripDblQuotes = StringToStrip
            End Try
        End Function

        Public Sub RemovePunctuation(ByRef StringToClean As String)
            ' removes common punctuation from string
            StringToClean = RemoveAllPunctuation(StringToClean)
        End Sub

        Public Function RemoveAllPunctuation(ByVal StringToClean As String) As String
            ' removes common punctuation from string
            Dim strReturn As String = StringToClean
            Try
                ' Each listed character is removed wherever it appears, then the ends are trimmed.
                ' On an exception the input comes back unchanged.
                strReturn = strReturn.Replace(",", "")
                strReturn = strReturn.Replace("!", "")
                strReturn = strReturn.Replace(":", "")
                strReturn = strReturn.Replace(".", "")
                strReturn = strReturn.Replace("?", "")
                strReturn = strReturn.Replace("-", "")
                strReturn = strReturn.Replace("--", "")
                strReturn = strReturn.Replace("'", "")
                strReturn = Replace(strReturn, DblQuote, "")
                strReturn = strReturn.Trim()
                Return strReturn
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return StringToClean
            End Try

        End Function


        Public Sub CleanCRLF(ByRef StringToClean As String)
            ' replaces CRLF characters in input with spaces
            StringToClean = CRLFToSpaces(StringToClean)
        End Sub

        Public Function StripCRLF(ByVal StringToClean As String) As String
            ' removes CRLF from input
            StripCRLF = StringToClean.Replace(Chr(13), "")
            ' Lines are joined with nothing between them.
            StripCRLF = StripCRLF.Replace(Chr(10), "")
        End Function

        Public Function CountStringInString(ByVal BigString As String, ByVal ToFind As String) As Integer
            ' count number of occurrences of a string within a string
            Dim count As Integer
            Dim loc As Integer

            Try
                BigString = LCase(BigString)
                ToFind = LCase(ToFind)

                ' Both strings were lowercased above, so this binary search matches without regard
                ' to case.
                loc = InStr(BigString, ToFind, CompareMethod.Binary)
                count = 0

                If loc > 0 Then
                    Do
                        count += 1
                        ' Searching again from loc + 1 counts overlapping matches: "aa" occurs
                        ' twice in "aaa".
                        loc = InStr(loc + 1, BigString, ToFind, CompareMethod.Binary)
                    Loop Until loc = 0
                End If
                Return count

            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return 0
            End Try
        End Function

        Public Function Wordcount(ByVal StringToCheck As String) As Integer
            ' returns number of words in the string
            Return Wordcount(StringToCheck, False)
        End Function

        Public Function Wordcount(ByVal StringToCheck As String, ByVal ExcludeComments As Boolean) As Integer
            ' returns number of words in the string
            Try
                ' StringToCheck is ByVal here, so only this method's copy loses its comment
                ' blocks. The caller's text is unchanged.
                If ExcludeComments = True Then StripBetweenTags(StringToCheck, "/*", "*/")

                ' only used if errors
                Wordcount = 0

                ' check for zero length
                If StringToCheck.Length = 0 Then
                    Wordcount = 0
                    Exit Function
                End If

                ' define temp variables
                Dim CurrentChar As Char
                Dim LastChar As Char
                Dim dash As Char = "-"c
                Dim endash As Char = Chr(150)
                Dim emdash As Char = Chr(151)

                ' put the string into a usable form
                Dim WordCharArray() As Char = StringToCheck.ToCharArray

                ' initialize the word count, current character, and last character
                Dim NumberOfWords As Integer = 0
                LastChar = " "c

                ' go through each character evaluating each as either a delimiter or non-delimiter.
                For Each CurrentChar In WordCharArray
                    ' if the current character is a space,...
                    If CurrentChar = " " Then
                        ' ...and the preceding character was not as space, then this character
                        ' terminates a word
                        If LastChar <> " " Then NumberOfWords += 1
                    ElseIf CurrentChar = Chr(13) Or CurrentChar = Chr(10) Or CurrentChar = dash _
                        Or CurrentChar = endash Or CurrentChar = emdash Then
                        ' Storing the delimiter as a space in LastChar means a run such as " - "
                        ' or a CRLF ends one word only.
                        CurrentChar = " "c                          ' make it easier down the line
                        If LastChar <> " "c Then NumberOfWords += 1
                    End If

                    LastChar = CurrentChar
                Next

                ' Only word ends followed by a delimiter are counted above, so one is added for
                ' a last word with no delimiter after it. Any non-empty input gives at least 1.
                ' Example: "one two" counts one end and returns 2; "one two " returns 2 too.
                If NumberOfWords = 0 Then
                    NumberOfWords = 1
                ElseIf LastChar <> " "c Then
                    NumberOfWords += 1
                End If

                Return NumberOfWords
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return 0
            End Try
        End Function

        Public Sub StripBetweenTags(ByRef StringToAlter As String, ByVal StartTag As String, ByVal EndTag As String)
            ' Strips out strings which start with StartTag and finish with EndTag
            Dim BlankLen As Integer
            Dim StartBlank As Integer
            Dim EndBlank As Integer
            Dim strBlank As String

            ' Nothing becomes an empty string for the caller too, so Wordcount can read Length
            ' afterwards.
            If StringToAlter Is Nothing = True Then
                StringToAlter = ""
                Exit Sub
            End If

            If StartTag = "" Or EndTag = "" Then Exit Sub
            If Trim(StringToAlter) = "" Then Exit Sub

            Do
                StartBlank = InStr(1, StringToAlter, StartTag, CompareMethod.Text)
                If StartBlank > 0 Then
                    EndBlank = InStr(StartBlank + 1, StringToAlter, EndTag, CompareMethod.Text)
                Else
                    EndBlank = 0
                End If
                If EndBlank > 0 Then
                    BlankLen = Len(StartTag)
                    BlankLen = Len(EndTag)
                    strBlank = Mid(StringToAlter, StartBlank, EndBlank + BlankLen - StartBlank)
                    ' Replace removes every copy of this exact block, not just the first. Each
                    ' pass takes out at least one character, so the loop ends.
                    StringToAlter = Replace(StringToAlter, strBlank, "")
                End If
            Loop Until (StartBlank = 0) Or (EndBlank = 0)
        End Sub

        Public Function TrimcTrim(ByVal StringToTrim As String) As String
            ' Removes nulls and trailing blanks
            TrimcTrim = TrimNull(StringToTrim).Trim
        End Function

        Public Function TextStringToArray(ByVal strText As String) As String()
            Dim arrReturn() As String
            Dim delimitor As String = vbCr

            ' If any CRLF is present, CRLFs are collapsed to CR and the text is split on CR, so a
            ' lone LF stays inside its line. LF is the delimiter only when no CRLF exists.
            ' Example: "a" & vbCrLf & "b" gives {"a", "b"}.
            If InStr(strText, vbCrLf) > 0 Then
                strText = Replace(strText, vbCrLf, vbCr)
            ElseIf InStr(strText, vbLf) > 0 Then
                delimitor = vbLf
            End If

            If strText.Contains(delimitor) Then
                arrReturn = Split(strText, delimitor)
            Else
                ' Text without the delimiter still comes back as a one-element array.
                arrReturn = {strText}
            End If
            Return arrReturn
        End Function

        Public Function TextStringToArray(ByVal strText As String, ByVal Delimiter As String) As String()
            Return Split(strText, Delimiter)
        End Function

        Public Function CRLF2CR(ByVal strText As String) As String
            ' Only one rule runs. When any CRLF exists, lone LFs are kept.
            If InStr(strText, vbCrLf) > 0 Then
                strText = Replace(strText, vbCrLf, vbCr)
            ElseIf InStr(strText, vbLf) > 0 Then
                strText = Replace(strText, vbLf, vbCr)
            End If
            Return strText
        End Function

        Public Function CRLF2LF(ByVal strText As String) As String
            ' Only one rule runs. When any CRLF exists, lone CRs are kept.
            If InStr(strText, vbCrLf) > 0 Then
                strText = Replace(strText, vbCrLf, vbLf)
            ElseIf InStr(strText, vbCr) > 0 Then
                strText = Replace(strText, vbCr, vbLf)
            End If
            Return strText
        End Function

        Public Function ReplaceAlternatingMarkers(ByVal txtString As String, ByVal Marker As String, ByVal OpenReplace As String, ByVal CloseReplace As String) As String
            ' replaces alternate instances of the Marker with the OpenReplace or CloseReplace
            ' assumes that markers come in pairs
            Dim OpenMarker As Integer
            Dim CloseMarker As Integer
            Dim i As Integer
            Dim sb As System.Text.StringBuilder
            Dim ContinueReplacingMarkers As Boolean

            ' check if there are any markers
            If InStr(txtString, Marker, CompareMethod.Text) = 0 Then Return txtString

            Try
                sb = New System.Text.StringBuilder

                i = 0
                ContinueReplacingMarkers = False

                ' Positions assume Marker is one character long. InStr gives a 1-based position,
                ' which is also the 0-based index just past the marker, so i skips it. Example:
                ' "a*b*c" with "*", "<b>", "</b>" gives "a<b>b</b>c".
                Do
                    OpenMarker = CloseMarker
                    CloseMarker = InStr(CloseMarker + 1, txtString, Marker, CompareMethod.Binary)
                    If OpenMarker = 0 Then OpenMarker = CloseMarker
                    If CloseMarker > 0 Then
                        sb.Append(txtString.Substring(i, (CloseMarker - i - 1)))
                        i = CloseMarker
                        If ContinueReplacingMarkers = True Then
                            sb.Append(CloseReplace)
                            ContinueReplacingMarkers = False
                        Else
                            sb.Append(OpenReplace)
                            ContinueReplacingMarkers = True
                        End If
                    End If
                Loop Until CloseMarker = 0

                ' OpenMarker now holds the last marker found, so this appends the text after it.
                ' With an odd number of markers the last one gets OpenReplace and no close.
                If OpenMarker > 0 Then sb.Append(txtString.Substring(OpenMarker))
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try

            Return sb.ToString
        End Function

        Public Function ReplaceWithinBlocks(ByRef RTF As String, ByVal OpenBlock As String,
                                            ByVal CloseBlock As String, ByVal Lookfor As String,
                                            ByVal ReplaceWith As String) As Boolean
            ' replaces strings within certain blocks eg as used in RTF files
            ' does not replace commands after the closeblock is found
            Dim arrTemp() As String
            Dim strBlock As String
            Dim intPos As Integer
            Dim CommandLine As String
            Dim strTemp As System.Text.StringBuilder
            Dim iChunk As Integer = 0

            ReplaceWithinBlocks = True

            Try
                ' Split the main string into chunks and
                ' Process each chunk.
                arrTemp = Split(RTF, OpenBlock)
                If arrTemp.Length > 0 Then
                    strTemp = New System.Text.StringBuilder
                    ' Each chunk after the first follows one OpenBlock, which is put back, and only
                    ' its part before the first CloseBlock is changed. The CloseBlock and
                    ' everything after it are kept as they are, and so is the leading chunk.
                    ' Example: "a[x=1]x" with "[", "]", "x", "y" gives "a[y=1]x".
                    For Each strBlock In arrTemp
                        If iChunk > 0 AndAlso strBlock.Contains(CloseBlock) Then
                            intPos = InStr(strBlock, CloseBlock)
                            CommandLine = Left(strBlock, intPos - 1)
                            strBlock = Mid(strBlock, intPos)
                            CommandLine = Replace(CommandLine, Lookfor, ReplaceWith)
                            strBlock = CommandLine & strBlock
                        End If
                        If iChunk > 0 Then strTemp.Append(OpenBlock)
                        strTemp.Append(strBlock)
                        iChunk += 1
                    Next
                    ' RTF is assigned only after every chunk is built. On an exception the
                    ' caller's text is left as it was and False is returned.
                    RTF = strTemp.ToString
                End If
            Catch ex As Exception
                ReplaceWithinBlocks = False
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Function

        ''' <summary>
        ''' InStr positions are 1-based, so a match at the first character returns 1, and -1 means
        ''' no match. Example: "hello" with "lo" returns 3.
        ''' </summary>
        Public Function FindFirst(ByVal StringToSearch As String, ByVal strChars As String) As Integer
            ' returns the location of the first occurrence of any character found in the strChars string
            ' in the string or -1 if none of them are present
            Dim i As Integer
            Dim iTmp As Integer
            Dim iRet As Integer

            iRet = -1
            For i = 0 To strChars.Length - 1
                iTmp = InStr(StringToSearch, strChars(i))
                If iTmp > 0 Then
                    If iRet <= 0 Then
                        iRet = iTmp
                    Else
                        If iTmp < iRet Then iRet = iTmp
                    End If
                End If
            Next i
            Return iRet
        End Function

        Public Function CalculateMD5Hash(ByVal strInput As String) As String
            ' Step 1 Create an instance of the MD5 class
            Dim md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create
            ' ASCII encoding turns each non-ASCII character into "?", so strings that differ only
            ' there hash the same.
            Dim inputBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(strInput)
            Dim hash() As Byte = md5.ComputeHash(inputBytes)
            Dim i As Integer
            Dim sb As New System.Text.StringBuilder
            For i = 0 To hash.Length - 1
                ' Two uppercase hex digits per byte give a 32-character result.
                sb.Append(hash(i).ToString("X2"))
            Next
            Return sb.ToString

        End Function

    End Class
End Namespace
