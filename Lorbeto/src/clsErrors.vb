Namespace Lorbeto
''' <summary>
''' Collects the error messages of one class, each with the procedure it came from.
''' </summary>
Public Class clsErrors
    Private mvarClassName As String
    Public Errors As New Collection

    Public Sub New(ByVal ClassName As String)
        mvarClassName = ClassName
    End Sub

    Public Sub AddError(ByVal Description As String, Optional ByVal ProcedureName As String = "")
        Errors.Add(mvarClassName & "." & ProcedureName & ": " & Description)
    End Sub
End Class
End Namespace
