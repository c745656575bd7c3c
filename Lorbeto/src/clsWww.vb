' Opens web pages by handing a URL to clsFile.RunFile. It also builds vendor-site and
' version-check addresses by joining fixed prefixes with the caller's page or program name. Errors
' from opening a page are swallowed without logging.
Namespace Lorbeto
Public Class clsWww

  Private cFile As clsFile
  Private cLog As clsLog

  Public Sub New(ByRef LoggingClass As clsLog)
    cLog = LoggingClass
    cFile = New clsFile(cLog)
  End Sub

  Public Sub WebSiteVisit(ByVal URL As String)
    Try
      cFile.RunFile(URL)
    Catch ex As Exception
      ' do not log - necessary to eliminate infinite event loop
    End Try
  End Sub

  ''' <summary>
  ''' The handle is accepted only so that callers passing one still compile; it is never used.
  ''' </summary>
  Public Sub WebSiteVisit(ByVal UnusedHwnd As Long, ByVal URL As String)
    Try
      cFile.RunFile(URL)
    Catch ex As Exception
      ' do not log - necessary to eliminate infinite event loop
    End Try
  End Sub

  Public Sub FBLike(ByVal DestURL As String)
    ' DestURL is appended without encoding, so an & or # inside it would change the query that the
    ' site receives.
    WebSiteVisit("http://www.facebook.com/plugins/like.php?href=" & DestURL & "&")
  End Sub

  Public Function CombineAndCleanURL(ByVal URLToClean As String) As String
    ' Every CR, LF, tab and space is removed, including spaces inside the text. For example, a URL
    ' broken over two indented lines becomes a single line.
    Return Replace(Replace(Replace(Replace(URLToClean, vbCr, ""), vbLf, ""), Chr(9), ""), " ", "")
  End Function

  Public Sub ShowWhyFree()
    VisitLorbetoCom("WhyFree.html")
  End Sub

  Public Sub VisitLorbetoCom(ByVal Page As String)
    WebSiteVisit("http://www.vendor.example/" & Page)
  End Sub

  Public Sub VisitLorbetoComAu(ByVal Page As String)
    WebSiteVisit("http://www.vendor-au.example/" & Page)
  End Sub

  Public Function GenDetailsLink(ByVal Progname As String, ByVal Beta As Boolean) As String
    ' For example, GenDetailsLink("Prog", True) ends in versions/ProgBeta_details.txt, while
    ' passing False gives versions/Prog_details.txt.
    Return "http://www.vendor.example/versions/" & Progname & BetaString(Beta) & "_details.txt"
  End Function

  Public Function GenVersionLink(ByVal Progname As String, ByVal Beta As Boolean) As String
    Return "http://www.vendor.example/versions/" & Progname & BetaString(Beta) & "_current.txt"
  End Function

  Private Function BetaString(ByVal Beta As Boolean) As String
    If Beta = True Then
      Return "Beta"
    Else
      Return ""
    End If
  End Function

End Class

End Namespace
