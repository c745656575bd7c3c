Imports Lorbeto

''' <summary>
''' clsShared makes one of these for its callers; nothing calls a member of it yet.
''' </summary>
Public Class clsFonts
    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
    End Sub
End Class
