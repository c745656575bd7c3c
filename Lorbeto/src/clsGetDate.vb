' Wraps the date-entry forms so that callers get dates back as return values or ByRef arguments.
' Each method builds a fresh form from the log and date-helper objects given to the constructor,
' shows it, reads the result and disposes of it.
Namespace Lorbeto
Public Class clsGetDate
  Private cLog As clsLog
  Private cDateSubs As clsDateSubs

  Public Sub New(ByRef LoggingClass As clsLog, ByRef DateClass As clsDateSubs)
    cLog = LoggingClass
    cDateSubs = DateClass
  End Sub

  Public Function GetDate(ByVal Title As String, ByVal DefaultDate As Date) As Date
    Dim fm As New frmGetDate(cLog, cDateSubs)
    GetDate = fm.GetDate(Title, DefaultDate)
    ' If the dialog closes other than by OK, the method returns the zero OLE date, which callers
    ' can test with ToOADate = 0.
    If fm.DialogResult <> Windows.Forms.DialogResult.OK Then
      GetDate = Date.FromOADate(0)
    End If
    fm.Dispose()

  End Function

  Function GetRange(ByRef StartDate As Date, ByRef EndDate As Date) As Boolean
    Dim fmRange As New frmDateRange(cLog, cDateSubs)
    If fmRange.ShowDialog() = DialogResult.OK Then
      ' The chosen dates are parsed back from the form's label text.
      StartDate = CDate(fmRange.lblFromDate.Text)
      EndDate = CDate(fmRange.lblToDate.Text)
      GetRange = True
    Else
      GetRange = False
    End If
    fmRange.Dispose()

  End Function

  Function GetStartAndEndDate(ByRef StartDate As Date, ByRef EndDate As Date, Optional ByVal StartTitle As String = "Start Date", Optional ByVal EndTitle As String = "End Date") As Boolean

    'Get a start and end date using two date dialogues. If invalid dates are entered, returns False

    GetStartAndEndDate = False
    Try
      If StartTitle = "" Then StartTitle = "Enter the FIRST date"
      If EndTitle = "" Then EndTitle = "Enter the LAST date"

      ' A zero OLE date, such as GetDate returns on cancel, becomes today's date, so the dialog
      ' opens on a real date.
      If StartDate.ToOADate = 0 Then StartDate = Now.Date
      If EndDate.ToOADate = 0 Then EndDate = Now.Date

      Using fm As New frmGetDate(cLog, cDateSubs)

        ' Both dialogs repeat until the end date is not before the start date. A cancel at either
        ' one returns False.
        Do
          With fm
            .DefaultDate = StartDate
            StartDate = .GetDate(StartTitle, Date.MinValue)
            If .DialogResult = DialogResult.Cancel Then Exit Function

            .DefaultDate = EndDate
            EndDate = .GetDate(EndTitle, Date.MinValue)
            If .DialogResult = DialogResult.Cancel Then Exit Function

            If EndDate < StartDate Then MsgBox("Start date must be earlier than end date")
          End With
        Loop Until EndDate >= StartDate
      End Using

      GetStartAndEndDate = True
    Catch ex As Exception
      ' Any exception is logged against this method, and the function returns False.
      cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

    End Try
  End Function

End Class
End Namespace
