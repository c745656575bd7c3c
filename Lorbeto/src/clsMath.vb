' Numeric helpers: a remainder, the smaller of two values ignoring zero, the largest or smallest
' of an argument list, percentage change and plain percentage, and parsing and formatting of
' decimals. Parsing and formatting check clsDateSubs.CommaThousandSeparator and swap commas and
' periods to match. The list helpers and fFormat log exceptions through the clsLog passed to the
' constructor, while the percentage and parse helpers swallow them and return 0.
Imports System.Reflection

Namespace Lorbeto
Public Class clsMath
    Private cDateSubs As clsDateSubs
    Private cLog As clsLog
    Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
        cDateSubs = New clsDateSubs(cLog)
    End Sub
    Public Function Modulus(BiggerValue As Integer, Smallervalue As Integer) As Integer
        Dim result As Integer
        ' The remainder takes the sign of the dividend, so (-7, 3) gives -1; a zero divisor raises
        ' DivideByZeroException, which is not caught here.
        Math.DivRem(BiggerValue, Smallervalue, result)
        Return result
    End Function
    ''' <summary>
    ''' Returns the smaller of two nonzero values, the other value when one is zero, and 0 when both
    ''' are zero; for (0, 4) only the fourth test matches, giving 4, and (-5, 3) gives -5.
    ''' </summary>
    Public Function LowestNonZero(One As Integer, Two As Integer) As Integer
        LowestNonZero = 0
        If One < Two And One <> 0 Then
            LowestNonZero = One
            Exit Function
        End If
        If Two < One And Two <> 0 Then LowestNonZero = Two : Exit Function
        If One <> 0 And Two = 0 Then LowestNonZero = One : Exit Function
        If Two <> 0 And One = 0 Then LowestNonZero = Two : Exit Function
        If One = Two Then LowestNonZero = One : Exit Function
    End Function
    Public Function LowestNonZero(One As Double, Two As Double) As Double
        LowestNonZero = 0
        If One < Two And One <> 0 Then
            LowestNonZero = One
            Exit Function
        End If
        If Two < One And Two <> 0 Then LowestNonZero = Two : Exit Function
        If One <> 0 And Two = 0 Then LowestNonZero = One : Exit Function
        If Two <> 0 And One = 0 Then LowestNonZero = Two : Exit Function
        If One = Two Then LowestNonZero = One : Exit Function
    End Function
    Public Function SetToMax(ParamArray Values() As Double) As Double
        SetToMax = 0
        Try
            If Values.Length = 0 Then Exit Function
            ' Starting from the first value rather than 0 means a list of only negative numbers
            ' still returns its real maximum; an empty list returns 0.
            SetToMax = Values(0)
            Dim i As Integer
            For i = 1 To Values.Length - 1
                SetToMax = Math.Max(SetToMax, Values(i))
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

    End Function
    Public Function SetToMax(ParamArray Values() As Integer) As Integer
        SetToMax = 0
        Try
            If Values.Length = 0 Then Exit Function
            SetToMax = Values(0)
            Dim i As Integer
            For i = 1 To Values.Length - 1
                SetToMax = Math.Max(SetToMax, Values(i))
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Function
    Public Function SetToMin(ParamArray Values() As Double) As Double
        SetToMin = 0
        Try
            If Values.Length = 0 Then Exit Function
            SetToMin = Values(0)
            Dim i As Integer
            For i = 1 To Values.Length - 1
                SetToMin = Math.Min(SetToMin, Values(i))
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Function

    ''' <summary>
    ''' Zeros are skipped: (0, 5, 3) goes 0, then 5, then min(5, 3) = 3, and (4, 0) stays 4. The
    ''' result is 0 only when every value is zero.
    ''' </summary>
    Public Function SetToMinExclZero(ParamArray Values() As Double) As Double
        SetToMinExclZero = 0
        Try
            If Values.Length = 0 Then Exit Function
            SetToMinExclZero = Values(0)
            Dim i As Integer
            For i = 1 To Values.Length - 1
                ' While the running result is still 0, the next value replaces it, even when that
                ' value is also 0.
                If SetToMinExclZero = 0 Then
                    SetToMinExclZero = Values(i)
                Else
                    If Values(i) <> 0 Then SetToMinExclZero = Math.Min(SetToMinExclZero, Values(i))
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Function
    Public Function SetToMin(ParamArray Values() As Integer) As Integer
        SetToMin = 0
        Try
            If Values.Length = 0 Then Exit Function
            SetToMin = Values(0)
            Dim i As Integer
            For i = 1 To Values.Length - 1
                SetToMin = Math.Min(SetToMin, Values(i))
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Function
    ''' <summary>
    ''' Gives the change of FirstFig relative to SecondFig as a fraction, because both branches
    ''' reduce to FirstFig/SecondFig - 1: (50, 200) gives 25 and then -75, which is -0.75, and (300,
    ''' 200) gives 150 and then 50, which is 0.5.
    ''' </summary>
    Public Function Percentage(FirstFig As Double, SecondFig As Double) As Double
        Percentage = 0
        Try
            ' A zero SecondFig leaves 0, and both branches then turn it into -100, so the result
            ' is -1, not 0.
            If SecondFig = 0 Then
                Percentage = 0
            Else
                Percentage = FirstFig / SecondFig * 100
            End If
            If SecondFig > FirstFig Then
                Percentage = -(100 - Percentage)
            Else
                Percentage = Percentage - 100
            End If
            Percentage /= 100
        Catch ex As Exception

        End Try
    End Function
    Public Function Percentage(FirstFig As Integer, SecondFig As Integer) As Double
        Percentage = 0
        Try
            If SecondFig = 0 Then
                Percentage = 0
            Else
                ' "/" on Integers gives a Double, so (1, 3) keeps its fraction instead of being
                ' truncated.
                Percentage = (FirstFig / SecondFig) * 100
            End If
            If SecondFig > FirstFig Then
                Percentage = -(100 - Percentage)
            Else
                Percentage = Percentage - 100
            End If
            Percentage /= 100
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Gives SecondFig as a percentage of FirstFig, so (200, 50) gives 25; the argument order is
    ''' the reverse of Percentage, and a zero FirstFig gives 0.
    ''' </summary>
    Public Function RealPercent(FirstFig As Integer, SecondFig As Integer) As Double
        RealPercent = 0
        Try
            If FirstFig = 0 Then
                RealPercent = 0
            Else
                RealPercent = SecondFig / FirstFig * 100
            End If
        Catch ex As Exception

        End Try
    End Function
    Public Function RealPercent(FirstFig As Double, SecondFig As Double) As Double
        RealPercent = 0
        Try
            If FirstFig = 0 Then
                RealPercent = 0
            Else
                RealPercent = (SecondFig / FirstFig) * 100
            End If
        Catch ex As Exception

        End Try
    End Function
    Public Function fCur(Value As String) As Double
        fCur = 0
        Try

            ' Val only treats a period as the decimal point and stops at the first character it
            ' cannot read, so "12,5" would give 12; changing commas to periods makes it 12.5.
            If cDateSubs.CommaThousandSeparator Then
                fCur = Val(Replace(Value, ",", "."))
            Else
                fCur = Val(Value)
            End If
        Catch ex As Exception

        End Try
    End Function
    Public Function fFormat(Value As Object, Decimals As Integer) As String
        On Error GoTo Err_Handler

        ' At most four decimals; with 2 the template is "0.00", so 3.14159 becomes "3.14".
        If Decimals > 4 Then Decimals = 4
        Dim sTemplate As String = "0." & StrDup(Decimals, "0")
        fFormat = Format(Value, sTemplate)
        ' Every period in the result is changed to a comma, so "3.14" becomes "3,14".
        If cDateSubs.CommaThousandSeparator Then fFormat = Replace(fFormat, ".", ",")
        Exit Function
Err_Handler:
        ' The error is logged and Resume Next carries on from the statement after the one that
        ' failed.
        cLog.AddAction(Err, MethodBase.GetCurrentMethod())
        Resume Next
    End Function

End Class

End Namespace
