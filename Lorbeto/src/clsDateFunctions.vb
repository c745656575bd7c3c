' Works out, once per instance, the current culture's day/month/year field order, its
' thousand-separator convention and whether local abbreviated month names differ from English
' ones, then serves those results through read-only properties. All six properties call
' SetupLocale on first use. DateFormatString, DateSeparator and ShortFormatDate do not; they use
' culture values captured when the instance was created. The class also expands $...$ date tokens
' against the current time and shifts dates by whole days.
Option Strict On
Imports System.Globalization

Namespace Lorbeto

Public Class clsDateFunctions

    ''' <summary>
    ''' Stays False until SetupLocale has run to the end; after that SetupLocale returns at once.
    ''' </summary>
    Private Initialised As Boolean

    ''' <summary>
    ''' Public field set only inside SetupLocale, so reading it before any property or SetupLocale
    ''' call gives False.
    ''' </summary>
    Public TranslateMonthNames As Boolean
    ''' <summary>
    ''' Declared with upper bound 12, so each array has 13 slots; slot 0 stays Nothing and months
    ''' use 1 to 12.
    ''' </summary>
    Private mvarShortMonthNames(12) As String
    Private mvarEnglishMonthNames(12) As String
    Private mvarFullEnglishMonthNames(12) As String
    ''' <summary>
    ''' Like TranslateMonthNames, this is False until SetupLocale runs.
    ''' </summary>
    Public CommaThousandSeparator As Boolean

    ''' <summary>
    ''' Captured once at construction, so later culture changes are not seen here, unlike
    ''' LocalDateFormat.
    ''' </summary>
    Private mvarLocalDateFormat As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    ''' <summary>
    ''' Read from the UI culture, while the date pattern above comes from the formatting culture.
    ''' </summary>
    Private mvarDateSeparator As String = CultureInfo.CurrentUICulture.DateTimeFormat.DateSeparator

    ''' <summary>
    ''' Each holds a position from 1 to 3 in the culture's default date string, set by
    ''' DetectDMYFields.
    ''' </summary>
    Private mvarYearField As Integer
    Private mvarMonthField As Integer
    Private mvarDayField As Integer

    ''' <summary>
    ''' As the default property, instance(3) returns "March"; index 0 gives Nothing and indexes
    ''' above 12 throw.
    ''' </summary>
    Default Public ReadOnly Property FullEnglishMonthNames(ByVal Index As Integer) As String
        Get
            If Not Initialised Then SetupLocale()
            Return mvarFullEnglishMonthNames(Index)
        End Get
    End Property

    Public ReadOnly Property EnglishMonthNames(ByVal Index As Integer) As String
        Get
            If Not Initialised Then SetupLocale()
            Return mvarEnglishMonthNames(Index)
        End Get
    End Property

    Public ReadOnly Property ShortMonthNames(ByVal Index As Integer) As String
        Get
            If Not Initialised Then SetupLocale()
            Return mvarShortMonthNames(Index)
        End Get
    End Property

    ''' <summary>
    ''' Keeps date, hour and minute only, so 14:05:37.5 becomes 14:05:00 on the same day.
    ''' </summary>
    Public Function RemoveSeconds(ByVal DateOfTrade As Date) As Date

        Dim myDate As Date = DateOfTrade.Date

        Dim sTime As New TimeSpan(Hour(DateOfTrade), Minute(DateOfTrade), 0)
        Return myDate.Add(sTime)

    End Function

    Public ReadOnly Property SysDateYearField() As Integer
        Get
            If Not Initialised Then SetupLocale()
            Return mvarYearField
        End Get
    End Property

    Public ReadOnly Property SysDateMonthField() As Integer
        Get
            If Not Initialised Then SetupLocale()
            Return mvarMonthField
        End Get
    End Property

    Public ReadOnly Property SysDateDayField() As Integer
        Get
            If Not Initialised Then SetupLocale()
            Return mvarDayField
        End Get
    End Property

    Public Function DateFormatString() As String
        Return mvarLocalDateFormat
    End Function

    Public Function DateSeparator() As String
        Return mvarDateSeparator
    End Function

    Public Sub SetupLocale()

        Dim i As Integer

        ' TranslateMonthNames is only ever set to True, so this guard also stops it being
        ' re-evaluated.
        If Initialised Then Exit Sub

        'Set up date field order
        DetectDMYFields()

        ' Any decimal separator other than "." sets this. The separator is read from the
        ' formatting culture, as dates are.
        If CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "." Then
            ' comma is thousand separator
            CommaThousandSeparator = False
        Else
            ' decimal point is thousand separator
            CommaThousandSeparator = True
        End If

        mvarFullEnglishMonthNames(1) = "January"
        mvarFullEnglishMonthNames(2) = "February"
        mvarFullEnglishMonthNames(3) = "March"
        mvarFullEnglishMonthNames(4) = "April"
        mvarFullEnglishMonthNames(5) = "May"
        mvarFullEnglishMonthNames(6) = "June"
        mvarFullEnglishMonthNames(7) = "July"
        mvarFullEnglishMonthNames(8) = "August"
        mvarFullEnglishMonthNames(9) = "September"
        mvarFullEnglishMonthNames(10) = "October"
        mvarFullEnglishMonthNames(11) = "November"
        mvarFullEnglishMonthNames(12) = "December"

        mvarEnglishMonthNames(1) = "JAN"
        mvarEnglishMonthNames(2) = "FEB"
        mvarEnglishMonthNames(3) = "MAR"
        mvarEnglishMonthNames(4) = "APR"
        mvarEnglishMonthNames(5) = "MAY"
        mvarEnglishMonthNames(6) = "JUN"
        mvarEnglishMonthNames(7) = "JUL"
        mvarEnglishMonthNames(8) = "AUG"
        mvarEnglishMonthNames(9) = "SEP"
        mvarEnglishMonthNames(10) = "OCT"
        mvarEnglishMonthNames(11) = "NOV"
        mvarEnglishMonthNames(12) = "DEC"

        For i = 1 To 12
            ' Abbreviations are upper-cased before comparing with the English set, so only a real
            ' difference counts. For example, a local "JANV." for month 1 sets the flag.
            mvarShortMonthNames(i) = UCase(MonthName(i, True))
            If mvarShortMonthNames(i) <> mvarEnglishMonthNames(i) Then
                TranslateMonthNames = True
            End If
        Next i

        Initialised = True

    End Sub

    Private Sub DetectDMYFields()

        ' 25 December 2001 makes the year, month and day texts distinct, so their InStr positions
        ' give the field order.
        Dim HoldDate As Date = DateSerial(2001, 12, 25)
        Dim strDate As String

        Dim lngDay As Integer
        Dim lngMonth As Integer

        Dim Abbreviated As Boolean
        ' Convert our date to a string to check the formatting
        strDate = HoldDate.ToString

        ' Return the position of our 2001 or 01 begining date
        Dim intYear As Integer = InStr(strDate, "2001")
        ' Without a four-digit year, the position of "01" is taken as the year.
        If intYear = 0 Then
            intYear = InStr(strDate, "01")
            Abbreviated = True
        End If

        ' Return the position of our 12 begining date
        lngMonth = InStr(strDate, "12")

        ' Return the position of our 25 begining date
        lngDay = InStr(strDate, "25")

        ' Looks for the first position ie yyyymmdd
        ' and that the month is secound
        If intYear = 1 Then
            ' "2001-12-25" gives year 1, month 6 and day 9, so the order is year, month, day. If
            ' neither inner test holds, the month and day fields keep their earlier values (0 on
            ' first run).
            mvarYearField = 1
            ' Day must be third
            If lngMonth > intYear And lngDay > lngMonth Then
                mvarMonthField = 2
                mvarDayField = 3
                ' Day is at the end
                ' Month is in the middle
            ElseIf lngMonth > lngDay Then
                mvarMonthField = 3
                mvarDayField = 2
            End If

        Else
            ' Year field is at the end
            mvarYearField = 3
            ' "25/12/2001" gives day 1 and month 4, so day is first. "12/25/2001" gives month 1
            ' and day 4, so month is first.
            If lngMonth > lngDay Then
                mvarMonthField = 2
                mvarDayField = 1
            Else
                mvarMonthField = 1
                mvarDayField = 2
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads the live culture each call rather than the pattern captured at construction.
    ''' </summary>
    Public Function LocalDateFormat() As String
        Return CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    End Function

    Public Function ShortFormatDate(ByVal DateToFormat As String) As String

        ' Text that does not parse as a date comes back unchanged.
        If Not IsDate(DateToFormat) Then
            Return DateToFormat
        End If

        Return Format(DateValue(DateToFormat), mvarLocalDateFormat)

    End Function
    Public Function ShortFormatDate(ByVal DateToFormat As Date) As String
        Return Format(DateToFormat, mvarLocalDateFormat)
    End Function

    ''' <summary>
    ''' The Double is an OLE Automation date: 0 is 30 December 1899, so 1.5 is noon on 31 December
    ''' 1899.
    ''' </summary>
    Public Function ShortFormatDate(ByVal DateToFormat As Double) As String
        Return Format(Date.FromOADate(DateToFormat), mvarLocalDateFormat)
    End Function

    Private Sub CheckInitialised()
        'Compatibility
        If Not Initialised Then SetupLocale()
    End Sub

    Public Function ConvertMyDateVar(ByVal ConvString As String) As String

        ' Order matters: $WEEKDAY$ and $YYYY$ are rewritten to $DAY$ and $YEAR$ before those
        ' tokens are replaced. Every other token matches in any letter case.
        ConvString = Replace(ConvString, "$WEEKDAY$", "$DAY$", 1, , CompareMethod.Text)
        ConvString = Replace(ConvString, "$YYYY$", "$YEAR$", 1, , CompareMethod.Text)
        ' Binary comparison means only upper-case $DAY$ is replaced, with the abbreviated day
        ' name.
        ConvString = Replace(ConvString, "$DAY$", Format(Now, "ddd"), 1, , CompareMethod.Binary)
        ConvString = Replace(ConvString, "$DATE$", Format(Now, "yyyyMMdd"), 1, , CompareMethod.Text)
        ConvString = Replace(ConvString, "$MMM$", Format(Now, "MMM"), 1, , CompareMethod.Text)
        ConvString = Replace(ConvString, "$DD$", Format(Now, "dd"), 1, , CompareMethod.Text)
        ConvString = Replace(ConvString, "$MM$", Format(Now, "MM"), 1, , CompareMethod.Text)
        ConvString = Replace(ConvString, "$MONTH$", Format(Now, "MMMM"), 1, , CompareMethod.Text)
        ConvString = Replace(ConvString, "$YY$", Format(Now, "yy"), 1, , CompareMethod.Text)
        ConvString = Replace(ConvString, "$YEAR$", Format(Now, "yyyy"), 1, , CompareMethod.Text)
        ConvString = Replace(ConvString, "$TODAY$", ShortFormatDate(Now), 1, , CompareMethod.Text)
        ' DateMinus keeps the time of day, and ShortFormatDate then drops it.
        ConvString = Replace(ConvString, "$7DAYSAGO$", ShortFormatDate(DateMinus(Now, 7)), 1, , CompareMethod.Text)
        ' H is the 24-hour clock, as in clsDateSubs, so 14:05:09 gives 14.05.09.
        ConvString = Replace(ConvString, "$TIME$", Format(Now, "H.mm.ss"), 1, , CompareMethod.Text)

        Return ConvString

    End Function

    ''' <summary>
    ''' A negative Days moves forward. AddDays throws ArgumentOutOfRangeException if the result
    ''' leaves the Date range.
    ''' </summary>
    Function DateMinus(ByVal ADate As Date, ByVal Days As Integer) As Date
        Return ADate.AddDays(-Days)
    End Function

    Function DatePlus(ByVal ADate As Date, ByVal Days As Integer) As Date
        Return ADate.AddDays(Days)
    End Function

End Class

End Namespace
