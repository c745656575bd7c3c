Namespace Lorbeto
''' <summary>
''' Small program-wide helpers: the program's version, the busy cursor and the debugger check.
''' </summary>
Public Class clsSubs

    Private cLog As clsLog

    Public Sub New(Optional ByRef LoggingClass As clsLog = Nothing)
        cLog = LoggingClass
    End Sub

    ''' <summary>
    ''' The running program's four-part version, for example 1.2.0.0.
    ''' </summary>
    Public ReadOnly Property AppVersion() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property

    Public Sub BusyMouse()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Sub NormalMouse()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' True while the program runs under a debugger.
    ''' </summary>
    Public Function InIDE() As Boolean
        Return Debugger.IsAttached
    End Function

End Class
End Namespace
