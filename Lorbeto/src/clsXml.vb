Namespace SJXmlP.XMLClasses
''' <summary>
''' Tag helpers for the program's simple XML: values are written between an open and a close tag
''' and read back from between them. The first matching pair is used.
''' </summary>
Public Class clsXml

    Public Function CreateOpenTag(ByVal TagText As String) As String
        Return "<" & TagText & ">"
    End Function

    Public Function CreateCloseTag(ByVal TagText As String) As String
        Return "</" & TagText & ">"
    End Function

    ''' <summary>
    ''' The text between the first StartTag and the EndTag after it, or "" when either is missing.
    ''' </summary>
    Public Function ExtractFromTags(ByVal Data As String, ByVal StartTag As String, ByVal EndTag As String, Optional ByVal CaseSensitive As Boolean = False) As String
        Dim iStart, iEnd As Integer
        If Not FindTags(Data, StartTag, EndTag, CaseSensitive, iStart, iEnd) Then Return ""
        Return Data.Substring(iStart + StartTag.Length, iEnd - iStart - StartTag.Length)
    End Function

    ''' <summary>
    ''' As ExtractFromTags, with both tags kept.
    ''' </summary>
    Public Function ExtractWithTags(ByVal Data As String, ByVal StartTag As String, ByVal EndTag As String, Optional ByVal CaseSensitive As Boolean = False) As String
        Dim iStart, iEnd As Integer
        If Not FindTags(Data, StartTag, EndTag, CaseSensitive, iStart, iEnd) Then Return ""
        Return Data.Substring(iStart, iEnd + EndTag.Length - iStart)
    End Function

    Public Function EncloseInt(ByVal Value As Long, ByVal StartTag As String, ByVal EndTag As String) As String
        Return StartTag & Value.ToString(Globalization.CultureInfo.InvariantCulture) & EndTag & vbCrLf
    End Function

    ''' <summary>
    ''' The whole number between the tags; 0 when the tags or a number are missing.
    ''' </summary>
    Public Function ExtractInt(ByVal Data As String, ByVal StartTag As String, ByVal EndTag As String) As Long
        Dim lValue As Long
        If Long.TryParse(ExtractFromTags(Data, StartTag, EndTag).Trim, lValue) Then Return lValue
        Return 0
    End Function

    ''' <summary>
    ''' Splits what stands between the group tags into one element per item, each ending with
    ''' ItemCloseTag. Text after the last item's close tag is dropped.
    ''' </summary>
    Public Sub ExtractXMLArray(ByVal Data As String, ByVal GroupOpenTag As String, ByVal GroupCloseTag As String, ByVal ItemCloseTag As String, ByRef Items() As String)
        Dim sGroup As String = ExtractFromTags(Data, GroupOpenTag, GroupCloseTag)
        Dim colItems As New List(Of String)
        Dim iPos As Integer = 0
        Do
            Dim iEnd As Integer = sGroup.IndexOf(ItemCloseTag, iPos, StringComparison.OrdinalIgnoreCase)
            If iEnd < 0 Then Exit Do
            colItems.Add(sGroup.Substring(iPos, iEnd + ItemCloseTag.Length - iPos))
            iPos = iEnd + ItemCloseTag.Length
        Loop
        Items = colItems.ToArray
    End Sub

    Private Function FindTags(ByVal Data As String, ByVal StartTag As String, ByVal EndTag As String, ByVal CaseSensitive As Boolean, ByRef iStart As Integer, ByRef iEnd As Integer) As Boolean
        If Data Is Nothing OrElse StartTag = "" OrElse EndTag = "" Then Return False
        Dim Compare As StringComparison = If(CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        iStart = Data.IndexOf(StartTag, Compare)
        If iStart < 0 Then Return False
        iEnd = Data.IndexOf(EndTag, iStart + StartTag.Length, Compare)
        Return iEnd >= 0
    End Function

End Class
End Namespace
