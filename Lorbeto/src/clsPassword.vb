' Shows frmPassword modally with a prompt and a prefilled password, then returns what the user
' typed. The shorter overload always offers the remember option. On cancel the result stays empty
' and Remember is left unchanged; any error is logged and also yields an empty string.
Imports System.Reflection

Namespace Lorbeto

Public Class clsPassword

    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
    End Sub

    Public Function GetPassword(ByVal DefaultPW As String, ByVal Prompt As String, ByRef Remember As Boolean, ByRef Cancelled As Boolean) As String
        GetPassword = GetPassword(DefaultPW, Prompt, True, Remember, Cancelled)
    End Function

    Public Function GetPassword(ByVal DefaultPW As String, ByVal Prompt As String, ByVal AllowRemember As Boolean, ByRef Remember As Boolean, ByRef Cancelled As Boolean) As String

        GetPassword = ""

        Try
            Using frmPassword As New frmPassword(AllowRemember, Prompt)
                With frmPassword
                    .lblPrompt.Text = Prompt
                    .txtPW.Text = DefaultPW
                    .ShowDialog()
                    Cancelled = .Cancelled

                    ' Exit Function here still disposes the form, because leaving passes through
                    ' the Using block.
                    If Cancelled Then Exit Function

                    GetPassword = .txtPW.Text

                    Remember = .Remember

                End With
            End Using

        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Function

End Class

End Namespace
