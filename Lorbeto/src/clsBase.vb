Namespace SjXml
''' <summary>
''' The fields every stored item shares, written to and read from the program's simple XML.
''' Text is stored HTML-encoded, so a tag or an ampersand in it stays text.
''' </summary>
Public Class clsBase

    Public ID As Integer
    Public Title As String = ""
    Public DescText As String = ""
    Public SortOrder As Integer

    ''' <summary>
    ''' One line a field, each between its tags.
    ''' </summary>
    Public Function BaseDataAsXML() As String
        Dim sb As New System.Text.StringBuilder
        sb.Append(vbTab & Lorbeto.cHtml.EncloseInt(ID, "<ID>", "</ID>"))
        sb.AppendLine(vbTab & "<TITLE>" & Lorbeto.cHtml.ConvertCharToHTML(Title) & "</TITLE>")
        sb.AppendLine(vbTab & "<DESCTEXT>" & Lorbeto.cHtml.ConvertCharToHTML(DescText) & "</DESCTEXT>")
        sb.Append(vbTab & Lorbeto.cHtml.EncloseInt(SortOrder, "<SORTORDER>", "</SORTORDER>"))
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Reads the fields back; False when the data has no ID.
    ''' </summary>
    Public Function BaseCreateFromXML(ByVal XMLData As String) As Boolean
        ID = CInt(Lorbeto.cHtml.ExtractInt(XMLData, "<ID>", "</ID>"))
        Title = Lorbeto.cHtml.ConvertHTMLToChar(Lorbeto.cHtml.ExtractFromTags(XMLData, "<TITLE>", "</TITLE>"))
        DescText = Lorbeto.cHtml.ConvertHTMLToChar(Lorbeto.cHtml.ExtractFromTags(XMLData, "<DESCTEXT>", "</DESCTEXT>"))
        SortOrder = CInt(Lorbeto.cHtml.ExtractInt(XMLData, "<SORTORDER>", "</SORTORDER>"))
        Return ID <> 0
    End Function

    Public Sub BaseClear()
        ID = 0
        Title = ""
        DescText = ""
        SortOrder = 0
    End Sub

End Class
End Namespace
