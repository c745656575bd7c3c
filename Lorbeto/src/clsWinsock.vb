'This class file is an adaption of the default WinSock Control in VB6.
'It is intended to be a drop in replacement for the Open Sourced VB6 Winsock control.
'It runs in a background thread, and raises events when something happens

Imports System.ComponentModel

Namespace Lorbeto
''' <summary>
''' Connection states, numbered as the VB6 Winsock control's.
''' </summary>
Public Enum eState
    sckClosed = 0
    sckOpen = 1
    sckListening = 2
    sckConnectionPending = 3
    sckResolvingHost = 4
    sckHostResolved = 5
    sckConnecting = 6
    sckConnected = 7
    sckClosing = 8
    sckError = 9
End Enum

Public Class clsWinsock
    Const TimerInitialMS As Integer = 500
    Const TimerMS As Integer = 30
    Dim TimerRead As System.Threading.Timer
    Private WithEvents BGW As BackgroundWorker
    Dim mvarState As eState = eState.sckClosed
    Public Event DataArrival(ByVal TotalBytes As Integer)
    Public Event WinsockError(ByVal ErrorNumber As Integer, ByVal ErrorDescription As String)
    Public Event SendProgress(ByVal BytesJustSent As Integer)
    Public Event ReadProgress(ByVal BytesJustReceived As Integer)
    Public Event CloseEvent()
    Public Event ConnectEvent()
    Dim mvarRemoteHost As String = ""
    Dim mvarRemotePort As Integer = 0
    Dim mvarLocalPort As Integer = 0
    Dim iTimeout As Integer = TimerMS
    Dim TCP1 As Net.Sockets.TcpClient
    Dim NS1 As Net.Sockets.NetworkStream
    Dim SRD1 As System.IO.StreamReader
    Dim sBuffer As System.Text.StringBuilder = New System.Text.StringBuilder
    Private cLog As clsLog
    Dim CloseWhenPossible As Boolean

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
        ' The due time of -1 keeps the timer idle until StartReadTimer arms it.
        TimerRead = New System.Threading.Timer(AddressOf TimerRead_Tick, VariantType.Null, -1, TimerMS)
    End Sub

    Public Sub Connect(ByVal Host As String, ByVal Port As Integer)
        If Busy() Then
            RaiseEvent WinsockError(10001, "Port is in use") 'Already connected or connecting
            Exit Sub
        End If
        CloseWhenPossible = False
        mvarRemoteHost = Host
        mvarRemotePort = Port
        ' A fresh worker per connection; WithEvents moves the handlers onto it.
        BGW = New BackgroundWorker
        BGW.RunWorkerAsync()
    End Sub

    Private Sub BGW_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BGW.Disposed

    End Sub

    Private Sub BGW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGW.DoWork
        ' Do a time-consuming work on this thread.
        DoConnect()
    End Sub

    Private Sub BGW_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGW.ProgressChanged
        'Will never happen !
    End Sub

    Private Sub BGW_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW.RunWorkerCompleted
        cLog.AddAction("Background worker finished in " & System.Reflection.MethodInfo.GetCurrentMethod.Name, "", "")
    End Sub

    Private Sub DoConnect()
        If Me.Busy Then
            Exit Sub
        End If

        Try
            TCP1 = New Net.Sockets.TcpClient
            ' These timeouts are in milliseconds, so a blocked read gives up after 30 ms and Read
            ' treats that as no more data.
            TCP1.ReceiveTimeout = iTimeout
            TCP1.SendTimeout = iTimeout
            mvarState = eState.sckConnecting
            cLog.AddAction("Connecting to " & mvarRemoteHost & " on port " & mvarRemotePort, "", "")
            TCP1.Connect(mvarRemoteHost, mvarRemotePort)

            If TCP1.Connected Then
                Try
                    NS1 = TCP1.GetStream
                    If NS1.CanWrite And NS1.CanRead Then
                        ' sckConnected is passed through at once; only sckOpen lets Read, Write
                        ' and GetData proceed.
                        mvarState = eState.sckConnected
                        cLog.AddAction("Connection established", "", "")
                        mvarState = eState.sckOpen
                        SRD1 = New System.IO.StreamReader(NS1)

                        ' This runs on the background worker thread, so handlers that touch forms
                        ' must marshal to the UI thread.
                        RaiseEvent ConnectEvent()
                        StartReadTimer()
                    Else
                        mvarState = eState.sckError
                        Throw New Exception("Unable to hook the stream up")
                    End If
                Catch ex As Exception
                    mvarState = eState.sckError
                    RaiseEvent WinsockError(11001, ex.Message)
                End Try
            End If
        Catch ex As Exception
            mvarState = eState.sckError
            RaiseEvent WinsockError(11001, ex.Message)
        End Try

    End Sub

    Private Sub Read()
        If mvarState <> eState.sckOpen Then Exit Sub
        Try
            'Reads all the data into sBuffer in this module
            Dim buflen As Integer
            buflen = TCP1.ReceiveBufferSize
            Dim buf(buflen) As Char ' Receive buffer
            Dim ToBeRead As Boolean, Result As String = "", ReadBytes As Integer = 0

            ' TimeSpan(0, 0, iTimeout) counts seconds, so with iTimeout at 30 one call keeps
            ' draining for at most 30 seconds of continuous data.
            Dim MaxReadTime As Date = Now.Add(New TimeSpan(0, 0, iTimeout))
            Dim TotalBytesRead As Integer = 0
            Dim asenc As New System.Text.ASCIIEncoding
            ' The buffer and reader are shared with GetData on the caller's thread.
            SyncLock sBuffer
                Do
                    Try
                        ' A receive timeout surfaces as an exception here; it is mapped to zero bytes,
                        ' which ends the loop.
                        ReadBytes = SRD1.Read(buf, 0, buflen)
                    Catch ex As Exception
                        'timed-out
                        ReadBytes = 0
                    End Try
                    If ReadBytes > 0 Then 'Data Found - Get It
                        ' The ASCII round trip turns every non-ASCII character into "?", and ReadBytes
                        ' becomes a character count.
                        Dim b() As Byte = asenc.GetBytes(buf, 0, ReadBytes)
                        Result = System.Text.Encoding.ASCII.GetString(b, 0, ReadBytes)
                        sBuffer.Append(Result)
                        ReadBytes = Result.Length
                        TotalBytesRead += ReadBytes
                        RaiseEvent ReadProgress(ReadBytes)
                    End If
                Loop Until ReadBytes = 0 OrElse Now > MaxReadTime
            End SyncLock
            If TotalBytesRead > 0 Then RaiseEvent DataArrival(TotalBytesRead)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
        ' This finishes a Close that was deferred because data was still waiting.
        If CloseWhenPossible Then Close()
    End Sub

    Public Sub Senddata(ByVal strData As String)
        If mvarState <> eState.sckOpen Then Exit Sub
        Write(strData)
    End Sub

    Public Sub Cancel()
        cLog.AddAction("Cancel called in " & System.Reflection.MethodInfo.GetCurrentMethod.Name, "", "")
        If mvarState <> eState.sckClosed Then
            Try
                BGW.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Function Close() As Boolean
        CloseWhenPossible = False
        If mvarState = eState.sckOpen Then
            cLog.AddAction("Close called in " & System.Reflection.MethodInfo.GetCurrentMethod.Name, "", "")
            ' Close is deferred: Read drains the stream and, seeing the flag, calls Close again,
            ' which repeats until no data is waiting.
            If NS1.DataAvailable Then CloseWhenPossible = True : Read() : Exit Function 'Do not shutdown while there is still data to read
            NS1.Close()
            TCP1.Close()
            mvarState = eState.sckClosed
            RaiseEvent CloseEvent()
        ElseIf mvarState = eState.sckError Then
            mvarState = eState.sckClosed
        End If
    End Function

    Public Sub GetData(ByRef strData As String, ByVal BytesToRead As Integer)
        'Note - Unlike VB6 original, this GetData does NOT read from the NetworkStream.
        'Too much blocking behaviour. Instead, it passes data from an internal stack.
        'This prevents this DLL from locking due to waiting for a response over NetworkStream.read
        If mvarState <> eState.sckOpen Then Exit Sub
        Read() 'this *can* get called without preceding dataarrival event fires in original VB6, but ignore this for this implementation.
        ' Held against a timer tick reading into the buffer on a pool thread meanwhile.
        SyncLock sBuffer
            ' Asking for more than is buffered returns everything buffered.
            If BytesToRead > sBuffer.Length Then BytesToRead = sBuffer.Length
            strData = sBuffer.ToString.Substring(0, BytesToRead)
            sBuffer.Remove(0, BytesToRead)
        End SyncLock
    End Sub

    Private Sub Write(ByVal strData As String)
        If mvarState <> eState.sckOpen Then Exit Sub
        Dim b() As Byte
        b = System.Text.Encoding.ASCII.GetBytes(strData)

        'The NS1.Write command blocks until it has sent all the data in the buffer B.
        'However, it takes a little time to completely send all the data on some connections;
        'in particular, closing the connection must wait until all data has been flushed through.
        'So, NS1.Write(b, 0, b.length) -> NS1.close()  can still fail.
        'So need to make sure all data has been SENT before we finish.
        'In VB6, this was automatic. In .Net, we have to do this manually.

        Try
            Dim TotalToSend As Integer
            Dim BytesToSend As Integer
            Dim TotalThisSend As Integer
            TotalToSend = 0 'Note that progress updates will be too fast for you app, so you'll probably want to handle it in a BGW
            TotalThisSend = TCP1.SendBufferSize
            BytesToSend = b.Length
            ' Example: with a SendBufferSize of 8192 and 20000 bytes, the chunks are 8192, 8192
            ' and 3616, and SendProgress gets the running totals 8192, 16384 and 20000. An empty
            ' string writes zero bytes once and reports 0.
            Do
                If TotalThisSend > BytesToSend Then TotalThisSend = BytesToSend
                NS1.Write(b, TotalToSend, TotalThisSend)
                BytesToSend -= TotalThisSend
                TotalToSend += TotalThisSend
                RaiseEvent SendProgress(TotalToSend)
            Loop Until BytesToSend <= 0
            ' Re-arming after a send lets a reply be picked up without the caller polling.
            StartReadTimer()
        Catch ex As Exception
            'Have been disconnected, just do nothing!
            RaiseEvent WinsockError(11001, "Unable to send data")
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Public Function ctlState() As eState
        ctlState = mvarState
    End Function

    Public Function Busy() As Boolean
        ' Only sckClosed and sckError count as idle; every other state blocks a new Connect.
        If Not (mvarState = eState.sckClosed) And Not (mvarState = eState.sckError) Then Busy = True Else Busy = False
    End Function

    Public ReadOnly Property RemoteHost() As String
        Get
            RemoteHost = mvarRemoteHost
        End Get
    End Property

    Public ReadOnly Property LocalPort() As Integer
        Get
            LocalPort = mvarLocalPort
        End Get
    End Property

    Public ReadOnly Property RemotePort() As Integer
        Get
            RemotePort = mvarRemotePort
        End Get
    End Property

    Private Sub StartReadTimer()
        ' A period of -1 makes this a single tick 500 ms from now.
        TimerRead.Change(TimerInitialMS, -1)
    End Sub

    Private Sub TimerRead_Tick(ByVal state As Object)
        'This will read the data in from the stream, and buffer it internally. When
        'when GetData is called later, it will return the data.
        If mvarState <> eState.sckOpen Then Exit Sub 'Should be irrelevant - we generally only call this if Not Busy
        ' With no data yet the one-shot timer is re-armed, so a reply that comes later is read.
        If NS1.DataAvailable = False Then
            TimerRead.Change(TimerMS, -1)
            Exit Sub
        End If
        ' The timer is stopped while Read runs so that ticks cannot overlap, then re-armed as a
        ' one-shot 30 ms later.
        TimerRead.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        Read()
        TimerRead.Change(TimerMS, -1)
    End Sub

End Class

End Namespace
