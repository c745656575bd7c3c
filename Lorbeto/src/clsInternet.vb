Option Explicit On
Option Strict On

Namespace Lorbeto
Public Class clsInternet

  'Proxy connection types:
  '0=Windows internet settings (default)
  '1=Direct connection
  '2=User specified named proxy
  Const icDefault As Integer = 0
  Const icDirect As Integer = 1
  Const icNamed As Integer = 2

  Public Event ErrorMsg(ByVal ErrMsg As String)

  Private cLog As clsLog
  Private cFile As clsFile

  Public Sub New(ByRef LoggingClass As Lorbeto.clsLog)
    cLog = LoggingClass
    cFile = New clsFile(cLog)
  End Sub

  Public Function DownloadFile(cSettings As clsSettings, SourceURL As String, DownloadedFilename As String, _
                               ShowUI As Boolean) As Boolean

    ' This runs outside the Try, so an error reading the settings reaches the caller instead of
    ' the log.
    ApplyProxy(cSettings)
    Dim Success As Boolean = False
    Try
      If My.Computer.Network.IsAvailable Then

        'Timeout in milliseconds.
        My.Computer.Network.DownloadFile(SourceURL, DownloadedFilename, "", "", ShowUI, 60000, True, _
                                         Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
        ' Reached only after the download finishes; cancelling in the UI throws and is logged as a
        ' failure.
        Success = True
      Else
        Throw New Exception("Download failed - network not available")
      End If
    Catch ex As Exception
      cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      Success = False
    End Try

    Return Success

  End Function

  Public Function OpenUrl(cSettings As clsSettings, URL As String) As String
    Return DownloadToString(cSettings, URL)
  End Function

  Public Function DownloadToString(cSettings As clsSettings, SourceURL As String) As String

    Dim webStream As IO.Stream
    Dim reader As IO.StreamReader
    Dim response As System.Net.HttpWebResponse

    ' Any failure returns this empty string.
    DownloadToString = ""
    If (My.Computer.Network.IsAvailable() = False) Then
      cLog.AddAction("Download failed - Network not available.", "", "")
      Exit Function
    End If

    Try
      ApplyProxy(cSettings)

      Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(SourceURL)
      ' Non-HTTP responses fail this cast and are logged.
      response = CType(request.GetResponse(), System.Net.HttpWebResponse)
      webStream = response.GetResponseStream()

      reader = New IO.StreamReader(webStream)
      DownloadToString = reader.ReadToEnd()
      reader.Close()
      webStream.Close()
      response.Close()

    Catch ex As Exception
      cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      ' A response that failed partway is released here; closing it closes its stream.
      If response IsNot Nothing Then response.Close()
    End Try

  End Function

  ''' <summary>
  ''' Any ProxyType other than 0 or 1 counts as named. The direct type turns every proxy off; the
  ''' default type leaves DefaultWebProxy as it is.
  ''' </summary>
  Private Sub ApplyProxy(cSettings As clsSettings)

    'This applies or disables proxy settings, based on user settings.

    Dim ProxyType As Integer = CInt(cSettings.sGet("ProxyType", icDefault))
    Dim ProxyServer As String = cSettings.sGet("ProxyServer", "")
    Dim ProxyPort As String = cSettings.sGet("ProxyPort", "")

    If (ProxyType <> icDirect) AndAlso (ProxyType <> icDefault) Then
      If ProxyServer <> "" Then
        'Add a named proxy.
        Try
          ' A blank or non-numeric port makes CInt throw; the Catch logs it and leaves the
          ' current proxy unchanged.
          System.Net.WebRequest.DefaultWebProxy = _
            New System.Net.WebProxy(ProxyServer, CInt(ProxyPort))
        Catch ex As Exception
          cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
      End If
    ElseIf ProxyType = icDirect Then
      System.Net.WebRequest.DefaultWebProxy = Nothing
    End If

  End Sub

  Public Sub Cancel()
  End Sub

End Class
End Namespace
