' Plays WAV audio through My.Computer.Audio, either from a stream or from a file path. Any
' exception goes to the clsLog passed to the constructor rather than to the caller. Background
' play returns at once, while PlayWavAndWait blocks the calling thread until the sound ends.
Namespace Lorbeto
Public Class clsSounds

  Private cLog As clsLog

  Public Sub New(ByRef LoggingClass As clsLog)
    cLog = LoggingClass
  End Sub

  Public Sub PlayWavData(ByVal AudioStream As IO.Stream)
    If AudioStream IsNot Nothing Then
      Try
        ' The stream is rewound so that one already read or played starts from its beginning. A
        ' stream that cannot seek throws here and is only logged.
        AudioStream.Seek(0, IO.SeekOrigin.Begin)
        My.Computer.Audio.Play(AudioStream, AudioPlayMode.Background)
      Catch ex As Exception
        cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
      End Try
    End If
  End Sub

  Public Sub PlayWav(ByVal WavFilename As String)
    Try
      My.Computer.Audio.Play(WavFilename, AudioPlayMode.Background)
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Public Sub PlayWavAndWait(ByVal WavFilename As String)
    Try
      My.Computer.Audio.Play(WavFilename, AudioPlayMode.WaitToComplete)
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

End Class
End Namespace
