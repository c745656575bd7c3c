Imports Lorbeto
Imports SJXmlP
Imports System.Globalization
Imports System.Reflection

Namespace Lorbeto
Public Class clsDateSubs

    Private Initialised As Boolean
    Public TranslateMonthNames As Boolean 'will be set if Month names are not English

    Private mvarShortMonthNames(12) As String
    Private mvarEnglishMonthNames(12) As String
    Private mvarFullEnglishMonthNames(12) As String

    Public CommaThousandSeparator As Boolean 'will be set if the Locale uses commas for thousand separators - implies that NumberFormat does NOT work

    Private mvarLocalDateFormat As String
    Private mvarDateSeparator As String

    Private mvarYearField, mvarMonthField, mvarDayField As Integer

    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        mvarLocalDateFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        mvarDateSeparator = CultureInfo.CurrentUICulture.DateTimeFormat.DateSeparator
        cLog = LoggingClass
    End Sub

    Default Public ReadOnly Property FullEnglishMonthNames(Index As Integer) As String
        Get
            If Not Initialised Then SetupLocale()
            Return mvarFullEnglishMonthNames(Index)
        End Get
    End Property

    Public ReadOnly Property EnglishMonthNames(Index As Integer) As String
        Get
            If Not Initialised Then SetupLocale()
            Return mvarEnglishMonthNames(Index)
        End Get
    End Property

    Public ReadOnly Property ShortMonthNames(Index As Integer) As String
        Get
            If Not Initialised Then SetupLocale()
            Return mvarShortMonthNames(Index)
        End Get
    End Property

    Public Function RemoveSeconds(DateOfTrade As Date) As Date
        Return DateOfTrade.Date.Add(New TimeSpan(Hour(DateOfTrade), Minute(DateOfTrade), 0))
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
        If Not Initialised Then
            Try
                DetectDMYFields()

                If CultureInfo.CurrentUICulture.NumberFormat.CurrencyDecimalSeparator = "." Then
                    CommaThousandSeparator = False
                Else
                    CommaThousandSeparator = True
                End If

                'Assume new month name data is in en-US format Jan...Dec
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

                For intLoop As Integer = 1 To 12
                    mvarShortMonthNames(intLoop) = UCase(MonthName(intLoop, True))
                    If mvarShortMonthNames(intLoop) <> mvarEnglishMonthNames(intLoop) Then TranslateMonthNames = True
                Next
                Initialised = True
            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub

    Private Sub DetectDMYFields()
        Dim SampleDate As Date
        Dim DateString As String
        Dim YearLoc, MonthLoc, DayLoc As Integer

        Try
            SampleDate = DateSerial(2001, 12, 25)
            DateString = SampleDate.ToString
            YearLoc = InStr(DateString, "2001")
            If YearLoc = 0 Then YearLoc = InStr(DateString, "01") 'Should always find "01" in USA or "25" in Britain
            MonthLoc = InStr(DateString, "12")
            DayLoc = InStr(DateString, "25")
            If YearLoc = 1 Then
                mvarYearField = 1
                If MonthLoc > YearLoc And DayLoc > MonthLoc Then
                    mvarMonthField = 2
                    mvarDayField = 3
                Else
                    If MonthLoc > DayLoc Then
                        mvarMonthField = 3
                        mvarDayField = 2
                    End If
                End If
            Else
                mvarYearField = 3
                If MonthLoc > DayLoc Then 'DD_MM_CCYY - like UK, Australia
                    mvarMonthField = 2
                    mvarDayField = 1
                Else 'MM_DD_CCYY - like USA
                    mvarMonthField = 1
                    mvarDayField = 2
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Public Overloads Function LocalDateFormat() As String
        Return System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern()
    End Function

    'Displays the date in a local short format
    Public Overloads Function ShortFormatDate(ByVal DateToFormat As String) As String
        ShortFormatDate = ""
        If Not IsDate(DateToFormat) Then
            ShortFormatDate = DateToFormat
            Exit Function
        Else
            ShortFormatDate = Format(DateValue(DateToFormat), mvarLocalDateFormat)
        End If
    End Function

    Public Function FormatDayMonth(ByVal DateToFormat As String) As String
        If Not Initialised Then SetupLocale()
        FormatDayMonth = ""
        If Not IsDate(DateToFormat) Then
            FormatDayMonth = DateToFormat
            Exit Function
        Else
            If mvarMonthField > mvarDayField Then
                FormatDayMonth = Format(DateValue(DateToFormat), "dd/MM")
            Else
                FormatDayMonth = Format(DateValue(DateToFormat), "MM/dd")
            End If
        End If
    End Function

    Public Overloads Function ShortFormatDate(ByVal DateToFormat As Date) As String
        ShortFormatDate = Format(DateToFormat, mvarLocalDateFormat)
    End Function

    Public Overloads Function ShortFormatDate(ByVal DateToFormat As Double) As String
        ShortFormatDate = Format(DateTime.FromOADate(DateToFormat), mvarLocalDateFormat)
    End Function

    Private Sub CheckInitialised()
        If Not Initialised Then SetupLocale()
    End Sub

    'Macro substitutions
    '$DAY$ substituted with appropriate 3 letter weekday - abbreviated
    '$YYYY$ subbed with 4 digit year - becomes $YEAR$
    '$TODAY$ replaced with the short formatted current date
    '$MMM$ replaced with abbreviated month name
    '$MONTH$ replaced with full month name
    '$MM$ month number extended to 2 digits
    '$YY$ Year number

    Public Function ConvertMyDateVar(ConvString As String) As String
        Try
            'Replace the $WEEKDAY$ token with $DAY$
            ConvString = Replace(ConvString, "$WEEKDAY$", "$DAY$", 1, , CompareMethod.Text)
            'Replace the $YYYY$ token with $YEAR$ - so YEAR will always be the 4 digit year
            ConvString = Replace(ConvString, "$YYYY$", "$YEAR$", 1, , CompareMethod.Text)
            'Replace the $DAY$ token
            ConvString = Replace(ConvString, "$DAY$", Format(Now, "ddd"), 1, , CompareMethod.Binary)
            'Replace the $DATE$ token
            ConvString = Replace(ConvString, "$DATE$", Format(Now, "yyyyMMdd"), 1, , CompareMethod.Text)
            'Replace the $MMM$ token
            ConvString = Replace(ConvString, "$MMM$", Format(Now, "MMM"), 1, , CompareMethod.Text)
            'Replace the $DD$ token
            ConvString = Replace(ConvString, "$DD$", Format(Now, "dd"), 1, , CompareMethod.Text)
            'Replace the $MM$ token
            ConvString = Replace(ConvString, "$MM$", Format(Now, "MM"), 1, , CompareMethod.Text)
            'Replace the $MONTH$ token
            ConvString = Replace(ConvString, "$MONTH$", Format(Now, "MMMM"), 1, , CompareMethod.Text)
            'Replace the $YY$ token
            ConvString = Replace(ConvString, "$YY$", Format(Now, "yy"), 1, , CompareMethod.Text)
            'Replace the $YEAR$ token
            ConvString = Replace(ConvString, "$YEAR$", Format(Now, "yyyy"), 1, , CompareMethod.Text)
            'Replace the $TODAY$ token
            ConvString = Replace(ConvString, "$TODAY$", ShortFormatDate(Now), 1, , CompareMethod.Text)
            'Replace the $7DAYSAGO$ token
            ConvString = Replace(ConvString, "$7DAYSAGO$", ShortFormatDate(DateMinus(Now, 7)), 1, , CompareMethod.Text)
            'Replace the $TIME$ token
            ConvString = Replace(ConvString, "$TIME$", Format(Now, "H.mm.ss"), 1, , CompareMethod.Text)
            'Replace the $SHORTTIME$ token
            ConvString = Replace(ConvString, "$SHORTTIME$", Format(Now, "H.mm"), 1, , CompareMethod.Text)
            'Replace the $HH$ token
            ConvString = Replace(ConvString, "$HH$", Format(Now, "HH"), 1, , CompareMethod.Text)
            'Set a null string to empty
            If ConvString = vbNullString Then ConvString = ""

            Return ConvString
        Catch ex As Exception
            Dim curMethod As MethodBase = MethodBase.GetCurrentMethod
            cLog.AddAction(ex, curMethod)
            Return ConvString
        End Try
    End Function

    Public Function DateMinus(ADate As Date, Days As Integer) As Date
        Return ADate.AddDays(-Days)
    End Function

    Public Function DatePlus(ADate As Date, Days As Integer) As Date
        Return ADate.AddDays(Days)
    End Function


End Class
End Namespace
