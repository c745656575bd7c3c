' Keeps one word list from a text file in a Collection keyed by each word. LoadDict must run
' first: it records the path that AddNewWord appends new words to, and it sets Available only when
' at least one word was read. WordExists checks membership through cCol.KeyUsedS against the same
' collection.
Option Explicit On
Namespace Lorbeto
Public Class clsDict
    Private colDict As New Collection
    Private LastWord As Long
    Public Available As Boolean
    Private DictFilename As String = ""
    Public ReadOnly Property Filename() As Object
        Get
            Return DictFilename
        End Get
    End Property

    Public Sub AddNewWord(ByVal Word As String)
        ' LoadDict sets this path even when the file turns out missing or empty.
        If DictFilename = "" Then Exit Sub
        If WordExists(Word) Then Exit Sub
        colDict.Add(Word, Word)
        cFile.AppendToTextFile(DictFilename, Word & vbCrLf)
    End Sub

    Public Function LoadDict(ByVal Filename As String) As Boolean
        Dim LineOfData As String = ""

        DictFilename = Filename

        If Not cFile.FileExists(Filename) Then
            cLog.AddAction("Could not find " & Filename)
            Available = False
            Exit Function
        End If

        If FileLen(Filename) = 0 Then
            cLog.AddAction(Filename & " is empty")
            Available = False
            Exit Function
        End If

        Dim ts As IO.StreamReader = cFile.OpenFile(Filename)
        If ts Is Nothing Then Exit Function
        Do Until ts.EndOfStream
            LineOfData = ts.ReadLine
            ' Duplicate lines are skipped because adding an existing key raises an error.
            If Not colDict.Contains(LineOfData) Then colDict.Add(LineOfData, LineOfData)
        Loop
        ts.Close()
        LastWord = colDict.Count

        If LastWord > 0 Then
            cLog.AddAction("Loaded dictionary '" & Filename & "' with " & CStr(LastWord) & " words.")
            Available = True
            LoadDict = True
        End If
    End Function

    Public Function WordExists(ByVal Word As String) As Boolean
        Return cCol.KeyUsedS(colDict, Word)
    End Function
End Class
End Namespace
