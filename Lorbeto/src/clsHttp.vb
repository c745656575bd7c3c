Namespace Lorbeto
''' <summary>
''' Sends form data to a web address as an HTTP POST, through the process's web proxy.
''' </summary>
Public Class clsHttp

    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
    End Sub

    ''' <summary>
    ''' POSTs Data (already URL-encoded name=value pairs) to URL; True when the server answers
    ''' with a success status.
    ''' </summary>
    Public Function SubmitPOST(ByVal URL As String, ByVal Data As String) As Boolean
        Try
            Dim request As Net.HttpWebRequest = CType(Net.WebRequest.Create(URL), Net.HttpWebRequest)
            Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(Data)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.ContentLength = bytes.Length
            Using s As IO.Stream = request.GetRequestStream()
                s.Write(bytes, 0, bytes.Length)
            End Using
            Using response As Net.HttpWebResponse = CType(request.GetResponse(), Net.HttpWebResponse)
                Return CInt(response.StatusCode) < 300
            End Using
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class
End Namespace
