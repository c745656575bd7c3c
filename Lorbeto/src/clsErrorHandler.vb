' Keeps a growing list of error message strings that callers add and then read back through
' Errors.
Imports SJXmlP

Namespace Lorbeto
Public Class clsErrorHandler
    Private colSJErrors As New Collection

    Public Sub AddError(ByVal NewError As String)
        colSJErrors.Add(NewError)
    End Sub

    Public ReadOnly Property Errors() As Collection
        Get
            Return colSJErrors
        End Get
    End Property
End Class

End Namespace
