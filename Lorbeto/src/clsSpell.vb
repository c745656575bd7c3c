' Checks spelling against seven word lists under App.Path\Dict: slot 0 is a custom list that
' accepts new words, and slots 1 to 6 are fixed files. WordOK calls InitDict on first use.
' SpellCheckRichText does nothing until InitDict has set DictAvailable. It resets the text to one
' colour, then scans a cleaned copy word by word and colours each word WordOK rejects. The caret
' position is kept in CurrentPos while the selection is moved and is restored afterwards.
Namespace Lorbeto
Public Class clsSpell
    Private Initialised As Boolean
    Private cDicts() As clsDict
    Private CurrentPos As Integer
    Public DictAvailable As Boolean
    ''' <summary>
    ''' Slots 0 to 6 give seven dictionaries.
    ''' </summary>
    Private Const LastDict As Integer = 6
    Private Const CustomDictIDX As Integer = 0

    Public Function WordOK(ByVal Word As String) As Boolean
        On Error GoTo Err_Handler
        If Initialised = False Then InitDict()
        Dim i As Integer

        ' Numbers and dates are accepted without any lookup.
        If IsNumeric(Word) Then Return True
        If IsDate(Word) Then Return True

        'Custom.txt
        i = CustomDictIDX
        WordOK = cDicts(i).WordExists(Word)
        If WordOK Then Exit Function

        ' Stops at the first list that holds the word.
        For i = CustomDictIDX To LastDict
            WordOK = cDicts(i).WordExists(Word)
            If WordOK Then Exit For
        Next

        'If not found, strip 's at end of word
        If Not WordOK Then
            ' Possessives get a second try, for example "Dave's" becomes "Dave". Replace removes
            ' every "'s" in any case, so "it's" becomes "it".
            If InStr(1, Word, "'s", vbTextCompare) > 0 Then
                Dim NewWord As String = Replace(Word, "'s", "", , , vbTextCompare)
                For i = CustomDictIDX To LastDict
                    WordOK = cDicts(i).WordExists(NewWord)
                    If WordOK Then Exit Function
                Next
            End If
        End If
        Exit Function
Err_Handler:
        ' Resume Next carries on after a logged error. If cDicts was never allocated because the
        ' Dict folder is missing, each lookup fails, WordOK stays False, and the word is reported
        ' as wrong.
        cLog.AddAction(Err.Description & " (" & CStr(Err.Number) & ")", "WordOK")
        Resume Next
    End Function

    Public Function InitDict() As Boolean
        Dim i As Integer
        Dim DictPath As String

        ' This is set before the folder check, so a missing folder is not retried on every WordOK
        ' call.
        Initialised = True
        DictPath = IO.Path.Combine(App.Path, "Dict")
        If cFile.FolderExists(DictPath) Then

            'Initialise dictionaries
            ReDim cDicts(LastDict)
            For i = 0 To LastDict
                cDicts(i) = New clsDict
            Next

            'Dictionaries to load
            cDicts(0).LoadDict(IO.Path.Combine(DictPath, "Custom.txt"))
            cDicts(1).LoadDict(IO.Path.Combine(DictPath, "2of12inf.txt"))
            cDicts(2).LoadDict(IO.Path.Combine(DictPath, "5desk.txt"))
            cDicts(3).LoadDict(IO.Path.Combine(DictPath, "2of4brif.txt"))
            cDicts(4).LoadDict(IO.Path.Combine(DictPath, "2of12.txt"))
            cDicts(5).LoadDict(IO.Path.Combine(DictPath, "6of12.txt"))
            cDicts(6).LoadDict(IO.Path.Combine(DictPath, "3esl.txt"))

            ' The return value is True only when one of the six fixed lists loaded. DictAvailable,
            ' however, becomes True whenever the folder exists.
            For i = 1 To LastDict 'Ignore Custom Dict
                If cDicts(i).Available Then InitDict = True : Exit For
            Next

            cLog.AddAction("Dictionaries initialised")
            DictAvailable = True
        Else
            DictAvailable = False
        End If
    End Function

    Public Sub AddWordToCustomDict(ByVal Word As String)
        ' InitDict must already have allocated cDicts. The word goes into memory and is appended
        ' to Custom.txt.
        cDicts(CustomDictIDX).AddNewWord(Word)
    End Sub

    Public Sub CleanUpScene(ByRef StringToClean As String)
        Dim TempChar As Integer
        Dim Pos As Long
        On Error GoTo Err_Handler

        ' Blank or all-space strings are left as they are.
        If Trim(StringToClean) = "" Then Exit Sub
        ' Byte Pos holds character Pos; slots 0 and Len + 1 are left out of the result.
        Dim TempArray(Len(StringToClean) + 1) As Byte

        For Pos = 1 To Len(StringToClean)
            TempChar = Asc(Mid(StringToClean, Pos, 1))
            ' Spaces, ASCII letters, the apostrophe, digits and the listed accented codes are
            ' kept. Every other character becomes a space, so the length never changes:
            ' "don't-stop!" becomes "don't stop ".
            Select Case TempChar
                Case 32, 97 To 122, 65 To 90 'Space, letters
                    TempArray(Pos) = TempChar
                Case 39 'Apostrophe
                    TempArray(Pos) = TempChar
                Case 48 To 57, 225, 233, 237, 241, 243, 250 ' Numbers, accented characters
                    TempArray(Pos) = TempChar
                Case Else
                    TempArray(Pos) = 32
            End Select
        Next

        ' Each kept byte is turned back into a character with Chr.
        StringToClean = New String(TempArray.Skip(1).Take(Len(StringToClean)).Select(Function(b) Chr(b)).ToArray)
        Exit Sub
Err_Handler:
        cLog.AddAction(Err.Description & " (" & CStr(Err.Number) & ")", "CleanUpScene")
        Resume Next
    End Sub

    Public Sub SpellCheckRichText(ByRef txtMain As RichTextBox, ByVal FGColour As Color, ByVal Spellingcolour As Color)
        Dim Pos As Long
        Dim TempWord As String
        Dim MyText As String
        Dim OldPos As Long
        Dim CharLen As Integer
        Dim FirstWord As Boolean

        On Error GoTo Err_Handler
        If DictAvailable = False Then Exit Sub

        txtMain.SuspendLayout()
        StorePos(txtMain)

        ' All text is first reset to FGColour so marks from an earlier check are cleared.
        txtMain.SelectionStart = 0
        txtMain.SelectionLength = Len(txtMain.Text)
        txtMain.SelectionColor = FGColour

        MyText = txtMain.Text
        ' The cleaned copy has the same length as the box text, so positions found in it also
        ' index txtMain.
        CleanUpScene(MyText)
        Pos = 1

        While Pos > 0
            OldPos = Pos
            ' Only the first word starts at the text's first character, 0-based OldPos - 1; every
            ' later one starts after its space, at 0-based OldPos.
            FirstWord = (OldPos = 1)
            ' Worked example with "helo world". The first pass finds the space at 5, takes "helo"
            ' and selects it from 0. The next pass has OldPos 5 and finds no space, takes "
            ' world", trims it to "world" with CharLen 5, and selects from 5.
            Pos = InStr(Pos + 1, MyText, " ", vbTextCompare)
            If Pos = 0 Then
                TempWord = Mid(MyText, OldPos)
            Else
                TempWord = Mid(MyText, OldPos, Pos - OldPos)
            End If

            ' CharLen is measured after trimming, so it covers only the word itself.
            TempWord = Trim(TempWord)
            CharLen = Len(TempWord)
            If TempWord <> "" Then

                'Remove Leading '
                Do While TempWord.StartsWith("'")
                    TempWord = Mid(TempWord, 2)
                    ' Each dropped leading apostrophe moves the start right by one and shortens
                    ' the length.
                    OldPos += 1
                    CharLen -= 1
                Loop

                'Remove Trailing '
                Do While TempWord.EndsWith("'")
                    TempWord = Left(TempWord, Len(TempWord) - 1)
                    ' A trailing apostrophe only shortens the length; the start is unchanged.
                    CharLen -= 1
                Loop

                If TempWord <> "" Then
                    If WordOK(TempWord) = False Then
                        If FirstWord Then
                            txtMain.SelectionStart = OldPos - 1
                        Else
                            txtMain.SelectionStart = OldPos
                        End If
                        txtMain.SelectionLength = CharLen
                        txtMain.SelectionColor = Spellingcolour
                    End If
                End If
            End If
        End While

        ' Puts the caret back where it was and returns focus to the box.
        RestorePos(txtMain)

        txtMain.ResumeLayout()
        Exit Sub
Err_Handler:
        cLog.AddAction(Err.Description & " (" & CStr(Err.Number) & ")", "SpellCheck")
        ' After a logged error, the scan resumes at the next statement.
        Resume Next
    End Sub

    Private Sub StorePos(ByRef txtMain As RichTextBox)
        On Error Resume Next
        ' Errors are ignored so that reading the position never interrupts the check.
        CurrentPos = txtMain.SelectionStart
    End Sub

    Private Sub RestorePos(ByRef txtMain As RichTextBox)
        On Error Resume Next
        txtMain.SelectionStart = CurrentPos
        txtMain.Focus()
    End Sub

    Public Sub ShowInstructions()
        ' Shown only when InitDict found no Dict folder.
        If Not DictAvailable Then MsgBox("To enable spell checking, follow these instructions:" & vbCrLf & _
                 "1) Download the latest 12dicts from http://prdownloads.sourceforge.net/wordlist/" & vbCrLf & _
                 "2) Extract to " & App.Path & "\Dict" & vbCrLf & _
                 "3) Restart this program")
    End Sub
End Class
End Namespace
