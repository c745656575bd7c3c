Imports System.Reflection

Namespace Lorbeto
''' <summary>
''' Keeps the program's actions, events and errors in memory and writes them to the log file when
''' WriteActionsToLog is called.
''' </summary>
Public Class clsLog

    Private mvarActions As New System.Text.StringBuilder
    Private mvarLogFilename As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "log.txt")

    Public ReadOnly Property CurrentLogFilename() As String
        Get
            Return mvarLogFilename
        End Get
    End Property

    Public Sub OverrideLogFilename(ByVal Filename As String)
        mvarLogFilename = Filename
    End Sub

    Public Sub AddAction(ByVal Action As String, Optional ByVal Source As String = "", Optional ByVal Details As String = "")
        Dim sLine As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & Action
        If Source <> "" Then sLine &= " [" & Source & "]"
        If Details <> "" Then sLine &= " " & Details
        SyncLock mvarActions
            mvarActions.AppendLine(sLine)
        End SyncLock
    End Sub

    Public Sub AddAction(ByVal Action As String, ByVal Method As MethodBase)
        AddAction(Action, MethodName(Method))
    End Sub

    Public Sub AddAction(ByVal ex As Exception, ByVal Method As MethodBase)
        AddAction("Error: " & ex.Message, MethodName(Method))
    End Sub

    Public Sub AddAction(ByVal ErrorObject As ErrObject, ByVal Method As MethodBase)
        AddAction("Error: " & ErrorObject.Description & " (" & CStr(ErrorObject.Number) & ")", MethodName(Method))
    End Sub

    Public Sub AddError(ByVal Description As String, ByVal Method As MethodBase)
        AddAction("Error: " & Description, MethodName(Method))
    End Sub

    ''' <summary>
    ''' Logs the error, and shows it in a message box when ShowMessage is set.
    ''' </summary>
    Public Sub ShowMinorError(ByVal ex As Exception, ByVal Method As MethodBase, ByVal ShowMessage As Boolean)
        AddAction(ex, Method)
        If ShowMessage Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' An event goes straight to the log file; NewSession puts a separator line before it.
    ''' </summary>
    Public Sub LogEvent(ByVal EventText As String, ByVal NewSession As Boolean)
        If NewSession Then AddAction(New String("-"c, 40))
        AddAction(EventText)
        WriteActionsToLog()
    End Sub

    ''' <summary>
    ''' Appends the actions held so far to the log file and empties the list.
    ''' </summary>
    Public Sub WriteActionsToLog()
        SyncLock mvarActions
            Try
                Dim sFolder As String = IO.Path.GetDirectoryName(mvarLogFilename)
                If sFolder <> "" Then IO.Directory.CreateDirectory(sFolder)
                IO.File.AppendAllText(mvarLogFilename, mvarActions.ToString)
                mvarActions.Length = 0
            Catch ex As Exception
                ' The actions stay in memory for the next try.
            End Try
        End SyncLock
    End Sub

    Private Function MethodName(ByVal Method As MethodBase) As String
        If Method Is Nothing Then Return ""
        If Method.DeclaringType Is Nothing Then Return Method.Name
        Return Method.DeclaringType.Name & "." & Method.Name
    End Function

End Class
End Namespace
