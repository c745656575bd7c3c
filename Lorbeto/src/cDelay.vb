Namespace Lorbeto
Public Class cDelay
  Public Shared Sub DoEventsForced()
    System.Windows.Forms.Application.DoEvents()
  End Sub

  ''' <summary>
  ''' Causes program to delay its execution by approximate time given
  ''' Important: The delay runs while still allowing control and updating of ends to take place
  ''' </summary>
  ''' <param name="sSeconds">Time to Delay for - could be a Whole Number or a number with Decimal place</param>
  ''' <remarks>Time taken is not always exactly the time given. Added Thread.Sleep to save excessive CPU use.</remarks>
  Public Shared Sub Delay(ByVal sSeconds As Single)
    Try
      Dim i As Integer
      ' The wait is rounded up to whole 100 ms steps. For example, 0.25 s gives 250, so i takes 1,
      ' 101 and 201 for about 300 ms. Values that round to 0 or below do not wait at all.
      For i = 1 To CInt(sSeconds * 1000) Step 100
        System.Threading.Thread.Sleep(100)
        ' DoEvents can run other event handlers, such as a second click, while the wait is in
        ' progress.
        System.Windows.Forms.Application.DoEvents()
      Next
    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Causes program to delay its execution by approximate time given (Process.DoEvents not called so keeps script running smoothly).
  ''' </summary>
  ''' <param name="ms">Time to Sleep for - must be integer (milliseconds)</param>
  ''' <remarks></remarks>
  Public Shared Sub Sleep(ByVal ms As Integer)
    If ms > 1000 Then
      ' Waits over 1000 ms go through Delay and so do pump messages. For example, 2500 becomes 2.5
      ' s.
      Delay(ms / 1000)
    ElseIf ms > 0 Then
      System.Threading.Thread.Sleep(ms)
    End If
  End Sub

  ''' <summary>
  ''' Calls DoEvents at most once every 0.3 seconds.
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub RegularDoEvents()
    Static LastDoEvents As Single
    ' Timer counts seconds since midnight. The Static variable is shared by all callers and holds
    ' the earliest time the next DoEvents may run, rounded to a few ms as a Single; a Timer more
    ' than a second below it has passed midnight, when Timer starts again at 0, and runs it too.
    If DateAndTime.Timer > LastDoEvents Or DateAndTime.Timer < LastDoEvents - 1 Then Application.DoEvents() : LastDoEvents = DateAndTime.Timer + 0.3
  End Sub

  Public Shared Sub DoEvents()
    System.Windows.Forms.Application.DoEvents()
  End Sub

End Class
End Namespace
