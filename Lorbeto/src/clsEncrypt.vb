Imports System.Text

Namespace Lorbeto
''' <summary>
''' Writes text in the stored form that clsDecrypt.DecryptWithUnwrapW reads back: the text with
''' HTML characters escaped, each character as its five-digit code, and each digit wrapped as
''' "&lt;code&gt;".
''' </summary>
Public Class clsEncrypt
    Private cHtml As clsHtml
    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
        cHtml = New clsHtml(cLog)
    End Sub

    Public Function EncryptWithWrapW(ByVal PlainString As String) As String
        If PlainString = "" Then Return ""
        Dim sbCodes As New StringBuilder
        For Each chrPlain As Char In cHtml.ConvertCharToHTML(PlainString)
            sbCodes.Append(AscW(chrPlain).ToString("00000"))
        Next
        Dim sbWrapped As New StringBuilder
        For Each chrCode As Char In sbCodes.ToString
            sbWrapped.Append("<" & CStr(AscW(chrCode)) & ">")
        Next
        Return sbWrapped.ToString
    End Function

End Class
End Namespace
