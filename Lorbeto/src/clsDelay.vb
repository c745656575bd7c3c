Option Explicit On

Namespace Lorbeto
Public Class clsDelay

    Public Sub DoEventsForced()
        Application.DoEvents()
    End Sub

    Public Sub Delay(ByVal sSeconds As Single)
        Dim i As Integer, nMs As Integer

        Try
            nMs = CInt(sSeconds * 1000.0!)

            ' Waits in whole 100 ms steps, rounding up: 0.25 s gives three steps, 300 ms in all.
            ' Zero or negative waits not at all.
            For i = 1 To nMs Step 100
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()
            Next

        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

    Public Sub Sleep(ByVal ms As Integer)

        ' Longer waits go through Delay so messages keep being processed; shorter ones block.
        If ms > 1000 Then
            Call Delay(CSng(ms / 1000.0#))
        ElseIf ms > 0 Then
            System.Threading.Thread.Sleep(ms)
        End If

    End Sub

    Private sLastEventTime As Single

    Public Sub RegularDoEvents()
        ' A Timer more than a second below the stored time (a Single, rounded to a few ms) has
        ' passed midnight, when Timer starts again at 0.
        If (DateAndTime.Timer > sLastEventTime) Or (DateAndTime.Timer < sLastEventTime - 1) Then
            Application.DoEvents()
            ' Message processing then runs at most once every 0.3 s.
            sLastEventTime = CSng(DateAndTime.Timer + 0.3)
        End If
    End Sub

    Public Sub DoEvents()
        Application.DoEvents()
    End Sub

End Class
End Namespace
