Option Explicit On
Namespace Lorbeto
''' <summary>
''' Translates control captions from text files. Each file's first non-comment line is its language
''' title, and later lines are "source || translation" pairs. Language number 0 is English and has
''' no file.
''' </summary>
Public Class clsLocalise
    Public cErr As New clsErrors(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name)

    ''' <summary>
    ''' Collection indexes start at 1, so 0 never names an item.
    ''' </summary>
    Private Const NOT_FOUND As Integer = 0
    Private ClassInitialised As Boolean
    ''' <summary>
    ''' LanguageFiles(n) and Languages(n) describe the same language n, so both must keep the same
    ''' count and order.
    ''' </summary>
    Private LanguageFiles As New Collection
    Private Languages As New Collection
    ''' <summary>
    ''' Entries are stored as "key||value" and kept sorted by key, which SeekItem requires.
    ''' </summary>
    Private LoadedLanguage As New Collection
    Private LoadedLanguageName As String
    Public LangID As String
    Private AppPath As String

    Public Sub Init(ByVal LanguagePath As String)
        ' Set before LoadAllLanguages, whose AutoInit call would otherwise re-enter Init without
        ' end.
        ClassInitialised = True
        AppPath = cFile.AddSlashIfMissing(LanguagePath)
        LoadAllLanguages()
    End Sub

    Public ReadOnly Property LanguageCount() As Integer
        Get
            Return Languages.Count
        End Get
    End Property

    ''' <summary>
    ''' Index is 1-based; 0 or a value above LanguageCount raises an error from the Collection.
    ''' </summary>
    Default Public ReadOnly Property LanguageTitle(ByVal Index As Integer) As String
        Get
            Return CStr(Languages(Index))
        End Get
    End Property

    ''' <summary>
    ''' Captions are first mapped back to English because lookups use the caption's current text. A
    ''' caption already in another language would match no entry of the target table.
    ''' </summary>
    Public Sub Localise(ByVal MainForm As Form, ByVal LanguageIndex As Integer)

        Try
            AutoInit()
            LoadLanguage(0)
            TranslateForm(MainForm)

            LoadLanguage(LanguageIndex)
            TranslateForm(MainForm)

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Text with no entry comes back unchanged. Empty input, or an error, gives an empty string.
    ''' </summary>
    Public Function GetTranslation(ByVal WordToTranslate As String) As String
        Dim Found As Long
        GetTranslation = ""

        Try
            If WordToTranslate = "" Then Exit Function

            Dim WordToSeek As String = WordToTranslate
            Found = SeekItem(LoadedLanguage, WordToSeek)

            If Found <> NOT_FOUND Then
                GetTranslation = AfterBreak(CStr(LoadedLanguage(Found)))
            Else
                GetTranslation = WordToTranslate
            End If

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Function

    ''' <summary>
    ''' Only the Controls tree is walked. ToolStrip menu items are not Controls, so they are not
    ''' translated here.
    ''' </summary>
    Public Sub TranslateForm(ByVal aForm As Form)
        AutoInit()
        Try
            Dim aControl As Control

            For Each aControl In aForm.Controls
                TranslateSubControls(aControl)
            Next

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The control is translated before its children, depth first.
    ''' </summary>
    Public Sub TranslateSubControls(ByRef aControl As Control)
        AutoInit()
        Try
            Dim aSubControl As Control
            Dim WordToTranslate As String

            WordToTranslate = aControl.Text
            aControl.Text = GetTranslation(WordToTranslate)

            For Each aSubControl In aControl.Controls
                TranslateSubControls(aSubControl)
            Next

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub LoadLanguage(ByVal LanguageNum As Integer)
        Dim FirstFound As Boolean
        Dim TextStream As IO.StreamReader

        Try
            AutoInit()
            ' Number 0 with English already active needs nothing. Otherwise any number below 1
            ' reverses the current table instead of reading a file.
            If LoadedLanguageName = "English" And LanguageNum = 0 Then Exit Sub
            If LanguageNum < 1 Then RevertToEnglish() : Exit Sub

            ' Titles are compared, not file names, so two files with the same title count as one
            ' language.
            If LoadedLanguageName = CStr(Languages(LanguageNum)) Then Exit Sub
            LoadedLanguage.Clear()

            TextStream = cFile.OpenFile(IO.Path.Combine(AppPath, CStr(LanguageFiles(LanguageNum))))
            ' An empty file gives one Nothing line, which Trim turns into an empty string that is
            ' then skipped.
            Do
                Dim LineOfData As String = TextStream.ReadLine()

                LineOfData = Trim(LineOfData)
                ' Every tab is removed, including tabs inside the text.
                LineOfData = Replace(LineOfData, vbTab, "")
                If LineOfData <> "" Then
                    If Not LineOfData.StartsWith("#") Then
                        If Not FirstFound Then
                            ' The first non-comment line is the title, not a pair.
                            LoadedLanguageName = LineOfData
                            FirstFound = True
                        Else
                            ' Splitting and rejoining trims the spaces around "||". A line with
                            ' either side empty, such as an untranslated "Quit||", is skipped.
                            If BeforeBreak(LineOfData) <> "" And AfterBreak(LineOfData) <> "" Then LoadedLanguage.Add(BeforeBreak(LineOfData) & "||" & AfterBreak(LineOfData))
                        End If
                    End If
                End If
            Loop Until TextStream.EndOfStream
            TextStream.Close()
            ' Sorted here because SeekItem bisects on the key.
            SortCollection(LoadedLanguage)

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' English goes at list index 0 so that each list index equals the language number LoadLanguage
    ''' and Localise expect.
    ''' </summary>
    Public Sub FillLanguageList(ByRef AList As ListBox)
        Try
            AutoInit()
            AList.Items.Clear()
            AList.Items.Add("English")

            Dim aLanguage As String
            For Each aLanguage In Languages
                AList.Items.Add(aLanguage)
            Next

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fills LanguageFiles and Languages in step from every .txt file in AppPath. A file with no
    ''' title line is listed as "Language n".
    ''' </summary>
    Private Sub LoadAllLanguages()
        Dim AddedLanguage As Boolean
        Dim TextStream As IO.StreamReader

        AutoInit()
        LanguageFiles.Clear()
        Languages.Clear()

        cFile.FillFiles(AppPath, "*.txt", LanguageFiles)
        ' With no files both lists stay empty and only English is offered.
        If LanguageFiles.Count = 0 Then cErr.AddError("No translation files found in " & AppPath, Reflection.MethodInfo.GetCurrentMethod.Name) : Exit Sub

        ' Remove the template
        Dim L As Integer
        Dim SortedLanguages As New Collection
        Dim TempText As String
        Dim LineOfData As String

        Try
            ' Contains and Remove look up by key, so the template is dropped only when FillFiles
            ' stored names as keys. A failed removal is ignored.
            If LanguageFiles.Contains("template.txt") Then LanguageFiles.Remove("template.txt")
        Catch ex As Exception
        End Try

        Try
            For L = 1 To LanguageFiles.Count
                ' Joined with & rather than Path.Combine; AppPath already ends with a separator
                ' from Init.
                TextStream = cFile.OpenFile(AppPath & LanguageFiles(L))
                AddedLanguage = False

                Do
                    LineOfData = TextStream.ReadLine
                    LineOfData = Trim(LineOfData)
                    LineOfData = Replace(LineOfData, vbTab, "")
                    If LineOfData <> "" Then
                        If Left(LineOfData, 1) <> "#" Then
                            Languages.Add(LineOfData)
                            ' Only real titles go here, so fallback names are not written to the
                            ' list file.
                            SortedLanguages.Add(LineOfData)
                            AddedLanguage = True
                            Exit Do
                        End If
                    End If
                Loop Until TextStream.EndOfStream


                TextStream.Close()
                If Not AddedLanguage Then
                    ' The fallback keeps Languages aligned with LanguageFiles.
                    LineOfData = "Language " & CStr(L)
                    Languages.Add(LineOfData)
                End If
            Next

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

        Try
            ' The list file is written only under the IDE, and always below App.Path whatever path
            ' Init was given.
            If cSubs.InIDE() Then
                TempText = ""
                cCol.SortSimpleCollection_DeletesKeys(SortedLanguages)
                For L = 1 To SortedLanguages.Count
                    TempText &= SortedLanguages.Item(L) & vbCrLf
                Next

                cFile.WriteTextFile(App.Path & "\Languages\Languages.lst", TempText)
            End If
        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Binary search on the text before "||". It returns the 1-based index, or NOT_FOUND, which is
    ''' also what an error returns since the default Long is 0. With 7 items the first probe is 4; a
    ''' larger key there moves H to 3 and the next probe to 2.
    ''' </summary>
    Private Function SeekItem(ByVal colItems As Collection, ByVal FindString As String) As Long
        ' This function uses the BINARY search algorithm for
        ' finding items in the sorted collection.
        Dim L As Long
        Dim M As Long
        Dim H As Long
        Dim MidPoint As String
        Dim ItemFound As Boolean

        Try
            If colItems Is Nothing Then Return NOT_FOUND
            L = 1
            H = colItems.Count
            If H = 0 Then Return NOT_FOUND

            If cText.StringsEqual(BeforeBreak(CStr(colItems(1))), FindString) Then Return 1
            If cText.StringsEqual(BeforeBreak(CStr(colItems(H))), FindString) Then Return H

            ' Now we'll start looking for the value.  This is a WHILE
            ' loop, that continues until either the value is found, or
            ' until all possibilities for the value have been exhausted.
            While (L <= H And Not ItemFound)
                ' M is set to the point halfway between L and H
                M = (L + H) \ 2

                ' Retrieve the midpoint value
                MidPoint = BeforeBreak(CStr(colItems.Item(M)))

                ' Switch on the result of comparing the Search String
                ' with the midpoint value
                Select Case MidPoint
                    Case FindString
                        ItemFound = True
                    ' Uses the same string comparison as the <= and >= in SortCollection. Both
                    ' must order keys alike or the search misses entries.
                    Case Is > FindString
                        H = M - 1
                    Case Is < FindString
                        L = M + 1
                End Select
            End While

            If ItemFound Then
                Return M
            Else
                Return NOT_FOUND
            End If

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Function

    ' Extracts the language text before a || break
    Private Function BeforeBreak(ByVal LineOfData As String) As String
        ' For "Open || Abrir", Pos is 6 and the result is "Open". A line with no "||" gives an
        ' empty string.
        Dim Pos As Long = InStr(LineOfData, "||")
        If Pos > 0 Then
            Return Trim(Left(LineOfData, Pos - 1))
        Else
            Return ""
        End If
    End Function

    ' Extracts the language text after a || break
    Private Function AfterBreak(ByVal LineOfData As String) As String
        Dim Pos As Long

        Pos = InStr(LineOfData, "||")
        If Pos > 0 Then
            ' For "Open || Abrir", Pos is 6; reading from 8 gives " Abrir", trimmed to "Abrir".
            Return Trim(Mid(LineOfData, Pos + 2))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Cocktail sort on the key, O(n²). Items swap only when strictly out of order, so equal keys
    ''' keep their relative order.
    ''' </summary>
    Private Sub SortCollection(ByRef colUnsorted As Collection)
        Dim FirstItem As Integer, LastItem As Integer, Sorted As Boolean
        Dim i As Integer
        Dim TempItem As Object

        Try
            FirstItem = 1
            LastItem = colUnsorted.Count

            ' If the collection holds only 0 or 1 items
            ' then we're done; it is already sorted.
            If colUnsorted.Count <= 1 Then Exit Sub

            ' A swap removes item i, which shifts its right neighbour into i; adding after i then
            ' places the saved item at i+1. Items carry no keys, so none are lost.
            Do
                ' Each loop of the Bubble Sort will start
                ' optimistically
                Sorted = True

                ' Compare element from the left to the right
                For i = FirstItem To (LastItem - 1)

                    ' If two adjacent elements are NOT in order,

                    If Not (BeforeBreak(CStr(colUnsorted.Item(i))) <= BeforeBreak(CStr(colUnsorted.Item(i + 1)))) Then
                        ' then we loop again at least one more time
                        ' because we're making a switch:
                        Sorted = False

                        ' And here we're saving the left element so we
                        ' can make the switch.
                        TempItem = colUnsorted.Item(i)

                        ' Taking out the left elemnent
                        colUnsorted.Remove(i)

                        ' and putting it back after the right one
                        colUnsorted.Add(TempItem, , , i)
                    End If

                Next i

                ' Compare element from the right to the left
                For i = LastItem To (FirstItem + 1) Step -1

                    ' If two adjacent elements are NOT in order,
                    If Not (BeforeBreak(CStr(colUnsorted.Item(i))) >= BeforeBreak(CStr(colUnsorted.Item(i - 1)))) Then
                        ' then we loop again at least one more time
                        ' because we're making a switch:
                        Sorted = False

                        ' Saving the left element
                        TempItem = colUnsorted.Item(i - 1)

                        ' Removing the left element
                        colUnsorted.Remove(i - 1)

                        ' And putting it back after the right element
                        colUnsorted.Add(TempItem, , , i - 1)
                    End If

                Next i

                ' Since the highest value will have been moved to the far end,
                ' and since the lowest value will have been moved to the far
                ' beginning, we can exclude those items from the next sort
                FirstItem = FirstItem + 1

                ' Once the bounds cross, both For loops run zero times and Sorted stays True,
                ' ending the loop.
                LastItem = LastItem - 1

                ' We will keep looping through the Do loop until the collection
                ' is totally sorted
            Loop Until Sorted
        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Turns each "source||translation" into "translation||source" so that captions now showing the
    ''' translation can be mapped back to English.
    ''' </summary>
    Public Sub RevertToEnglish()
        Dim L As Integer
        Dim LineOfData As String

        Try
            AutoInit()
            ' Marks English as loaded even though the table holds reversed pairs; the next
            ' LoadLanguage that reads a file clears it.
            If LoadedLanguageName = "English" Then Exit Sub
            LoadedLanguageName = "English"
            If LoadedLanguage Is Nothing Then Exit Sub

            ' Each pass takes the first item and appends its swapped form, so after Count passes
            ' every item is swapped once, in its original order. If two sources share a
            ' translation, the reversed table holds two equal keys and the search may return
            ' either.
            For L = 1 To LoadedLanguage.Count
                LineOfData = AfterBreak(CStr(LoadedLanguage(1))) & "||" & BeforeBreak(CStr(LoadedLanguage(1)))
                LoadedLanguage.Remove(1)
                LoadedLanguage.Add(LineOfData)
            Next L
            SortCollection(LoadedLanguage)

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Matching is exact and case-sensitive. The last match wins, and with no match the first item
    ''' is selected.
    ''' </summary>
    Public Sub SetListToSelected(ByVal LanguageID As String, ByRef lstLanguages As ListBox)
        Dim Item As Integer

        Try
            AutoInit()

            For Item = 0 To lstLanguages.Items.Count - 1
                If lstLanguages.Items(Item).ToString = LanguageID Then
                    lstLanguages.SelectedItem = lstLanguages.Items(Item)
                End If
            Next
            If Not lstLanguages.Items.Count <= 0 Then
                If lstLanguages.SelectedItem = Nothing Then
                    lstLanguages.SelectedItem = lstLanguages.Items(0)
                End If
            End If

        Catch ex As Exception
            cErr.AddError(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Each Tag holds the language number for LoadLanguage. English stays checked unless a title
    ''' equals LangID.
    ''' </summary>
    Public Sub FillLanguageMenu(ByRef mnuParent As ToolStripMenuItem)
        Dim EnglishMenu As ToolStripMenuItem
        Dim NewMenu As ToolStripMenuItem
        Dim Item As Integer

        AutoInit()
        mnuParent.DropDownItems.Clear()
        EnglishMenu = New ToolStripMenuItem("English")
        EnglishMenu.Tag = 0
        EnglishMenu.Checked = True

        mnuParent.DropDownItems.Add(EnglishMenu)

        For Item = 1 To LanguageCount
            NewMenu = New ToolStripMenuItem
            NewMenu.Text = LanguageTitle(Item)
            NewMenu.Tag = Item
            If NewMenu.Text = LangID Then NewMenu.Checked = True : EnglishMenu.Checked = False

            mnuParent.DropDownItems.Add(NewMenu)
        Next Item
    End Sub

    Private Sub AutoInit()
        ' Used when a public member runs before Init; the default folder is Languages below
        ' App.Path.
        If Not ClassInitialised Then Init(IO.Path.Combine(App.Path, "Languages"))
    End Sub
End Class
End Namespace
