Imports System.Windows.Forms

Namespace Lorbeto
''' <summary>
''' The chosen range exists only as the text of lblFromDate and lblToDate. Ok and Cancel hide the
''' form rather than close it.
''' </summary>
Public Class frmDateRange

    ' #################################################################################################################################
    ' Class: frmDateRange
    '
    ' Description:
    ' This form provides an easy mechanism for the calling application to retrieve a start and
    ' end date. The form supplies a number of standard ranges, or a 'Custom Range' can be selected,
    ' which allows the user to enter their own dates using the Select Date form (clsGetDate class).
    '
    ' Public Interface:
    ' Constructor    - Initialises instance variables.
    '
    ' #################################################################################################################################

    Private cLog As clsLog
    Private cDateSubs As clsDateSubs

    ' *****************************************************************************************
    ' Name: frmDateRange.New
    ' Method: Class constructor.
    '
    ' Returns:
    ' Nothing.
    '
    ' Modification Date: 1 Jul 2014
    ' *****************************************************************************************
    Public Sub New(ByRef LoggingClass As clsLog,
                   ByRef DateClass As clsDateSubs)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cLog = LoggingClass
        cDateSubs = DateClass

    End Sub

    ' *****************************************************************************************
    ' Name: frmDateRange_Load
    ' Method: Called by the Form_Load event.
    '
    ' Returns:
    ' Nothing.
    '
    ' Modification Date: 1 Jul 2014
    ' *****************************************************************************************
    Private Sub frmDateRange_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                                  Handles MyBase.Load

        ' Fill the cmbDates combo box.
        FillCombo()

    End Sub

    ' *****************************************************************************************
    ' Name: frmDateRange.FillCombo
    ' Method:
    '
    ' Returns:
    ' Nothing.
    '
    ' Modification Date: 1 Jul 2014
    ' *****************************************************************************************
    Private Sub FillCombo()

        ' Populate the Combo box with our date ranges.
        cmbDates.Items.Add("Today")
        ' Item positions are the SelectedIndex values tested in cmbDates_SelectedIndexChanged and
        ' the default of 8 below, so inserting or reordering entries must update both.
        cmbDates.Items.Add("Yesterday")
        cmbDates.Items.Add("This Week (Mon-Today)")
        cmbDates.Items.Add("Last Week")
        cmbDates.Items.Add("This Month (1st-Today)")
        cmbDates.Items.Add("Last Month")
        cmbDates.Items.Add("This Calendar Year (1 Jan-Today)")
        cmbDates.Items.Add("Last Calendar Year")
        cmbDates.Items.Add("This Financial Year (1 July-Today)")
        cmbDates.Items.Add("Last Financial Year")
        ' Setting SelectedIndex after the items are added raises SelectedIndexChanged, which fills
        ' both date labels before the form is shown.
        cmbDates.Items.Add("Custom Range")

        ' Set This Financial Year as the default in the ComboBox.
        cmbDates.SelectedIndex = 8

    End Sub

    ' *****************************************************************************************
    ' Name: frmDateRange.cmbDates_SelectedIndexChanged
    ' Method:
    '
    ' Returns:
    ' Nothing.
    '
    ' Modification Date: 1 Jul 2014
    ' *****************************************************************************************
    Private Sub cmbDates_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
                                              Handles cmbDates.SelectedIndexChanged

        ' Default to today's date.
        lblFromDate.Text = Now.Date.ToString
        ' Cases that set only From, or nothing at all, keep today as To. Custom Range therefore
        ' resets both labels to today.
        lblToDate.Text = Now.Date.ToString

        ' Set the appropriate start and end dates.
        Select Case cmbDates.SelectedIndex

            Case 0      ' Today

            Case 1      ' Yesterday
                lblFromDate.Text = Now.AddDays(-1).Date.ToString
                lblToDate.Text = Now.AddDays(-1).Date.ToString

            Case 2      ' This week (Mon-Today)
                ' Steps back at most six days, and on a Monday From stays today.
                Dim dteTemp As Date = Now.Date

                ' Step backwards to first Monday of the week.
                Do Until dteTemp.DayOfWeek = DayOfWeek.Monday

                    ' Subtract one day from today's date.
                    dteTemp = dteTemp.AddDays(-1)

                Loop

                lblFromDate.Text = dteTemp.Date.ToString

            ' Counter counts the Mondays met while stepping back, today included, so the second
            ' one is the Monday of the previous week. If today is a Monday it counts as the first,
            ' and From lands seven days earlier.
            Case 3      ' Last Week
                Dim Counter As Integer = 0
                Dim dteTemp As Date = Now.Date

                ' Step backwards until we get two Mondays.
                Do While Counter < 2

                    ' Check for any Mondays.
                    If dteTemp.DayOfWeek = DayOfWeek.Monday Then

                        ' Increment our Monday Counter.
                        Counter += 1

                    End If

                    ' Only continue to subtract dates until we find two Mondays.
                    If Counter < 2 Then dteTemp = dteTemp.AddDays(-1)

                Loop

                lblFromDate.Text = dteTemp.Date.ToString

                ' Walks forward four days from that Monday, so To is that week's Friday rather
                ' than its Sunday.
                Do Until dteTemp.DayOfWeek = DayOfWeek.Friday

                    ' We have found our second Monday, but we have now reached the start
                    ' of the week we want. So we have to increment the date back to Friday.
                    dteTemp = dteTemp.AddDays(1)

                Loop

                lblToDate.Text = dteTemp.Date.ToString

            Case 4      ' This Month (1st-Today)
                lblFromDate.Text = DateSerial(Now.Year, Now.Month, 1).Date.ToString

            ' AddMonths(-1) moves January back to December of the previous year, and DaysInMonth
            ' gives the true last day, such as 29 for February in a leap year.
            Case 5      ' Last Month
                Dim dteTemp As Date = Now.AddMonths(-1)

                lblFromDate.Text = DateSerial(dteTemp.Year, dteTemp.Month, 1).Date.ToString
                lblToDate.Text = DateSerial(dteTemp.Year, dteTemp.Month, DateTime.DaysInMonth(dteTemp.Year, dteTemp.Month)).ToString

            Case 6      ' This Calendar Year (1 Jan-Today)
                lblFromDate.Text = DateSerial(Now.Year, 1, 1).Date.ToString

            Case 7      ' Last Calendar Year
                lblFromDate.Text = DateSerial(Now.Year - 1, 1, 1).Date.ToString
                lblToDate.Text = DateSerial(Now.Year - 1, 12, 31).Date.ToString

            ' Months one to six belong to the year that began the previous July. In March, From is
            ' 1 July of last year; in September, From is 1 July of this year. To keeps today.
            Case 8      ' This Financial Year (1 July-Today)
                Dim dteTemp As Date

                ' If the month is before July then we are still in the previous financial year.
                If Now.Month <= 6 Then
                    dteTemp = DateSerial(Now.Year - 1, 7, 1).Date
                Else
                    dteTemp = DateSerial(Now.Year, 7, 1).Date
                End If

                lblFromDate.Text = dteTemp.ToString

            ' Same split, one year earlier. In September the range is 1 July of last year to 30
            ' June of this year. In March it is 1 July two years back to 30 June of last year.
            Case 9      ' Last Financial Year
                If Now.Month >= 7 Then

                    ' We are in the current financial year.
                    lblFromDate.Text = DateSerial(Now.Year - 1, 7, 1).Date.ToString
                    lblToDate.Text = DateSerial(Now.Year, 6, 30).Date.ToString

                Else

                    ' We are still in the previous financial year.
                    lblFromDate.Text = DateSerial(Now.Year - 2, 7, 1).Date.ToString
                    lblToDate.Text = DateSerial(Now.Year - 1, 6, 30).Date.ToString

                End If

            Case 10     ' Custom Range.

        End Select

    End Sub

    ' *****************************************************************************************
    ' Name: frmDateRange.cmdOk_Click
    ' Method: Called from the Click event of the Ok button.
    '
    ' Returns:
    ' Nothing.
    '
    ' Modification Date: 1 Jul 2014
    ' *****************************************************************************************
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click

        ' Set the dialog result to OK.
        Me.DialogResult = DialogResult.OK

        ' Hide this form.
        Me.Hide()

    End Sub

    ' *****************************************************************************************
    ' Name: frmDateRange.cmdCancel_Click
    ' Method:
    '
    ' Returns:
    ' Nothing.
    '
    ' Modification Date: 1 Jul 2014
    ' *****************************************************************************************
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        ' Hide this form.
        Me.Hide()

    End Sub

    ' *****************************************************************************************
    ' Name: frmDateRange.lblFromDate_Click
    ' Method:
    '
    ' Returns:
    ' Nothing.
    '
    ' Modification Date: 1 Jul 2014
    ' *****************************************************************************************
    Private Sub lblFromDate_Click(sender As Object, e As EventArgs) Handles lblFromDate.Click

        Dim dteDate As Date

        Try

            ' The date travels as label text, written with the current culture's ToString and read
            ' back with DateValue, so both must use the same culture. A result equal to
            ' DateTime.FromOADate(0.0) leaves the label unchanged.
            Dim DateWindow As New clsGetDate(cLog,
                                             cDateSubs)

            ' Get a date from the user.
            dteDate = DateWindow.GetDate("Enter starting date",
                                         DateValue(lblFromDate.Text))

            ' Only update our controls if the user selected a date, otherwise leave as is.
            If dteDate <> DateTime.FromOADate(0.0) Then

                ' Set the date for our from date control.
                lblFromDate.Text = dteDate.Date.ToString

            End If

        Catch ex As Exception
            ' Any failure, including label text that DateValue cannot parse, is logged and
            ' swallowed, and the label keeps its previous date.
            cLog.AddAction(ex,
                           System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ' *****************************************************************************************
    ' Name: frmDateRange.lblToDate_Click
    ' Method:
    '
    ' Returns:
    ' Nothing.
    '
    ' Modification Date: 1 Jul 2014
    ' *****************************************************************************************
    Private Sub lblToDate_Click(sender As Object, e As EventArgs) Handles lblToDate.Click

        Dim dteDate As Date

        Try

            ' Same flow as the From label, applied to the end date.
            Dim DateWindow As New clsGetDate(cLog,
                                             cDateSubs)

            ' Get a date from the user.
            dteDate = DateWindow.GetDate("Enter ending date",
                                         DateValue(lblToDate.Text))

            ' Only update our controls if the user selected a date, otherwise leave as is.
            If dteDate <> DateTime.FromOADate(0.0) Then

                ' Set the date for our to date control.
                lblToDate.Text = dteDate.Date.ToString

            End If

        Catch ex As Exception
            cLog.AddAction(ex,
                           System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

End Class
End Namespace
