Option Explicit On

Imports System.Collections.Generic
Imports System.Globalization

Namespace Lorbeto
''' <summary>
''' The settings are held in a case-insensitive sorted list, so they are saved in key order.
''' </summary>
Public Class clsSettings

    REM Create object
    Dim slSettings As New SortedList(Comparer:=New System.Collections.CaseInsensitiveComparer(CultureInfo.InvariantCulture), capacity:=500)

    Private mvarCurrentSettingsFile As String = ""

    Private cText As clsText
    Private cLog As clsLog
    Private cFile As clsFile

    REM Inner class
    Private Class clsSetting
        ''' <summary>
        ''' Value keeps whatever type was set in this session. After a load, it is a string, or an
        ''' integer for booleans.
        ''' </summary>
        Public Key As String
        Public Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal NewKey As String, ByRef NewValue As Object)
            Key = NewKey
            Value = NewValue
        End Sub
    End Class

    REM Create object
    Sub New(ByRef LoggingClass As clsLog)
        ' The file and text helpers share this object's logger.
        cLog = LoggingClass
        cFile = New clsFile(cLog)
        cText = New clsText(cLog)
    End Sub

    ReadOnly Property AutoSettingsFile() As String
        Get
            ' The folder is looked up again on every read. Nothing is cached.
            Dim cFindSettingsFolder As New clsFindSettingsFolder(cLog)

            Dim sSettingsFolder As String = cFindSettingsFolder.FindSettingsFolder("settings.ini", False)

            Return System.IO.Path.Combine(sSettingsFolder, "settings.ini")
        End Get
    End Property

    ReadOnly Property AutoSettingsFile(ByVal SuggestedFilename As String) As String
        Get
            Dim cFindSettingsFolder As New clsFindSettingsFolder(cLog)

            Return System.IO.Path.Combine(cFindSettingsFolder.FindSettingsFolder(SuggestedFilename, False), SuggestedFilename)
        End Get
    End Property

    ReadOnly Property AutoSettingsFolder(ByVal ContainsThisFilename As String) As String
        Get
            Dim cFindSettingsFolder As New clsFindSettingsFolder(cLog)

            Return cFindSettingsFolder.FindSettingsFolder(ContainsThisFilename, False)
        End Get
    End Property

    ''' <summary>
    ''' This names the file of the last load or save, even one that was missing or failed.
    ''' </summary>
    ReadOnly Property CurrentSettingsFile() As String
        Get
            Return mvarCurrentSettingsFile
        End Get
    End Property

    REM Returns number of settings
    ReadOnly Property SettingsCount() As Integer
        Get
            Return slSettings.Count
        End Get
    End Property

    Sub sSetTextBlock(ByVal SettingTitle As String, ByVal SettingValue As String)
        ' Only CRLF pairs are replaced with the marker. A lone CR or LF would still break the line
        ' in the file.
        SettingValue = Replace(SettingValue, vbCrLf, "<b!r>")
        AddSetting(SettingTitle, SettingValue)
    End Sub

    Sub sSet(ByVal SettingTitle As String, ByVal SettingValue As System.Windows.Forms.TextBox)
        cLog.AddAction(SettingTitle & " was passed in to sSet as a control")
        AddSetting(SettingTitle, SettingValue.Text)
    End Sub

    Sub sSet(ByVal SettingTitle As String, ByVal SettingValue As System.Windows.Forms.CheckBox)
        cLog.AddAction(SettingTitle & " was passed in to sSet as a control")
        AddSetting(SettingTitle, SettingValue.Checked)
    End Sub

    Sub sSet(ByVal SettingTitle As String, ByVal ColorValue As System.Drawing.Color)
        AddSetting(SettingTitle, ColorValue.ToArgb)
    End Sub

    Sub StoreList(ByVal SettingTitle As String, ByVal ListWithCRLF As String)
        Dim s As String
        ' ReadList reverses this marker. Text that already contains "^m^p" reads back with a line
        ' break in its place.
        s = Replace(ListWithCRLF, vbCrLf, "^m^p")
        sSet(SettingTitle, s)
    End Sub

    Function ReadList(ByVal SettingTitle As String) As String
        Return Replace(sGet(SettingTitle, ""), "^m^p", vbCrLf)
    End Function

    Sub sSet(ByVal SettingTitle As String, ByVal SettingValue As Object)
        AddSetting(SettingTitle, SettingValue)
    End Sub

    Sub sSet(ByVal SettingTitle As String, ByVal SettingValue As DateTime)
        AddSetting(SettingTitle, SettingValue)
    End Sub

    ''' <summary>
    ''' The raw object is returned. It is a string after a load, but keeps its original type if it
    ''' was set in this session. A stored 0 is returned as 0; the default is used only when the
    ''' title is absent or the read fails.
    ''' </summary>
    Public Function RetrieveWithDefault(ByVal SettingTitle As String, ByVal DefaultIfZero As Object) As Object
        Dim o As Object
        o = DefaultIfZero
        Try
            If isSettingPresent(SettingTitle) Then
                o = ReadSettingClass(SettingTitle).Value
            End If
        Catch ex As Exception

        End Try
        Return o
    End Function

    ''' <summary>
    ''' Only the settings in memory are cleared. The file keeps its contents until the next
    ''' SaveSettings.
    ''' </summary>
    Public Sub DeleteAllSettings()
        slSettings.Clear()
    End Sub

    Public Function sGet(ByVal SettingTitle As String, ByVal DefaultIfUnknown As String) As String
        Dim s As String
        s = DefaultIfUnknown

        Try
            REM if Setting code is correct, then the old
            REM code setting it to "" will work here
            If isSettingPresent(SettingTitle) Then
                ' A stored empty string is returned only when the default is also empty. Otherwise
                ' the default replaces it, so "" cannot be told apart from a missing setting.
                ' Booleans come back as "-1" or "0".
                s = CStr(ReadSettingClass(SettingTitle).Value)
                REM Fix for "Setting a setting to "" will
                REM result in the DefaultIfUnknown if parameter
                REM is not """ entry in original code -- part 2.
                If CStr(s) = "" And DefaultIfUnknown <> "" Then s = DefaultIfUnknown
            End If
        Catch ex As Exception

        End Try
        Return s
    End Function

    REM Special function for reading text block data
    Public Function sGetTextBlock(ByVal SettingTitle As String, ByVal DefaultIfUnknown As String) As String
        Dim s As String
        s = DefaultIfUnknown

        Try
            REM if Setting code is correct, then the old
            REM code setting it to "" will work here
            If isSettingPresent(SettingTitle) Then
                s = CStr(ReadSettingClass(SettingTitle).Value)
                REM Fix for "Setting a setting to "" will
                REM result in the DefaultIfUnknown if parameter
                REM is not """ entry in original code -- part 2.
                If CStr(s) = "" And DefaultIfUnknown <> "" Then
                    s = DefaultIfUnknown
                Else REM If we're returning some other value
                    s = Replace(s, "<b!r>", vbCrLf) REM make vb line endings
                End If
            End If
        Catch ex As Exception

        End Try

        Return s
    End Function

    REM get boolean
    Public Function sGet(ByVal SettingTitle As String, ByVal DefaultIfUnknown As Boolean) As Boolean
        Dim s As Boolean
        s = DefaultIfUnknown

        Try
            If isSettingPresent(SettingTitle) Then
                ' A value CBool cannot convert, such as "yes", leaves the default.
                s = CBool(ReadSettingClass(SettingTitle).Value)
            End If
        Catch ex As Exception

        End Try
        Return s
    End Function

    REM Get double value (VBnet 2005 numbers are all doubles)
    Public Function sGet(ByVal SettingTitle As String, ByVal DefaultIfUnknown As Integer) As Double
        ' This returns Double even though the default is Integer, so callers wrap it in CInt. A
        ' value that fails to convert returns the default.
        Dim s As Double
        s = DefaultIfUnknown

        Try
            If isSettingPresent(SettingTitle) Then
                s = CDbl(ReadSettingClass(SettingTitle).Value)
            End If
        Catch ex As Exception
            s = DefaultIfUnknown
        End Try

        Return s
    End Function

    REM Get double value (VBnet 2005 numbers are all doubles)
    Public Function sGet(ByVal SettingTitle As String, ByVal DefaultIfUnknown As Double) As Double
        Dim s As Double
        s = DefaultIfUnknown

        Try
            If isSettingPresent(SettingTitle) Then
                s = CDbl(ReadSettingClass(SettingTitle).Value)
            End If
        Catch ex As Exception

        End Try

        Return s
    End Function

    Public Function sGet(ByVal SettingTitle As String, ByVal DefaultIfUnknown As DateTime) As DateTime
        Dim s As DateTime
        s = DefaultIfUnknown

        Try
            If isSettingPresent(SettingTitle) Then
                s = CDate(ReadSettingClass(SettingTitle).Value)
            End If
        Catch ex As Exception

        End Try

        Return s
    End Function

    Public Function sGet(ByVal SettingTitle As String, ByVal DefaultIfUnknown As System.Drawing.Color) As System.Drawing.Color
        Dim s As System.Drawing.Color
        s = DefaultIfUnknown

        Try
            If isSettingPresent(SettingTitle) Then
                ' The colour is rebuilt from its ARGB integer. A named colour comes back as a
                ' plain ARGB colour with the same components.
                s = System.Drawing.Color.FromArgb(CInt(ReadSettingClass(SettingTitle).Value))
            End If
        Catch ex As Exception

        End Try

        Return s
    End Function

    Public Function sGet(ByVal SettingTitle As String, ByVal DefaultIfUnknown As Single) As Single
        Dim s As Single
        s = DefaultIfUnknown

        Try
            If isSettingPresent(SettingTitle) Then
                s = CSng(ReadSettingClass(SettingTitle).Value)
            End If
        Catch ex As Exception
            s = DefaultIfUnknown
        End Try

        Return s
    End Function

    ''' <summary>
    ''' Commas are stripped from the title because the file splits each line at its first comma.
    ''' Booleans become -1 and 0, which CBool and CDbl read back and which match what LoadSettings
    ''' produces for TRUE and FALSE.
    ''' </summary>
    Private Sub AddSetting(ByVal SettingTitle As String, ByVal SettingValue As Object)
        Try
            REM Remove commas from name to protect the awkward file storage routines
            SettingTitle = Replace(SettingTitle, ",", "")

            REM Convert booleans to longs
            If TypeOf (SettingValue) Is Boolean Then
                If SettingValue = True Then
                    SettingValue = -1
                Else
                    SettingValue = 0
                End If
            End If

            REM First check if setting is already present
            If isSettingPresent(SettingTitle) Then
                REM Yes, so delete setting
                DeleteSettingByName(SettingTitle)
            End If

            REM Add the Setting
            Dim cNewSetting As New clsSettings.clsSetting(SettingTitle, SettingValue)
            ' SortedList.Add throws on a duplicate key, so any existing entry is removed first.
            ' Titles that differ only in case count as one entry, and the newest spelling becomes
            ' the stored Key.
            slSettings.Add(SettingTitle, cNewSetting)
        Catch ex As InvalidCastException
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Function isSettingPresent(ByVal SettingTitle As String) As Boolean
        REM First check if setting is already present
        REM Remove commas from name to protect the awkward file storage routines
        SettingTitle = Replace(SettingTitle, ",", "")
        Try
            ' Commas are stripped here as well, so lookups match the keys AddSetting stores. A
            ' Nothing title is logged and reported as absent.
            Return slSettings.ContainsKey(SettingTitle)
        Catch ex As ArgumentException
            isSettingPresent = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Catch ex As Exception
            isSettingPresent = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Private mbSaving As Boolean

    Public Function SaveSettings(ByVal SettingsFile As String) As Boolean
        Dim cSetting As clsSettings.clsSetting
        Dim sSettings As New System.Text.StringBuilder
        Dim dt As DateTime
        cLog.AddAction("Attempting save to " & SettingsFile)
        REM We check if it already saving the file
        REM Don't want to overload disk IO
        If mbSaving = True Then
            cLog.AddAction("Skipping - save already in progress")
            ' A call made while a save is still running writes nothing and returns False, because
            ' that is the function's default value.
            Exit Function
        End If
        ' The flag is cleared at the end even when writing fails, because every error is caught
        ' inside the function.
        mbSaving = True
        REM Flag to prevent reentrant calls to function until the first call completes
        REM initialize return value
        SaveSettings = True

        REM Store current settings file to handle batch saving
        mvarCurrentSettingsFile = SettingsFile
        REM Erase old file before appending new stuff
        Try
            ' This runs before the settings are gathered. With an empty list, nothing more is
            ' written and the result stays True.
            cFile.WriteTextFile(SettingsFile, "", True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Try
            REM Get the settings into a stringbuilder
            REM If there is anything in the settings list ...
            If slSettings.Count > 0 Then
                REM Loop through each setting
                For Each cSetting In slSettings.Values
                    ' Each value is written with CStr on a single line. Multi-line text must go
                    ' through sSetTextBlock or StoreList, or its line breaks would split it into
                    ' separate lines. A Nothing value writes "Key," and reloads as an empty
                    ' string.
                    Try
                        REM Check if setting is a date or time, then store as a readable string to aid archaeology
                        If TypeOf (cSetting.Value) Is DateTime Then
                            ' Dates are written with minutes as the finest unit, so a time of
                            ' 14:30:45 reloads as 14:30. A value at exactly midnight is written as
                            ' a date only. A date that was loaded from the file is already a
                            ' string and is written back unchanged.
                            Try
                                REM Assign date time to old DT variable
                                dt = CDate(cSetting.Value)
                                REM Check if we have just a date or a date and a time
                                If dt.TimeOfDay > New TimeSpan(0, 0, 0) Then
                                    REM Store a datetime value
                                    sSettings.AppendLine(cSetting.Key & "," & Format(dt, "yyyy-MM-dd") & " " & Format(dt, "HH:mm"))
                                Else
                                    REM Store a date value
                                    sSettings.AppendLine(cSetting.Key & "," & Format(dt, "yyyy-MM-dd"))
                                End If
                            Catch ex As Exception
                                cLog.AddAction("Unable to write setting " & cSetting.Key)
                                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                            End Try
                        Else
                            REM Store all other values normally
                            sSettings.AppendLine(cSetting.Key & "," & CStr(cSetting.Value))
                        End If
                    Catch ex As Exception
                        cLog.AddAction("Unable to write setting " & cSetting.Key)
                        cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try
                Next

                REM Actually write the settings file
                If cFile.WriteTextFile(SettingsFile, sSettings.ToString, True) = True Then
                    REM Settings written OK.
                    cLog.AddAction("Settings saved to " & SettingsFile)
                Else
                    REM Failed to store settings
                    cLog.AddError("Unable to write settings file", System.Reflection.MethodBase.GetCurrentMethod)
                    cLog.AddAction("Unable to write " & CurrentSettingsFile, System.Reflection.MethodBase.GetCurrentMethod)
                    SaveSettings = False
                End If
                REM If there's nothing in the settings, don't bother saving
            End If
        Catch ex As Exception
            SaveSettings = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        cLog.AddAction("Saved to " & SettingsFile)

        REM Reset save flag before exit
        mbSaving = False

    End Function

    ''' <summary>
    ''' All settings in memory are cleared and CurrentSettingsFile is set before the file is
    ''' checked. A missing file therefore leaves an empty list and returns False.
    ''' </summary>
    Public Function LoadSettings(ByVal SettingsFile As String) As Boolean
        REM get rid of all the settings before loading and replacing them with updated settings
        DeleteAllSettings()
        REM Set current settings file
        mvarCurrentSettingsFile = SettingsFile
        cLog.AddAction("Loading settings from " & SettingsFile)
        If cFile.FileExists(SettingsFile) = False Then
            cLog.AddAction(SettingsFile & " not found.")
            Return False
        End If
        Dim arrSettings() As String, arrSetting() As String
        Dim i As Integer
        Dim SettingTitle As String = ""
        ' Only the first comma splits a line, so a value keeps any later commas: "Recent,a,b"
        ' loads as key "Recent" with value "a,b". Lines with no comma are skipped, and "Key,"
        ' loads as an empty string.
        Try
            REM Get settings file into an array
            arrSettings = cFile.TextFileIntoArray(SettingsFile, True)
            REM Go through each setting
            For i = 0 To arrSettings.Length - 1
                REM Split Setting into title and value
                arrSetting = Split(arrSettings(i), ",", 2)
                REM If there is a comma in setting
                If arrSetting.Length > 1 Then
                    ' Every loaded value is a string, except TRUE, FALSE, TrueStr and FalseStr in
                    ' any case, which become 0 or -1. The typed sGet overloads convert from these
                    ' strings. Titles are not trimmed, and a blank title skips the line.
                    Dim SettingValue As Object
                    Try
                        REM Get setting title (for name of setting)
                        SettingTitle = CStr(arrSetting(0))

                        REM Get setting value (for new or old setting)
                        SettingValue = arrSetting(1)

                        REM Only create or modify a setting with a name
                        If Trim(SettingTitle) <> "" Then
                            REM Convert "False" or FalseStr to SQL server boolean ie. 0
                            If CStr(SettingValue).ToUpper = "FALSE" Or CStr(SettingValue).ToUpper = FalseStr Then SettingValue = 0
                            REM Convert "True" or TrueStr to SQL server boolean ie. -1
                            If CStr(SettingValue).ToUpper = "TRUE" Or CStr(SettingValue).ToUpper = TrueStr Then SettingValue = -1
                            REM Actually add the setting
                            AddSetting(SettingTitle, SettingValue)
                        End If

                    Catch ex As Exception
                        ' A bad line is logged and skipped. The load as a whole still returns
                        ' True.
                        cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End If
            Next
            LoadSettings = True
            cLog.AddAction("Settings loaded")
        Catch ex As Exception
            LoadSettings = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Sub DeleteSettingByName(ByVal SettingName As String)
        On Error Resume Next
        REM Check setting is actually in there
        If isSettingPresent(SettingName) Then
            REM Remove it, by the key without commas that isSettingPresent found
            slSettings.Remove(Replace(SettingName, ",", ""))
        End If
    End Sub

    REM Needed for sets -- eg. MRU, quick artwork scripts, spreads, etc
    Function AddToSet(ByVal SetName As String, ByVal SettingValue As Object) As Integer
        ' Set names are upper-cased. Lookups ignore case, so this only changes how keys are
        ' written in the file.
        SetName = UCase(SetName)
        Dim Index As Integer

        Try
            ' INDEX is raised and stored before the slot is checked, and the loop repeats while
            ' that slot is taken. For an empty set "mru", the value goes to MRU_1 and MRU_INDEX
            ' becomes 1.
            Do
                REM Get set index
                Index = CInt(sGet(SetName & "_INDEX", 0))
                REM Bump index up by 1
                Index += 1
                REM Store index in setting
                sSet(SetName & "_INDEX", Index)
            Loop While isSettingPresent(SetName & "_" & CStr(Index))
            REM repeat if setting exists -- this should never happen

            REM Save setting in new index position
            sSet(SetName & "_" & CStr(Index), SettingValue)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' This is the slot used, or 0 if reading INDEX failed.
        Return Index

    End Function

    Function ReadFromSet(ByVal Setname As String, ByVal Index As Integer) As Object
        ReadFromSet = sGet(Setname & "_" & CStr(Index), "")
    End Function

    Private Function LastIndexInSet(ByVal SettingTitle As String) As Integer
        SettingTitle = UCase(SettingTitle)
        LastIndexInSet = CInt(sGet(SettingTitle & "_INDEX", 0))
    End Function

    Sub DeleteFromSetByValue(ByVal SetName As String, ByVal Value As Object)
        SetName = UCase(SetName)
        Dim Index As Integer
        Dim LastIndex As Integer
        LastIndex = LastIndexInSet(SetName)
        Dim found As Integer

        Try
            REM Step through the set
            For Index = 1 To LastIndex
                REM Search value
                If cText.StringsEqual(sGet(SetName & "_" & CStr(Index), ""), CStr(Value)) Then
                    ' Only the first match is removed. Matching is done by cText.StringsEqual on
                    ' the string forms.
                    found = Index
                    Exit For
                End If
            Next
            REM Exit if value not found
            If found = 0 Then Exit Sub
            REM Remove found value
            DeleteFromSetByIndex(SetName, found)

            REM Reindex set to removed gaps
            ReindexSet(SetName)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    REM Delete a numbered set value
    Private Sub DeleteFromSetByIndex(ByVal SetName As String, ByVal Index As Integer)
        Dim i As Integer
        SetName = UCase(SetName)
        REM Get last value index
        Dim LastIndex As Integer = LastIndexInSet(SetName)
        Dim TempValue As Object

        ' Later values shift down one slot and INDEX drops by one. With slots 1 to 4, deleting 2
        ' moves 3 to 2 and 4 to 3, removes 4, and sets INDEX to 3. Moved values are read back as
        ' strings.
        Try

            REM Replacing un-last value
            If Index < LastIndex Then

                REM Replace value with next value
                For i = CInt(Index + 1) To LastIndex
                    REM Fetch value from next position
                    If slSettings.ContainsKey(SetName & "_" & CStr(i)) Then
                        TempValue = sGet(SetName & "_" & CStr(i), "")

                        REM Save value to current position
                        sSet(SetName & "_" & CStr(i - 1), TempValue)
                    End If
                Next i
                REM Remove last value
                DeleteSettingByName(SetName & "_" & CStr(LastIndex))
                REM Replacing last value
            Else
                REM Remove last value
                DeleteSettingByName(SetName & "_" & CStr(Index))
            End If

            REM Update last index
            sSet(SetName & "_INDEX", CInt(LastIndex - 1))

            REM Reindex set
            ReindexSet(SetName)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Function ValueInSet(ByVal SettingTitle As String, ByVal ValueToFind As Object) As Boolean
        Dim i As Integer, found As Integer = -1
        SettingTitle = UCase(SettingTitle)
        REM Step through set to last index
        For i = 1 To LastIndexInSet(SettingTitle)
            REM Search for value
            If cText.StringsEqual(sGet(SettingTitle & "_" & CStr(i), ""), CStr(ValueToFind)) Then
                found = i
                Exit For
            End If
        Next
        REM return result
        If found = -1 Then
            ValueInSet = False
        Else
            ValueInSet = True
        End If
    End Function

    Function SetCount(ByVal SettingTitle As String) As Integer
        Dim Index As Long
        Dim count As Integer = 0
        Dim lastindex As Long = LastIndexInSet(SettingTitle)
        REM Count values stored with indecies greater than the last index. this should never be greater than 0
        For Index = 1 To lastindex + 10
            ' Slots up to ten past INDEX are scanned, so entries stored beyond INDEX are counted
            ' up to that limit. A mismatch is logged but not corrected.
            If isSettingPresent(SettingTitle & "_" & CStr(Index)) Then
                count += 1
            End If
        Next
        REM Warning display if out of step
        If lastindex <> count Then cLog.AddAction("WARNING: LastIDX and Setcount not the same with setting '" & SettingTitle & "'")
        REM Return setcount
        SetCount = count

    End Function

    REM Delete ALL set values -- required for saving sets over old sets
    Sub DeleteASet(ByVal SetName As String)
        ' The INDEX entry is also removed, so the next AddToSet starts again at slot 1.
        Dim i As Integer
        REM Step through set to last index
        For i = 1 To SetCount(SetName) + 10
            REM Delete the value at each index
            If isSettingPresent(SetName & "_" & CStr(i)) Then
                DeleteSettingByName(SetName & "_" & CStr(i))
            End If
        Next

        REM Remove index value
        DeleteSettingByName(SetName & "_INDEX")

    End Sub

    REM Reindex settings
    Private Sub ReindexSet(ByVal SetName As String)
        Dim coll As New Collection, i As Integer, setting As clsSetting

        REM Grab all set values and put into a Collection
        For Index As Integer = 1 To SetCount(SetName)
            Dim s As String
            s = SetName & "_" & CStr(Index)
            REM Check the setting is there, and if it is, put it in the collection
            If isSettingPresent(s) Then
                ' The collection holds the setting objects themselves, so their values survive
                ' DeleteASet removing them from the list. Only slots 1 to SetCount are gathered.
                coll.Add(slSettings.Item(s))
            End If
        Next

        REM Get rid of the set
        DeleteASet(SetName)

        REM Reload the set in order
        For Each setting In coll
            ' The values are re-added in ascending slot order, renumbered from 1 with no gaps.
            AddToSet(SetName, setting.Value)
        Next

    End Sub

    ''' <summary>
    ''' A minimized window stores nothing, because its size does not reflect the usual layout.
    ''' </summary>
    Public Sub StoreWindowSettings(ByVal Prefix As String, ByVal Form1 As System.Windows.Forms.Form)
        REM Store window size
        Try
            REM Can't store metrics of a minimized window
            If Form1.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
                REM Store maximized state.
                If Form1.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                    ' For a maximized window, only the flag is stored. The last normal width and
                    ' height are kept, so the window restores to them later.
                    sSet(Prefix & "WindowMaxed", True)
                Else
                    REM store dimensions for normal window
                    sSet(Prefix & "WindowMaxed", False)
                    sSet(Prefix & "WindowWidth", Form1.Width)
                    sSet(Prefix & "WindowHeight", Form1.Height)
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub ReadWindowSettings(ByVal Prefix As String, ByRef Form1 As System.Windows.Forms.Form, Optional ByVal Centered As Boolean = True)
        Try
            REM Resize window to remembered size
            Form1.Width = CInt(sGet(Prefix & "WindowWidth", CInt(Form1.Width)))
            REM Resize window to remembered size
            Form1.Height = CInt(sGet(Prefix & "WindowHeight", Form1.Height))

            ' The window is centred on the primary screen's working area. With a width of 1920 and
            ' a form of 800, Left becomes 560.
            If Centered Then
                REM Centre if necessary
                Form1.Left = CInt((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Form1.Width) / 2)
                REM Centre if necessary
                Form1.Top = CInt((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - Form1.Height) / 2)
            End If

            REM Sort out maximized state.
            If sGet(Prefix & "WindowMaxed", False) = True Then
                Form1.WindowState = System.Windows.Forms.FormWindowState.Maximized
            Else
                REM Maximize the window if the saved size nearly fills the primary screen's working area
                If Form1.Width > (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * 0.95) Then
                    ' Both sides must exceed 95 percent. For a 1920 by 1040 working area, that
                    ' means wider than 1824 and taller than 988.
                    If Form1.Height > (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height * 0.95) Then
                        Form1.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    End If
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub StoreColumnSettings(ByVal Prefix As String, ByRef List1 As System.Windows.Forms.ListView)
        Dim i As Integer
        Try
            For i = 0 To List1.Columns.Count - 1
                ' Keys use the column's position in Columns, not its display position. With prefix
                ' "Main", they look like "Main0_W" and "Main2_DI".
                sSet(Prefix & CStr(i) & "_W", List1.Columns(i).Width)
            Next
            REM Store column display order
            For i = 0 To List1.Columns.Count - 1
                Dim ch As System.Windows.Forms.ColumnHeader
                ch = List1.Columns(i)
                sSet(Prefix & CStr(i) & "_DI", ch.DisplayIndex)
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub ReadColumnSettings(ByVal Prefix As String, ByRef List1 As System.Windows.Forms.ListView)
        Dim i As Integer
        Try
            For i = 0 To List1.Columns.Count - 1
                REM Vista UI fix - remember column widths
                List1.Columns(i).Width = CInt(sGet(Prefix & CStr(i) & "_W", List1.Columns(i).Width))
            Next

            REM Restore column order
            For i = 0 To List1.Columns.Count - 1
                REM Set up a column header object (shorthand for the ColumnHeader property
                REM of the listview object and it's index
                Dim ch As System.Windows.Forms.ColumnHeader
                REM Set up shorthand for column header with the indexed column header
                ch = List1.Columns(i)

                ' Columns with no saved entry keep their current DisplayIndex. Saved entries for
                ' columns that no longer exist are ignored.
                List1.Columns(i).DisplayIndex = CInt(sGet(Prefix & CStr(i) & "_DI", ch.DisplayIndex))
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Function ReadSettingClass(ByVal SettingTitle As String) As clsSettings.clsSetting
        Try
            ' SortedList returns Nothing for a missing key, so callers check isSettingPresent
            ' before using .Value.
            ReadSettingClass = CType(slSettings(SettingTitle), clsSettings.clsSetting)
        Catch ex As Exception
            REM make null incase error occurred part way through setting assignment
            ReadSettingClass = Nothing
        End Try

    End Function

    REM Performs a search and destroy operation on settings that start with SettingPrefix
    Public Sub DeleteSettingsStartingWith(ByVal SettingPrefix As String)
        REM Loop through all settings in sorted list from last to first, deleting as required
        Dim Index As Integer
        ' The loop runs backwards so that RemoveAt does not shift entries not yet visited. The
        ' prefix match ignores case. An empty prefix matches every key, because InStr returns 1
        ' for an empty search string.
        For Index = slSettings.Count - 1 To 0 Step -1
            REM If there's a match delete setting
            If InStr(CType(slSettings.GetByIndex(Index), clsSettings.clsSetting).Key, SettingPrefix, CompareMethod.Text) = 1 Then
                REM Delete setting
                slSettings.RemoveAt(Index)
            End If
        Next Index

    End Sub

    REM Allows various parts of the system to read and write MRU file lists
    REM to the settings file
    Sub SaveRecentFileList(ByVal Prefix As String, ByVal colFilenames As Collection)
        ' Items are stored in collection order, the first at slot 1. Every item must be a String.
        Dim sMRUsetName As String = MakeMRUSetName(Prefix)

        REM clear the set
        DeleteASet(sMRUsetName)
        REM Loop through each file name
        For Each sSetValue As String In colFilenames
            REM Store the value in the set
            AddToSet(sMRUsetName, sSetValue)
        Next

    End Sub

    REM reads the stored set values
    REM Reading from a file should always return a collection as opposed to a sortedlist
    REM (or even worse, an array). A collection returns an empty collection of the
    REM the set doesn't exist, whereas the other two return nothing...
    Function LoadRecentFileList(ByVal Prefix As String) As Collection
        Dim sMRUsetName As String = MakeMRUSetName(Prefix)

        ' With no set stored, the result is an empty collection, never Nothing. A missing slot up
        ' to INDEX adds an empty string.
        LoadRecentFileList = New Collection
        REM Step through list
        For i As Integer = 1 To LastIndexInSet(sMRUsetName)
            REM Get value and add to collection
            LoadRecentFileList.Add(ReadFromSet(sMRUsetName, i))
        Next

    End Function

    REM Simple way of adding to an existing MRU list
    Sub AddToRecentFileList(ByVal Prefix As String, ByVal Filename As String)
        Dim sMRUsetName As String = MakeMRUSetName(Prefix)

        DeleteFromSetByValue(sMRUsetName, Filename)
        ' Any earlier copy is removed first, so a file appears once and the most recent one has
        ' the highest index.
        AddToSet(sMRUsetName, Filename)
    End Sub

    REM Delete a file from the MRU list
    REM ONLY CALL IF YOU KNOW THE FILE NAME WAS JUST OPENED, BUT IS NOW GONE
    Sub DeleteFromRecentFileList(ByVal Prefix As String, ByVal Filename As String)
        Dim sMRUsetName As String = MakeMRUSetName(Prefix)

        DeleteFromSetByValue(sMRUsetName, Filename)

    End Sub

    Private Function MakeMRUSetName(ByVal Prefix As String) As String
        ' With prefix "Doc", the keys become "DOC_MRU_1" and so on, plus "DOC_MRU_INDEX".
        Return Prefix & "_MRU"
    End Function

    REM Get a settings title based on it's index
    Private ReadOnly Property SettingTitleByIndex(ByVal Index As Integer) As String
        Get
            Try
                ' Index is zero-based. An index out of range returns an empty string.
                Return CType(slSettings.GetByIndex(Index), clsSettings.clsSetting).Key
            Catch ex As Exception
                REM Could be problem with adjusting to zero-indexed array
                Return ""
            End Try
        End Get
    End Property

    REM Not sure this is actually required
    REM Delete a setting based on its index number
    Private Sub DeleteByIndex(ByVal Index As Integer)
        Try
            REM Check index exists
            If Index < slSettings.Count Then
                REM Remove setting
                slSettings.RemoveAt(Index - 1)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
End Namespace
