Option Explicit On
Option Infer Off
Option Strict On

Namespace Lorbeto
Friend Class frmGetDate

#Region "Declarations"

    Public Event EntryCancelled()
    Public Event EntryAccepted()
    Private BlankDate As DateTime = DateTime.FromOADate(0)

#End Region

#Region "Properties"

    Private cDateSubs As clsDateSubs
    Private cLog As clsLog

    Private mvarEnteredDate As Date
    Private mvarDefaultDate As Date
    Public DateOk As Boolean

    Public WriteOnly Property Title As String
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Property EnteredDate As Date
        Get
            Return mvarEnteredDate
        End Get
        Private Set(value As Date)
            ' Only the date part is kept; any time of day is dropped.
            mvarEnteredDate = value.Date
        End Set
    End Property

    Public Property DefaultDate As Date
        Private Get
            Return (mvarDefaultDate)
        End Get
        Set(value As Date)
            mvarDefaultDate = value.Date
            Try
                ' Setting the picker throws for a date outside its MinDate/MaxDate range; the
                ' picker is then hidden and the typed fields still work.
                DT1.Value = mvarDefaultDate
                DT1.Visible = True
            Catch ex As Exception
                DT1.Visible = False
                cLog.AddAction("DT1 date/time picker hidden due to out-of-range date: " & mvarDefaultDate, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Set
    End Property

    Dim DisplayFormat As String
    Dim DayFirst As Boolean
    Dim FirstFieldLeft As Integer
    Dim SecondFieldLeft As Integer
    ''' <summary>
    ''' Sets up and displays the date entry form.
    ''' Expected format is "DD/MM" or "MM/DD", depending on the current date format; if
    ''' vDefaultDate is supplied, it will be used to initialise the form.
    ''' Date.MinValue is returned if Cancel is chosen.
    ''' </summary>
    ''' <param name="OptionalTitle">(Optional) A form title to use in place of the default.</param>
    ''' <param name="vDefaultDate">(Optional) A Date value to initialise the form.</param>
    ''' <returns>The value selected, or Date.MinValue if Cancel is chosen.</returns>
    Public Function GetDate(Optional ByVal OptionalTitle As String = "",
                            Optional ByVal vDefaultDate As Date = #12:00:00 AM#) As Date
        Dim retval As Date
        Try
            ' Nothing for a Date is #12:00:00 AM#, the same as the parameter default, so passing
            ' Date.MinValue keeps whatever DefaultDate was set before.
            If vDefaultDate <> Nothing Then
                DefaultDate = vDefaultDate
            End If
            ' SetupForm must run before the title is built, because it sets DisplayFormat.
            SetupForm()
            If OptionalTitle = "" Then
                Title = "Enter the date (" & DisplayFormat & ")"
            Else
                Title = OptionalTitle
            End If
            ' DateOk is reset before each display; a date that DateApproved refuses sets it False,
            ' and a dialog that closed on it (Mono closes on OK all the same, reading Cancel) is
            ' shown again with its fields as typed. Cancel and Escape end the loop with Date.MinValue.
            Do
                DateOk = True
                ShowDialog()
                If DialogResult = Windows.Forms.DialogResult.Cancel AndAlso DateOk Then
                    DateOk = False
                    Exit Do
                End If
                retval = EnteredDate
            Loop Until DateOk
            If DateOk Then
                Return retval
            Else
                Return Date.MinValue
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

#End Region

#Region "Constructor"

    Sub New(ByRef LoggingClass As clsLog, ByRef DateClass As clsDateSubs)
        InitializeComponent()
        cLog = LoggingClass
        cDateSubs = DateClass
        ' The designer positions are captured once so SetupForm can swap the day and month boxes
        ' on every call without drifting.
        FirstFieldLeft = txtDay.Left
        SecondFieldLeft = TxtMonth.Left
    End Sub

#End Region

    Private Sub frmGetDate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' KeyPreview is True, so the form sees Escape and Enter before the text boxes do.
        If e.KeyChar = Chr(Keys.Escape) Then
            'Escape key
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            DateOk = True
            e.Handled = True
            Hide()
            Exit Sub
        End If
        'Check for Enter key press
        If CStr(e.KeyChar) = vbCr Then
            'See if the dates are blank
            If txtDay.Text = "" Then
                txtDay.Select()
                Exit Sub
            End If
            If TxtMonth.Text = "" Then
                TxtMonth.Select()
                Exit Sub
            End If
            If TxtYear.Text = "" Then
                TxtYear.Select()
                Exit Sub
            End If
            'Expand the year if it's a 2-digit year
            If Len(TxtYear.Text) < 4 Then
                Select Case Len(TxtYear.Text)
                    Case 2
                        If Val(TxtYear.Text) >= 50 Then
                            TxtYear.Text = CStr(CInt(TxtYear.Text) + 1900)
                        Else
                            TxtYear.Text = CStr(CInt(TxtYear.Text) + 2000)
                        End If
                End Select
                TxtYear.Select()
                Exit Sub
            End If

            'Must be a full 4-digit year.
            'Check the dates are OK before leaving.

            If DateApproved() Then
                'We're done.
                e.Handled = True
                Hide()
            End If

        End If

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' A cancel ends GetDate's loop, even after a refused date.
        DateOk = True
        Hide()

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If DateApproved() Then
            Hide()
        Else
            ' An invalid date keeps the dialog open on Windows; under Mono the button's own
            ' DialogResult closes it anyway, and GetDate shows it again.
            DialogResult = Windows.Forms.DialogResult.None
        End If

    End Sub

    Private Function DateApproved() As Boolean
        'Check that the dates are OK.

        Try
            ' DateSerial carries an out-of-range day or month into the next month or year, so
            ' 31/02/2023 would become 3 March 2023; such a date is refused like empty or
            ' non-numeric text, which makes CInt throw.
            mvarEnteredDate = DateSerial(CInt(TxtYear.Text), CInt(TxtMonth.Text), CInt(txtDay.Text))
            If mvarEnteredDate.Day <> CInt(txtDay.Text) OrElse mvarEnteredDate.Month <> CInt(TxtMonth.Text) Then Throw New ArgumentOutOfRangeException
            DateOk = True
            Return True

        Catch ex As Exception
            DateOk = False
            MsgBox("Invalid Date")
            lblDate.Text = ""
            ' Focus returns to the day box whichever field order is in use.
            txtDay.Select()
            Return False
        End Try

    End Function

    Private Sub txtDay_GotFocus(sender As Object, e As EventArgs) Handles txtDay.GotFocus

    End Sub

    Private Sub txtDay_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDay.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            'Backspace key. Let it go through.
            e.Handled = False
            ' Backspace in an empty day box moves to the month box only when the day is the second
            ' field.
            If Len(txtDay.Text) = 0 Then
                'Only go back if the day box is the second one.
                If Not DayFirst Then
                    TxtMonth.Select()
                    TxtMonth.Select(0, TxtMonth.Text.Length)
                    e.Handled = True
                End If
            Else
                Exit Sub
            End If
        End If

        If e.KeyChar = Chr(45) Or e.KeyChar = Chr(46) Or e.KeyChar = Chr(47) Or e.KeyChar = Chr(Keys.Tab) Then
            'Dash, Point or Slash to advance to the next field or Tab key
            e.Handled = True
            If DayFirst Then
                TxtMonth.Select()
            Else
                TxtYear.Select()
            End If
        End If

        'Make sure only numbers are entered.
        If e.KeyChar < CChar("0") Or e.KeyChar > CChar("9") Then
            e.Handled = True
            Exit Sub
        End If

    End Sub

    Private Sub txtDay_KeyUp(sender As Object, e As KeyEventArgs) Handles txtDay.KeyUp
    End Sub

    Private Sub txtDay_LostFocus(sender As Object, e As EventArgs) Handles txtDay.LostFocus
        ' On Cancel the fields are left as typed, so no padding or focus change runs while the
        ' form closes.
        If DialogResult <> Windows.Forms.DialogResult.Cancel Then
            'remember that the form will close before this fires on Cancel
            If Len(txtDay.Text) = 1 Then
                ' A single digit is padded, so "7" becomes "07".
                txtDay.Text = "0" & txtDay.Text
            End If

            ' A day outside 1 to 31 pulls focus back but keeps the text.
            If Val(txtDay.Text) > 31 Or Val(txtDay.Text) <= 0 Then txtDay.Select()
        End If
    End Sub

    Private Sub TxtMonth_GotFocus(sender As Object, e As EventArgs) Handles TxtMonth.GotFocus
    End Sub

    Private Sub TxtMonth_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMonth.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            'Backspace key. Let it go through.
            If Len(TxtMonth.Text) = 0 Then
                'Only proceed if we're on the day-first box.
                If DayFirst Then
                    txtDay.Select()
                    txtDay.SelectAll()
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = False
                Exit Sub
            End If
        End If

        If e.KeyChar = Chr(45) Or e.KeyChar = Chr(46) Or e.KeyChar = Chr(47) Or e.KeyChar = Chr(Keys.Tab) Then
            'Dash, Point or Slash to advance to the next field or Tab key
            e.Handled = True
            If DayFirst Then
                TxtYear.Select()
            Else
                txtDay.Select()
            End If
        End If

        If e.KeyChar = Chr(Keys.Tab) Then
            'Tab key
            If DayFirst Then
                TxtYear.Select()
            Else
                txtDay.Select()
            End If
            e.Handled = True
        End If

        'Make sure only numbers are entered.
        If e.KeyChar < CChar("0") Or e.KeyChar > CChar("9") Then
            e.Handled = True
            Exit Sub
        End If

    End Sub

    Private Sub TxtMonth_LostFocus(sender As Object, e As EventArgs) Handles TxtMonth.LostFocus
        If DialogResult <> Windows.Forms.DialogResult.Cancel Then
            'remember that the form will close before this fires on Cancel
            If Len(TxtMonth.Text) = 1 Then TxtMonth.Text = "0" & TxtMonth.Text

        End If
    End Sub

    Private Sub TxtYear_GotFocus(sender As Object, e As EventArgs) Handles TxtYear.GotFocus
        'Select all text
        TxtYear.SelectAll()
    End Sub

    Private Sub TxtYear_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtYear.KeyPress
        Try
            If e.KeyChar < CChar("0") Or e.KeyChar > CChar("9") Then
                'Allow backspaces but send the focus back to the last date field if it's 
                'at the first character.
                If e.KeyChar = Chr(Keys.Back) Then
                    ' Backspace at the first position moves to the previous field and selects its
                    ' text, so the next digit replaces it.
                    If TxtYear.SelectionStart = 0 Then
                        e.Handled = True
                        If DayFirst Then
                            TxtMonth.Select()
                            TxtMonth.Select(0, TxtMonth.Text.Length)
                        Else
                            txtDay.Select()
                            txtDay.Select(0, txtDay.Text.Length)
                        End If
                    End If
                ElseIf e.KeyChar = Chr(Keys.Tab) Then
                    'Tab key handler
                    e.Handled = True
                    If DayFirst Then
                        txtDay.Select()
                    Else
                        TxtMonth.Select()
                    End If
                ElseIf Not e.KeyChar = Chr(46) Then
                    e.Handled = True
                End If

            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SetupForm()

        Try

            lblSlash1.Text = cDateSubs.DateSeparator()
            lblSlash2.Text = lblSlash1.Text

            ' Equal values fall into the month-first branch.
            If cDateSubs.SysDateMonthField > cDateSubs.SysDateDayField Then
                DisplayFormat = "DD/MM"
                DayFirst = True
            Else
                DisplayFormat = "MM/DD"
                DayFirst = False
            End If

            ' The boxes are filled from the default or today before they are repositioned.
            SetupFields()
            GroupBox1.Text = DisplayFormat
            If DayFirst Then
                ' Only the Left positions are swapped; the designer tab indexes are not changed.
                txtDay.Left = FirstFieldLeft
                TxtMonth.Left = SecondFieldLeft
            Else
                TxtMonth.Left = FirstFieldLeft
                txtDay.Left = SecondFieldLeft
            End If

            'Put the focus in the first field.
            If DayFirst Then txtDay.Select() Else TxtMonth.Select()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub SetupFields()

        Try
            ' An unset default (Date.MinValue) starts the fields at today's date.
            If (mvarDefaultDate <> Nothing) Then
                mvarEnteredDate = mvarDefaultDate
            Else
                mvarEnteredDate = Now.Date
            End If
            txtDay.Text = Format(mvarEnteredDate.Day, "00")
            TxtMonth.Text = Format(mvarEnteredDate.Month, "00")
            ' Years 1 to 998 are shown unpadded, so year 50 appears as "50" and pressing Enter
            ' turns it into 1950.
            If (mvarEnteredDate.Year < 999) Then
                TxtYear.Text = mvarEnteredDate.Year.ToString
            Else
                TxtYear.Text = Format(mvarEnteredDate.Year, "0000")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub frmGetDate_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub txtDay_TextChanged(sender As Object, e As EventArgs) Handles txtDay.TextChanged

    End Sub

    Private Sub TxtYear_TextChanged(sender As Object, e As EventArgs) Handles TxtYear.TextChanged

    End Sub

    Private Sub DT1_ValueChanged(sender As Object, e As EventArgs) Handles DT1.ValueChanged
        Try

            ' The picker writes unpadded values, so day 5 appears as "5" until the box loses
            ' focus.
            txtDay.Text = DT1.Value.Date.Day.ToString
            TxtMonth.Text = DT1.Value.Date.Month.ToString
            TxtYear.Text = DT1.Value.Date.Year.ToString

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        MsgBox("Enter the date manually or use the Date/Time picker control at the bottom of the form." & vbCrLf & "(The Date/Time picker won't show for dates older than 1753.)")
    End Sub
End Class
End Namespace
