' STAND-IN, NOT THE VENDOR'S SERVER: a small HTTP server on 127.0.0.1 that takes the place of the
' update and error-report site, which can't be had here. It serves the files of one folder: a GET
' (a plain path, or an absolute URI as a proxy receives it) answers with the folder's file of the
' path's file name, or 404; a POST stores its body under that name. Start it with a folder and a
' port, and point a program at it through its own proxy settings (ProxyType 2, ProxyServer
' 127.0.0.1, ProxyPort the port).
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Module modUpdateServer

    Public Sub Main(ByVal Args() As String)
        If Args.Length < 2 Then
            Console.WriteLine("usage: UpdateServer <folder> <port>")
            Environment.Exit(2)
        End If
        Dim Listener As TcpListener = Start(Args(0), CInt(Args(1)))
        Console.WriteLine("Serving " & IO.Path.GetFullPath(Args(0)) & " on 127.0.0.1:" & CStr(CType(Listener.LocalEndpoint, IPEndPoint).Port))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts serving Folder on 127.0.0.1:Port (0 takes a free port) in the background; stop it
    ''' with the listener's Stop.
    ''' </summary>
    Public Function Start(ByVal Folder As String, ByVal Port As Integer) As TcpListener
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Dim t As New Threading.Thread(Sub() AcceptLoop(Listener, Folder)) With {.IsBackground = True}
        t.Start()
        Return Listener
    End Function

    Private Sub AcceptLoop(ByVal Listener As TcpListener, ByVal Folder As String)
        Do
            Dim Client As TcpClient
            Try
                Client = Listener.AcceptTcpClient()
            Catch ex As Exception
                Exit Sub ' stopped
            End Try
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(Client, Folder))
        Loop
    End Sub

    Private Sub Answer(ByVal Client As TcpClient, ByVal Folder As String)
        Using Client
            Try
                Dim s As NetworkStream = Client.GetStream()
                Dim RequestLine() As String = ReadLine(s).Split(" "c)
                Dim ContentLength As Integer = 0
                Do
                    Dim Header As String = ReadLine(s)
                    If Header = "" Then Exit Do
                    If Header.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase) Then ContentLength = CInt(Header.Substring(15).Trim)
                Loop
                Dim Target As String = If(RequestLine.Length > 1, RequestLine(1), "/")
                If Target.Contains("://") Then Target = New Uri(Target).AbsolutePath
                Dim Filename As String = IO.Path.Combine(Folder, IO.Path.GetFileName(Uri.UnescapeDataString(Target.Split("?"c)(0))))

                If RequestLine(0) = "POST" Then
                    Dim Body(ContentLength - 1) As Byte
                    Dim Got As Integer = 0
                    While Got < ContentLength
                        Dim n As Integer = s.Read(Body, Got, ContentLength - Got)
                        If n = 0 Then Exit While
                        Got += n
                    End While
                    IO.File.WriteAllBytes(Filename, Body)
                    Reply(s, "200 OK", Encoding.ASCII.GetBytes("OK"))
                ElseIf IO.File.Exists(Filename) Then
                    Reply(s, "200 OK", IO.File.ReadAllBytes(Filename))
                Else
                    Reply(s, "404 Not Found", Encoding.ASCII.GetBytes("<HTML><BODY>404 Not Found</BODY></HTML>"))
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End Using
    End Sub

    Private Function ReadLine(ByVal s As NetworkStream) As String
        Dim sb As New StringBuilder
        Do
            Dim b As Integer = s.ReadByte()
            If b < 0 OrElse b = 10 Then Exit Do
            If b <> 13 Then sb.Append(ChrW(b))
        Loop
        Return sb.ToString
    End Function

    Private Sub Reply(ByVal s As NetworkStream, ByVal Status As String, ByVal Body() As Byte)
        Dim Head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & vbCrLf & "Content-Length: " & CStr(Body.Length) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        s.Write(Head, 0, Head.Length)
        s.Write(Body, 0, Body.Length)
    End Sub

End Module
