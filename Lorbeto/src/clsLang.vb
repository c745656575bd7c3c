' Translates Windows Forms user interfaces using plain-text language files found in a Languages
' folder under the application path, and builds template files for translators. The constructor
' scans the folder and records each file's title (its first non-blank, non-# line) in two parallel
' 1-based collections. SetLanguage then loads one file into a pair of dictionaries: one maps the
' text before "||" to the text after it, and the other maps it back. GetTranslation consults both
' dictionaries, and TranslateForm, the menu walkers and TransMsgBox all route their text through
' it. The template side walks the same control and menu trees in a parallel set of *ToTemplate
' methods, collecting text in a keyed Collection and appending "text||" lines, while
' ForceConformLanguageFiles rewrites each language file to follow the order of Template.txt.
Imports System.Text
Imports System.Web

Namespace Lorbeto
Public Class clsLang
    Private Initialised As Boolean
    ''' <summary>
    ''' Language file names as filled by cFile.FillFiles; index n here and index n in colLanguages
    ''' describe the same file, which SetLanguage and ForceConformLanguageFiles rely on.
    ''' </summary>
    Private colLanguageFiles As New Collection '  keep an ordered collection so the menu items remain in the same 
    ''' <summary>
    ''' Language titles, 1-based; English is not stored here, so the list and the menu put it first
    ''' and treat it as number 0.
    ''' </summary>
    Private colLanguages As New Collection ' collections of the available languages
    ''' <summary>
    ''' Maps the text before "||" in the loaded file to the text after it; it stays empty until the
    ''' first SetLanguage load. RevertToEnglish turns its pairs around in place rather than clearing
    ''' it.
    ''' </summary>
    Private colLoadedLanguage As New Dictionary(Of String, String) ' dictionary of the loaded language
    ''' <summary>
    ''' Maps the text after "||" back to the text before it. It is never cleared, so entries from
    ''' every file loaded so far remain, and for a repeated text the first one added is kept.
    ''' </summary>
    Private colBackToEnglish As New Dictionary(Of String, String) ' dictionary of the loaded language in reverse
    ''' <summary>
    ''' Holds "English" or the title read from the loaded file; SetLanguage compares it with the
    ''' colLanguages titles to avoid reloading.
    ''' </summary>
    Private LoadedLanguageName As String = ""
    Private mvarLanguagesFolder As String = ""
    ''' <summary>
    ''' Used only for App.Path when Languages.lst is written.
    ''' </summary>
    Private App As New App


    ''' <summary>
    ''' Gives "English" after construction or RevertToEnglish, otherwise the title read from the
    ''' loaded file.
    ''' </summary>
    Public ReadOnly Property CurrentLanguage() As String
        Get
            Return LoadedLanguageName
        End Get
    End Property

    ''' <summary>
    ''' Always the Languages subfolder of the path given to the constructor.
    ''' </summary>
    Public ReadOnly Property LanguagesFolder() As String
        Get
            Return mvarLanguagesFolder
        End Get
    End Property

    
    ''' <summary>
    ''' All helpers share the log passed to the constructor; cFile does every file read and write
    ''' here.
    ''' </summary>
    Private cText As clsText
    Private cSubs As clsSubs
    Private cLog As clsLog
    Private cFile As clsFile
    ''' <summary>
    ''' Starts in English with nothing loaded, so GetTranslation passes text through unchanged until
    ''' SetLanguage is called; the folder is scanned here and nowhere else.
    ''' </summary>
    Public Sub New(ByRef LoggingClass As clsLog, ByVal AppPath As String)
        cLog = LoggingClass
        cFile = New clsFile(cLog)
        cText = New clsText(cLog)
        cSubs = New clsSubs(cLog)
        mvarLanguagesFolder = System.IO.Path.Combine(AppPath, "Languages")
        LoadedLanguageName = "English"
        ScanLanguageFiles()


    End Sub

    ''' <summary>
    ''' Counts the scanned language files only, without the built-in English entry.
    ''' </summary>
    Public ReadOnly Property LanguageCount() As Integer
        Get
            Return colLanguages.Count
        End Get
    End Property

    ''' <summary>
    ''' Index runs from 1 to LanguageCount because colLanguages is a VB Collection; 0 does not mean
    ''' English here and the Collection rejects it.
    ''' </summary>
    Default Public ReadOnly Property LanguageTitle(ByVal Index As Integer) As String
        Get
            Return CType(colLanguages.Item(Index), String)
        End Get
    End Property

    ''' <summary>
    ''' Only the first part is translated, so AppendtoResult (a value or punctuation, say) is added
    ''' as it is.
    ''' </summary>
    Public Function GetTranslation(ByVal WordToTranslate As String, ByVal AppendtoResult As String) As String
        Return GetTranslation(WordToTranslate) & AppendtoResult
    End Function

    ''' <summary>
    ''' Looks text up in two steps: colBackToEnglish first maps an already translated text back to
    ''' its source, then colLoadedLanguage maps the source to the translation, so translating a form
    ''' twice gives the same result. With "Open||Ouvrir" loaded, both "Open" and "Ouvrir" return
    ''' "Ouvrir", and text found in neither dictionary comes back unchanged. After RevertToEnglish
    ''' the second dictionary is reversed, so "Ouvrir" then returns "Open".
    ''' </summary>
    Public Function GetTranslation(ByVal WordToTranslate As String) As String
        Dim blSpaceAtEnd As Boolean
        Try
            ' With no file loaded yet, every text, Nothing included, is returned as it was.
            If colLoadedLanguage.Count = 0 Then
                Return WordToTranslate
            End If
        Catch ex As Exception

        End Try
        Try
            ' Web addresses are never translated. A Nothing input throws here and the empty Catch
            ' moves on; the "" test below also matches Nothing in VB, so the result is an empty
            ' string.
            If WordToTranslate.ToLower.Contains("www.") Or WordToTranslate.ToLower.Contains("http:") Then Return WordToTranslate
        Catch ex As Exception

        End Try

        GetTranslation = ""
        Try

            If WordToTranslate = "" Then Exit Function

            ' get the related English word if possible
            If WordToTranslate.Contains(vbCrLf) Then WordToTranslate = Replace(WordToTranslate, vbCrLf, "^m")
            ' Line breaks have already become "^m" to match how file lines store them. Trailing
            ' whitespace is trimmed so that "Name:  " looks up "Name:", and exactly one space is
            ' put back afterwards, however many were removed.
            If WordToTranslate.EndsWith(" ") Then
                blSpaceAtEnd = True
                WordToTranslate = WordToTranslate.TrimEnd()
            End If
            If colBackToEnglish.ContainsKey(WordToTranslate) Then WordToTranslate = colBackToEnglish.Item(WordToTranslate)
            If colLoadedLanguage.ContainsKey(WordToTranslate) Then
                ' ah, found it
                GetTranslation = colLoadedLanguage.Item(WordToTranslate)
            Else
                GetTranslation = WordToTranslate
            End If
            ' Restores the line breaks that "^m" stands for, both in found translations and in
            ' text passed through unchanged.
            If GetTranslation.Contains("^m") Then GetTranslation = Replace(GetTranslation, "^m", vbCrLf)
            If blSpaceAtEnd Then GetTranslation &= " "
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Private Sub FormBackToEnglish(ByVal aForm As Form)

    End Sub
    ''' <summary>
    ''' Translates the caption, every control tree, then the classic menu, the main menu strip and
    ''' the form's context menu. It returns early only when no file has been loaded. After
    ''' RevertToEnglish the dictionary still holds the reversed pairs, so calling it again puts an
    ''' already translated form back into source text.
    ''' </summary>
    Public Sub TranslateForm(ByVal aForm As Form)
        ' translates the form into loaded language
        If colLoadedLanguage.Count = 0 Then Exit Sub
        Try
            aForm.Text = GetTranslation(aForm.Text)
            For Each cControl As Control In aForm.Controls
                TranslateSubControls(cControl)
            Next
            ' The static type of each property picks the TranslateMenu overload.
            If aForm.Menu IsNot Nothing Then TranslateMenu(aForm.Menu)
            If aForm.MainMenuStrip IsNot Nothing Then TranslateMenu(aForm.MainMenuStrip)
            If aForm.ContextMenuStrip IsNot Nothing Then TranslateMenu(aForm.ContextMenuStrip)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Text boxes are skipped so that user-entered content never goes through the dictionary. Each
    ''' part (own text, children, ListView headers, context menu) sits in its own Try, so when one
    ''' part of a control throws, the other parts are still translated.
    ''' </summary>
    Private Sub TranslateSubControls(ByRef aControl As Control)
        Try
            If TypeOf aControl Is TextBox Then Exit Sub
            If TypeOf aControl Is RichTextBox Then Exit Sub
            Try
                aControl.Text = GetTranslation(aControl.Text)
            Catch ex As Exception

            End Try

            ' Recursion reaches controls nested in panels, group boxes and tab pages.
            For Each tControl As Control In aControl.Controls
                Try
                    TranslateSubControls(tControl)
                Catch ex As Exception

                End Try
            Next

            Try
                If TypeOf aControl Is ListView Then
                    ' ListView column captions are not part of the control's Text, so they are
                    ' handled here.
                    For Each ch As ColumnHeader In CType(aControl, ListView).Columns
                        ch.Text = GetTranslation(ch.Text)
                    Next
                End If
            Catch ex As Exception

            End Try

            ' translate any ctx menu
            Try
                If aControl.ContextMenuStrip IsNot Nothing Then TranslateMenu(aControl.ContextMenuStrip)
            Catch ex As Exception

            End Try

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' A classic main menu holds MenuItems, each with its own MenuItems.
    ''' </summary>
    Private Sub TranslateMenu(ByVal Menu As Menu)
        Try
            ' MenuItem itself derives from Menu, so the recursive call walks each submenu to any
            ' depth.
            For Each MS As MenuItem In Menu.MenuItems
                MS.Text = GetTranslation(MS.Text)
                TranslateMenu(MS)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only ToolStripMenuItem entries are translated; separators and other strip items keep their
    ''' text.
    ''' </summary>
    Private Sub TranslateMenu(ByVal Menu As MenuStrip)
        Try
            For Each TS As Object In Menu.Items
                If TypeOf TS Is ToolStripMenuItem Then TranslateToolStripItem(CType(TS, ToolStripMenuItem))
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same walk as the MenuStrip overload, used for form and control context menus.
    ''' </summary>
    Private Sub TranslateMenu(ByVal CTX As ContextMenuStrip)
        Try
            For Each TS As Object In CTX.Items
                If TypeOf TS Is ToolStripMenuItem Then
                    TranslateToolStripItem(CType(TS, ToolStripMenuItem))
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Caption and dropdown children are in separate Try blocks, so a failure on the caption still
    ''' lets the subitems be translated.
    ''' </summary>
    Private Sub TranslateToolStripItem(ByVal TSM As ToolStripMenuItem)
        Try
            TSM.Text = GetTranslation(TSM.Text)
        Catch ex As Exception

        End Try
        Try
            For Each tsii As Object In TSM.DropDownItems
                If TypeOf tsii Is ToolStripMenuItem Then
                    TranslateToolStripItem(CType(tsii, ToolStripMenuItem))
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Compares titles case-sensitively against colLanguages only. "English" is not in that list,
    ''' so passing it does nothing unless a file's title is also "English". An unmatched name leaves
    ''' the current language as it is.
    ''' </summary>
    Public Sub SetLanguage(ByVal LanguageName As String)
        For LangNum As Integer = 1 To LanguageCount
            If CStr(colLanguages.Item(LangNum)) = LanguageName Then
                SetLanguage(LangNum)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Any number below 1 means English, matching the Tag of the English menu item and the first
    ''' list entry; other numbers are 1-based indexes into the scanned files.
    ''' </summary>
    Public Sub SetLanguage(ByVal LanguageNum As Integer)
        Dim LanguageFilename As String
        Try
            ' Already in English and English requested, so there is nothing to reverse.
            If LoadedLanguageName = "English" And LanguageNum = 0 Then Exit Sub
            If LanguageNum < 1 Then
                RevertToEnglish()
                Exit Sub
            End If
            ' Reselecting the loaded language is skipped. This works because ScanLanguageFiles and
            ' LoadLanguagefile both take the title from the file's first non-blank, non-# line.
            If LoadedLanguageName = CType(colLanguages.Item(LanguageNum), String) Then Exit Sub

            ' load the selected language
            LanguageFilename = System.IO.Path.Combine(LanguagesFolder, CType(colLanguageFiles.Item(LanguageNum), String))
            ' Only colLoadedLanguage is emptied before loading. LoadedLanguageName is passed ByRef
            ' and is overwritten with the title found in the new file.
            colLoadedLanguage.Clear()
            LoadLanguagefile(LanguageFilename, LoadedLanguageName, colLoadedLanguage, colBackToEnglish)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole file in its detected encoding and splits it into lines. After trimming and
    ''' removing tabs, blank lines and "#" lines are ignored; the first remaining line becomes the
    ''' language name, and each later line is split at its first "||". For "Open||Ouvrir", colLang
    ''' gets "Open" -&gt; "Ouvrir" and colEng gets "Ouvrir" -&gt; "Open". Lines with an empty side,
    ''' such as the template form "Open||", are dropped, and for a repeated key the first line wins.
    ''' </summary>
    Private Sub LoadLanguagefile(ByVal LanguageFilename As String, ByRef LanguageName As String, ByRef colLang As Dictionary(Of String, String), ByRef colEng As Dictionary(Of String, String))
        Dim strLine As String
        Dim blLanguageName As Boolean
        Dim strEnglish As String
        Dim strLanguage As String
        Dim TextFile As String = ""

        ' this function loads the key value pairs into colLang, and loads the reversed key value pairs into colEng
        
        If cFile.IsUnicodeFile(LanguageFilename) Then
            cFile.ReadUnicodeForced(LanguageFilename, TextFile)
        Else
            cFile.ReadAsciiForced(LanguageFilename, TextFile)
        End If
        ' LF ends a line; the Trim below drops the CR of a CR LF.
        Dim colLines() As String = Split(TextFile, vbLf)
        For Each strLine In colLines
            strLine = strLine.Trim
            ' Tabs are removed anywhere in the line, not only at the ends, so no key ever contains
            ' a tab.
            strLine = Replace(strLine, vbTab, "")
            If strLine = "" Then Continue For
            If strLine.StartsWith("#") Then Continue For

            If blLanguageName = False Then
                LanguageName = strLine
                blLanguageName = True
            Else
                strEnglish = AfterBreak(strLine)
                strLanguage = BeforeBreak(strLine)
                If strEnglish <> "" And strLanguage <> "" Then
                    If colLang.ContainsKey(strLanguage) = False Then colLang.Add(strLanguage, strEnglish)
                    If colEng.ContainsKey(strEnglish) = False Then colEng.Add(strEnglish, strLanguage)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' English is always item 0, so the list index equals the number SetLanguage(Integer) expects,
    ''' and item n for n of 1 or more equals LanguageTitle(n).
    ''' </summary>
    Public Sub FillLanguageList(ByRef AList As ListBox)

        Try
            AList.Items.Clear()
            AList.Items.Add("English")
            For Each LanguageTitle As String In colLanguages
                AList.Items.Add(LanguageTitle)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Fills colLanguageFiles from the folder, then opens each file just far enough to read its
    ''' title, so colLanguages gets one entry per file in the same order. A file with no title line,
    ''' an empty one included (ReadLine gives Nothing, which Trim turns into ""), is listed as
    ''' "Language n", for example "Language 3" for the third file.
    ''' </summary>
    Private Sub ScanLanguageFiles()
        colLanguageFiles.Clear()
        colLanguages.Clear()
        cFile.FillFiles(LanguagesFolder, "*.txt", colLanguageFiles)
        If colLanguageFiles.Count = 0 Then
            ' this is ok, it means we open without language support
            cLog.AddAction("No translation files found in " & LanguagesFolder, System.Reflection.MethodBase.GetCurrentMethod)
            Exit Sub
        End If
        Dim strLine As String
        Dim FileNum As Integer
        Dim SJReader As System.IO.StreamReader
        Dim strTitle As String
        Dim tmpCollection As New Collection
        Dim blFound As Boolean
        Dim LanguageFilename As String

        Try
            ' Collection.Contains and Remove with a string work on item keys, compared without
            ' regard to case; any exception is swallowed.
            If colLanguageFiles.Contains("template.txt") Then colLanguageFiles.Remove("template.txt")
        Catch ex As Exception

        End Try
        Try
            ' we cannot open all files at once to retrieve the language name stored inside, so we open each one...
            For FileNum = 1 To colLanguageFiles.Count
                LanguageFilename = System.IO.Path.Combine(LanguagesFolder, CType(colLanguageFiles.Item(FileNum), String))
                SJReader = cFile.OpenAutoFile(LanguageFilename)
                blFound = False

                ' The body runs once before EndOfStream is tested, so even an empty file gets one
                ' ReadLine.
                Do ' the language file title is the first record
                    strLine = SJReader.ReadLine
                    strLine = Trim(strLine)
                    strLine = Replace(strLine, vbTab, "")
                    If strLine <> "" Then
                        If Left(strLine, 1) <> "#" Then
                            colLanguages.Add(strLine)
                            ' tmpCollection gets only titles read from files; fallback "Language
                            ' n" names are left out of the list file below.
                            tmpCollection.Add(strLine)
                            blFound = True
                            strTitle = strLine
                            Exit Do
                        End If

                    End If
                Loop Until SJReader.EndOfStream
                SJReader.Close()
                If blFound = False Then
                    ' there is a problem, there is no language file name in the stored text file
                    strTitle = "Language " & FileNum
                    colLanguages.Add(strTitle)
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            ' The list file below is written only when cSubs.InIDE is True.
            If cSubs.InIDE = False Then Exit Sub
            Dim sb As New System.Text.StringBuilder
            Dim clsC As New clsCollections(cLog)
            ' The sorted titles are HTML-encoded, each followed by a <br /> tag, and written as
            ' Unicode to Languages.lst in the Languages folder under App.Path.
            clsC.SortSimpleCollection_DeletesKeys(tmpCollection)

            For FileNum = 1 To tmpCollection.Count
                sb.AppendLine(HttpUtility.HtmlEncode(CStr(tmpCollection.Item(FileNum))) & "<br />")
            Next
            Dim FolderPath As String = IO.Path.Combine(App.Path, "Languages")
            Dim FileLines As String = sb.ToString
            cFile.WriteUnicodeForced(IO.Path.Combine(FolderPath, "Languages.lst"), FileLines)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' InStr is 1-based: in "Open||Ouvrir" the break is at 5, so Left takes 4 characters, "Open".
    ''' With no "||" the result is empty, and callers treat that as a line to skip.
    ''' </summary>
    Private Function BeforeBreak(ByVal LineOfData As String) As String
        Dim intFirst As Integer
        intFirst = InStr(LineOfData, "||")
        If intFirst > 0 Then
            Return Trim(Left(LineOfData, intFirst - 1))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Mid starts two past the first "||", so "Open||Ouvrir" gives "Ouvrir" and "a||b||c" gives
    ''' "b||c"; a line ending in "||" gives an empty string.
    ''' </summary>
    Private Function AfterBreak(ByVal LineOfData As String) As String
        Dim intFirst As Integer
        intFirst = InStr(LineOfData, "||")
        If intFirst > 0 Then
            Return Trim(Mid(LineOfData, intFirst + 2))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Swaps each loaded pair in place instead of clearing the dictionary, so colLoadedLanguage
    ''' then maps translations back to source text. With "Open" -&gt; "Ouvrir" loaded, the entry
    ''' becomes "Ouvrir" -&gt; "Open". GetTranslation("Ouvrir") then reaches "Open" through
    ''' colBackToEnglish, finds it is no longer a key, and returns "Open". Running TranslateForm
    ''' afterwards restores the source captions of a form that is already open.
    ''' </summary>
    Public Sub RevertToEnglish()
        Dim strEnglish As String
        Dim strLanguage As String
        Try
            ' The early exit keeps a second call from swapping the pairs back again.
            If LoadedLanguageName = "English" Then Exit Sub
            LoadedLanguageName = "English"

            If colLoadedLanguage.Count = 0 Then
                Exit Sub
            End If

            ' The walk is over colBackToEnglish values while only colLoadedLanguage changes, so
            ' the dictionary being enumerated is not modified. An existing key equal to the
            ' translation is removed first because Add rejects duplicate keys.
            For Each strEnglish In colBackToEnglish.Values
                Try
                    If colLoadedLanguage.ContainsKey(strEnglish) Then
                        strLanguage = colLoadedLanguage.Item(strEnglish)
                        colLoadedLanguage.Remove(strEnglish)
                        If colLoadedLanguage.ContainsKey(strLanguage) Then colLoadedLanguage.Remove(strLanguage)
                        colLoadedLanguage.Add(strLanguage, strEnglish)
                    End If
                Catch ex As Exception

                End Try
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Compares each item's text with LanguageID and selects the last match. With no match it
    ''' selects the first item, which is English in a list filled by FillLanguageList.
    ''' </summary>
    Public Sub SetListToSelected(ByVal LanguageID As String, ByRef lstLanguages As ListBox)
        Try
            For LanguageNum As Integer = 0 To lstLanguages.Items.Count - 1
                If lstLanguages.Items.Item(LanguageNum).ToString = LanguageID Then
                    lstLanguages.SelectedItem = lstLanguages.Items.Item(LanguageNum)
                End If
            Next
            If lstLanguages.Items.Count > 0 AndAlso lstLanguages.SelectedItem Is Nothing Then lstLanguages.SelectedItem = lstLanguages.Items.Item(0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Each item's Tag holds the number SetLanguage(Integer) takes: 0 for English and n for
    ''' LanguageTitle(n). English starts checked and is unchecked when a title equals the loaded
    ''' name.
    ''' </summary>
    Public Sub FillLanguageMenu(ByRef mnuParent As ToolStripMenuItem)
        Dim LanguageNum As Integer
        Dim NewMenu As ToolStripMenuItem
        mnuParent.DropDownItems.Clear()

        ' English default
        Dim mnuEnglish As New ToolStripMenuItem("English")
        mnuEnglish.Tag = 0
        mnuEnglish.Checked = True
        mnuParent.DropDownItems.Add(mnuEnglish)

        For LanguageNum = 1 To LanguageCount
            NewMenu = New ToolStripMenuItem
            NewMenu.Text = Me.LanguageTitle(LanguageNum)
            NewMenu.Tag = LanguageNum
            If NewMenu.Text = LoadedLanguageName Then
                NewMenu.Checked = True
                mnuEnglish.Checked = False
            End If
            mnuParent.DropDownItems.Add(NewMenu)
        Next
    End Sub

    ''' <summary>
    ''' With ClearFirst the file is restarted with the resource header; otherwise entries are
    ''' appended after what is already there. Forms named frmSplash or frmAbout (in any case) add no
    ''' entries, but a blank line is still appended.
    ''' </summary>
    Public Sub FormToTemplateFile(ByRef F As System.Windows.Forms.Form, ByVal TemplateFilename As String, ByVal ClearFirst As Boolean)
        If ClearFirst = True Then
            cFile.EraseFile(TemplateFilename)
            cFile.WriteTextFile(TemplateFilename, My.Resources.TranslationHeader & vbCrLf, False)
        End If

        Dim tCol As New Collection
        If Not (F.Name.ToLower() = "frmsplash" Or F.Name.ToLower() = "frmabout") Then
            FormToTemplate(F, tCol)
        End If

        Dim sb As New StringBuilder
        For Each lan As String In tCol
            ' Comment lines get a blank line after them because AppendLine adds its own line break
            ' after the vbCrLf.
            If lan.StartsWith("#") Then
                sb.AppendLine(lan & vbCrLf)
            Else
                ' Line breaks become "^m" so each text stays on one line, which GetTranslation
                ' converts back; the empty right side after "||" is where a translator writes the
                ' translation.
                If lan.Contains(vbCrLf) Then lan = Replace(lan, vbCrLf, "^m")
                sb.AppendLine(lan & "||")
            End If

        Next
        sb.AppendLine(vbCrLf)
        cFile.AppendToTextFile(TemplateFilename, sb.ToString, False)
    End Sub

    ''' <summary>
    ''' Writes a "# FormName" heading, then collects menus before controls. The added TextBox is
    ''' itself skipped by SubcontrolsToTemplate; like the new Tag, it changes the form that was
    ''' passed in.
    ''' </summary>
    Private Sub FormToTemplate(ByRef AForm As System.Windows.Forms.Form, ByRef colStrings As Collection)
        Try
            colStrings.Add("# " & AForm.Name)

            AForm.Tag = "force translation and load"
            AForm.Controls.Add(New TextBox) ' another hack to prevent clip all control text
            If AForm.Menu IsNot Nothing Then MenuToTemplate(AForm.Menu, colStrings)
            If AForm.MainMenuStrip IsNot Nothing Then MenuToTemplate(AForm.MainMenuStrip, colStrings)
            If AForm.ContextMenuStrip IsNot Nothing Then ContextMenuToTemplate(AForm.ContextMenuStrip, colStrings)
            For Each cControl As Control In AForm.Controls
                Try
                    SubcontrolsToTemplate(cControl, colStrings)
                Catch ex As Exception
                    cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try

            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Collects text in tree order, using each text as its own Collection key so repeats are
    ''' dropped; Collection keys ignore case, so "Open" and "OPEN" give one entry. Text boxes and
    ''' status strips are skipped whole, children included.
    ''' </summary>
    Public Sub SubcontrolsToTemplate(ByRef AControl As Control, ByRef colStrings As Collection)
        Try
            If TypeOf AControl Is TextBox Then Exit Sub
            If TypeOf AControl Is RichTextBox Then Exit Sub
            If TypeOf AControl Is StatusStrip Then Exit Sub

            ' listviews have columns instead of text
            Try
                If TypeOf AControl Is ListView Then
                    For Each ch As ColumnHeader In CType(AControl, ListView).Columns
                        ' Headers are added without a Contains check, so a header whose text is
                        ' already a key throws, and the Catch ends the loop for the remaining
                        ' headers of that ListView.
                        Dim T As String = FilterString(ch.Text)
                        colStrings.Add(T, T)
                    Next
                End If
            Catch ex As Exception

            End Try

            Try
                ' FilterString returns "" for text that must not be listed, and the "" test keeps
                ' it out.
                Dim ctrl As String = FilterString(AControl.Text.Trim)
                If ctrl <> "" AndAlso colStrings.Contains(ctrl) = False Then colStrings.Add(ctrl, ctrl)
            Catch ex As Exception

            End Try

            Try
                ' context menus have to be done early, can start f-ing us up later...
                If AControl.ContextMenuStrip IsNot Nothing Then ContextMenuToTemplate(AControl.ContextMenuStrip, colStrings)
                For Each cChild As Control In AControl.Controls
                    SubcontrolsToTemplate(cChild, colStrings)
                Next
            Catch ex As Exception

            End Try
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Function FilterString(ByVal Str As String) As String
        ' replace common phrases with blanks

        If InStr(Str, "(c)", CompareMethod.Text) > 0 Then Return ""
        If InStr(Str, "lorbeto", CompareMethod.Text) > 0 Then Return ""
        If InStr(Str, "www.", CompareMethod.Text) > 0 Then Return ""
        If InStr(Str, "iinet", CompareMethod.Text) > 0 Then Return ""
        If InStr(Str, "\", CompareMethod.Text) > 0 Then Return ""
        If InStr(Str, "Pemberton", CompareMethod.Text) > 0 Then Return ""
        If IsNumeric(Str) Then Return ""
        Return Str
    End Function

    ''' <summary>
    ''' Separators and filtered captions are not recorded, but the recursive call is made for every
    ''' MenuItem, so their submenus are still walked.
    ''' </summary>
    Private Sub MenuToTemplate(ByVal Menu As Menu, ByRef colStrings As Collection)
        Try
            ' A classic menu's separators are MenuItems with the text "-", and are skipped.
            For Each MS As MenuItem In Menu.MenuItems
                Dim str As String = FilterString(MS.Text.Trim)
                If str <> "" AndAlso str <> "-" AndAlso colStrings.Contains(str) = False Then colStrings.Add(str, str)
                MenuToTemplate(MS, colStrings)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Only ToolStripMenuItem entries are collected, matching what TranslateMenu translates.
    ''' </summary>
    Private Sub MenuToTemplate(ByVal Menu As MenuStrip, ByRef colStrings As Collection)
        Try

            For Each TS As Object In Menu.Items
                If TypeOf TS Is ToolStripMenuItem Then ToolStripItemToTemplate(CType(TS, ToolStripMenuItem), colStrings)
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ContextMenuToTemplate(ByVal CTX As ContextMenuStrip, ByRef colStrings As Collection)
        Try
            For Each TS As Object In CTX.Items
                If TypeOf TS Is ToolStripMenuItem Then
                    ToolStripItemToTemplate(CType(TS, ToolStripMenuItem), colStrings)
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' The item's own caption is recorded before its dropdown items, so a parent appears before its
    ''' children in the template.
    ''' </summary>
    Private Sub ToolStripItemToTemplate(ByVal TSM As ToolStripMenuItem, ByRef colStrings As Collection)
        Dim str As String = FilterString(TSM.Text.Trim)
        If str <> "" AndAlso colStrings.Contains(str) = False Then colStrings.Add(str, str)
        Try
            For Each tsiX As Object In TSM.DropDownItems
                If TypeOf tsiX Is ToolStripMenuItem Then
                    ToolStripItemToTemplate(CType(tsiX, ToolStripMenuItem), colStrings)
                End If
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Writes "text||" for a string that sits on no form, such as a TransMsgBox message, leaving
    ''' the right side for a translator.
    ''' </summary>
    Public Sub AddStringToTemplate(ByVal strResource As String, ByVal TemplateFile As String)
        cFile.AppendToTextFile(TemplateFile, strResource & "||" & vbCrLf, False)
    End Sub
    ''' <summary>
    ''' The "# " prefix makes LoadLanguagefile and ScanLanguageFiles ignore the line.
    ''' </summary>
    Public Sub AddCommentToTemplate(ByVal strComment As String, ByVal TemplateFile As String)
        cFile.AppendToTextFile(TemplateFile, "# " & strComment & vbCrLf, False)
    End Sub
    ''' <summary>
    ''' Appends entries for a fixed set of shared dialogs without clearing the file first, so the
    ''' header must already be written. Each form is constructed only so its controls can be read;
    ''' the cLog parameter hides the field of the same name inside this method.
    ''' </summary>
    Public Sub LorbetoFormsToTemplate(ByRef cSettings As clsSettings, ByRef cLog As clsLog, ByRef cDateSubs As clsDateSubs, ByVal TemplateFilename As String)
        Try
            FormToTemplateFile(New frmAbout(cLog), TemplateFilename, False)

            FormToTemplateFile(New frmFileSelect(cLog), TemplateFilename, False)
            FormToTemplateFile(New frmFind(cLog, Me), TemplateFilename, False)
            FormToTemplateFile(New frmGetDate(cLog, cDateSubs), TemplateFilename, False)
            FormToTemplateFile(New frmPassword(False, ""), TemplateFilename, False)
            FormToTemplateFile(New frmProxy(cSettings, cLog), TemplateFilename, False)
            FormToTemplateFile(New frmShowError(cLog), TemplateFilename, False)
            FormToTemplateFile(New frmUpdater(cSettings, cLog, False), TemplateFilename, False)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Reorders each language file to follow Template.txt. Template lines without "||" (comments,
    ''' blanks, the title line) are stored under generated "Key_n" keys with the line as the value,
    ''' and each text line under its left side. Each file is then parsed into left -&gt; right pairs
    ''' and rewritten by walking the template values: lines are copied, the first non-comment entry
    ''' gets the file's own title, and each text is written as "text||translation", or commented out
    ''' when it is missing or unchanged.
    ''' </summary>
    Public Sub ForceConformLanguageFiles()
        ' ok, I got pissed off with inconsistent language files, conform template.txt format
        Dim intLang As Integer
        Dim dicAllLangs As New Dictionary(Of String, String) ' of language files
        Dim dicThisLang As New Dictionary(Of String, String) ' of language files
        Dim colNewFile As New Collection
        Dim strTextLine As String = ""
        Dim TemplateLine As String = ""
        Dim LanguageFilename As String
        Dim strEnglish As String
        Dim strLanguage As String
        Dim key As String
        Dim strLanguageName As String = ""
        Dim TextFile As String = ""
        Dim blIsUnicode As Boolean
        Try
            'populate list of languages
            Dim FilePath As String = System.IO.Path.Combine(LanguagesFolder, "Template.txt")
            ' Template.txt is always read as ASCII. Without it no language file is rewritten.
            If Not cFile.ReadAsciiForced(FilePath, TextFile) Then Exit Sub
            Dim TextLines() As String = cText.TextStringToArray(TextFile)
            Dim intLine As Integer = 0

            ' polulate with template
            For Each TemplateLine In TextLines
                intLine += 1
                TemplateLine = TemplateLine.Trim
                TemplateLine = Replace(TemplateLine, vbTab, "")
                ' The line number makes each non-text key unique, so repeated blank or comment
                ' lines are all kept in place.
                If InStr(TemplateLine, "||") = 0 Then
                    dicAllLangs.Add("Key_" & intLine, TemplateLine)
                Else
                    strLanguage = BeforeBreak(TemplateLine)
                    ' A text repeated in the template is kept only at its first position.
                    If dicAllLangs.ContainsKey(strLanguage) = False Then dicAllLangs.Add(strLanguage, strLanguage)
                End If
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Try
            ' colLanguageFiles is indexed up to LanguageCount, which counts colLanguages, so the
            ' two collections must have the same length.
            For intLang = 1 To LanguageCount
                LanguageFilename = System.IO.Path.Combine(LanguagesFolder, CType(colLanguageFiles.Item(intLang), String))
                Dim blLanguageName As Boolean = False
                'read file into collection
                dicThisLang.Clear()
                colNewFile.Clear()
                ' The encoding found here is remembered so the file is written back the same way.
                If cFile.IsUnicodeFile(LanguageFilename) Then
                    cFile.ReadUnicodeForced(LanguageFilename, TextFile)
                    blIsUnicode = True
                Else
                    cFile.ReadAsciiForced(LanguageFilename, TextFile)
                    blIsUnicode = False
                End If
                Dim TextLines() As String = cText.TextStringToArray(TextFile)
                Dim intLine As Integer = 0
                For Each strTextLine In TextLines
                    intLine += 1
                    strTextLine = strTextLine.Trim
                    strTextLine = strTextLine.Replace(vbTab, "")

                    If strTextLine Is Nothing Then
                        dicThisLang.Add("Key_" & intLine, "")
                    ElseIf strTextLine.StartsWith("#") Then
                        dicThisLang.Add("Key_" & intLine, strTextLine)
                    ElseIf strTextLine = "" Then
                        dicThisLang.Add("Key_" & intLine, strTextLine)
                    Else
                        If blLanguageName = False Then
                            ' first good line in file is the language name
                            blLanguageName = True
                            strLanguageName = strTextLine
                        Else
                            strLanguage = AfterBreak(strTextLine)
                            strEnglish = BeforeBreak(strTextLine)
                            ' Pairs are keyed by the left side, the same side the template uses,
                            ' and the first occurrence of a left side wins.
                            If strEnglish <> "" And strLanguage <> "" Then
                                If dicThisLang.ContainsKey(strEnglish) = False Then dicThisLang.Add(strEnglish, strLanguage)
                            End If
                        End If
                    End If
                Next

                blLanguageName = False ' this time used to confirm file header
                ' go through complete template, processing each entry
                For Each key In dicAllLangs.Values
                    If key Is Nothing Then
                        colNewFile.Add("")
                    ElseIf key.StartsWith("#") Or key = "" Then
                        colNewFile.Add(key)
                    Else
                        ' The first non-comment template entry is taken as the title slot and
                        ' replaced by this file's own title.
                        If blLanguageName = False Then
                            blLanguageName = True ' first statement has to be language name
                            colNewFile.Add(strLanguageName)
                        Else
                            ' A template text missing from the file is written as "# Save||Save",
                            ' a commented placeholder that LoadLanguagefile ignores until someone
                            ' uncomments and edits it.
                            If dicThisLang.ContainsKey(key) Then
                                strEnglish = dicThisLang.Item(key)
                                ' Each written line is keyed by its translation, so a second text
                                ' with the same translation (compared without case) is left out of
                                ' the file.
                                If colNewFile.Contains(strEnglish) = False Then
                                    If key = strEnglish Then
                                        ' A translation equal to its source is commented out so
                                        ' LoadLanguagefile skips it: "OK||OK" becomes "# OK||OK".
                                        colNewFile.Add("# " & key & "||" & strEnglish)
                                    Else
                                        colNewFile.Add(key & "||" & strEnglish, strEnglish)
                                    End If
                                End If

                            Else
                                ' not found, add to untranslated
                                colNewFile.Add("# " & key & "||" & key)
                            End If
                            
                        End If
                    End If
                Next

                ' now add un-matched translations not present in template
                colNewFile.Add(vbCrLf)
                colNewFile.Add("# Unknown translation strings - - - - - - - - -")
                colNewFile.Add(vbCrLf)
                ' Lists values of this file that were not written above. Blanks, comments and
                ' translations already used as keys are skipped, so each leftover translation
                ' appears as a comment holding only its right side.
                For Each key In dicThisLang.Values
                    If key = "" Then Continue For
                    If colNewFile.Contains(key) Then Continue For
                    If key.StartsWith("#") Then Continue For
                    colNewFile.Add("# " & key)
                Next
                colNewFile.Add(vbCrLf)
                colNewFile.Add("# - - - - - - - - - - - - - - - - - - - - - -")

                ' Each vbCrLf entry becomes two line breaks, because AppendLine adds its own.
                Dim sbLang As New System.Text.StringBuilder
                For Each strTextLine In colNewFile
                    sbLang.AppendLine(strTextLine)
                Next
                If blIsUnicode Then
                    cFile.WriteUnicodeForced(LanguageFilename, sbLang.ToString)
                Else
                    cFile.WriteAsciiForced(LanguageFilename, sbLang.ToString)
                End If
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the translated text with MsgBox's default title.
    ''' </summary>
    Public Function TransMsgBox(ByVal strMsg As String, ByVal Buttons As MsgBoxStyle) As MsgBoxResult
        Return MsgBox(GetTranslation(strMsg), Buttons) ' used when calling GetTranslation would be excessive
    End Function

    Public Function TransMsgBox(ByVal strMsg As String) As MsgBoxResult
        Return MsgBox(GetTranslation(strMsg)) ' used when calling GetTranslation would be excessive
    End Function
    Public Function TransMsgBox(ByVal strMsg As String, ByVal Buttons As MsgBoxStyle, ByVal OptionalTitle As String, ByVal ParamArray Vars() As String) As MsgBoxResult
        ' handles substituting @1@ type parameters for msgbox parameters; key to avoid string translation in language files
        Dim strText As String
        strText = strMsg
        strText = GetTranslation(strText)
        For intVar As Integer = 0 To Vars.Length - 1
            strText = Replace(strText, "@" & CStr(intVar + 1) & "@", Vars(intVar))
        Next
        ' An empty title leaves MsgBox to use its default title.
        If OptionalTitle = "" Then
            Return MsgBox(strText, Buttons)
        Else
            Return MsgBox(strText, Buttons, OptionalTitle)
        End If
    End Function
End Class
End Namespace
