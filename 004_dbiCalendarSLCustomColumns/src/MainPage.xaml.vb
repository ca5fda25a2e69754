Imports System.Windows
Imports System.Windows.Controls

Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Date must be set before selectAllDays, because that method takes its month from the
    ''' control's Date. The Sub then selects that month's dates on today's weekday and shows them in
    ''' month view before the sample appointments are added.
    ''' </summary>
    Private Sub dbiCalendarSL1_Loaded(sender As Object, e As RoutedEventArgs) Handles dbiCalendarSL1.Loaded
        Me.dbiCalendarSL1.Date = Today()

        Me.selectAllDays(Today().DayOfWeek)

        LoadAppointments()

    End Sub

    ''' <summary>
    ''' All three view buttons share this handler. It turns the clicked button's Tag into a view
    ''' type and a date range built from the earliest and latest selected dates, then passes them to
    ''' updateCalendarView.
    ''' </summary>
    Private Sub buttonView_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles buttonDayView.Click, ButtonWeekView.Click, ButtonMonthView.Click

        Dim currentButton As Button = CType(sender, Button)
        Dim viewSetting As Dbi.SLControl.dbiCalendar.enumViewType = Dbi.SLControl.dbiCalendar.enumViewType.DayView
        Dim earliestDate As Date = Today
        Dim latestDate As Date = Today
        ' With no date selected, today stands for the earliest and latest selected dates.
        Dim selectedDates As IEnumerable(Of Date) = Me.dbiCalendarSL1.SelectedDates.DefaultIfEmpty(Today)

        ' The Tag strings must match the Tag values set on the buttons in MainPage.xaml. An
        ' unmatched Tag falls through with the defaults: day view, with today as both ends of the
        ' range.
        Select Case currentButton.Tag
            Case "Day"
                viewSetting = Dbi.SLControl.dbiCalendar.enumViewType.DayView
                earliestDate = selectedDates.Min
                latestDate = selectedDates.Max
                Me.dbiCalendarSL1.NavigationArea = False
            Case "Week View"
                viewSetting = Dbi.SLControl.dbiCalendar.enumViewType.WeekView
                ' The week range starts on the Monday of the earliest selected date's week. For
                ' example, a Wednesday on the 3rd gives Monday the 1st.
                earliestDate = getFirstMonday(selectedDates.Min())
                latestDate = selectedDates.Max
                Me.dbiCalendarSL1.NavigationArea = True
            Case "Month View"
                viewSetting = Dbi.SLControl.dbiCalendar.enumViewType.MonthView
                ' The month range runs from the 1st of the earliest selected month to the last day
                ' of the latest selected month.
                earliestDate = New Date(selectedDates.Min.Year, selectedDates.Min.Month, 1)
                ' Going to the 1st of the next month and then back one day gives the last day of
                ' any month, whether it has 28 or 31 days.
                latestDate = New Date(selectedDates.Max.Year, selectedDates.Max.Month, 1).AddMonths(1).AddDays(-1)
                Me.dbiCalendarSL1.NavigationArea = True
        End Select


        updateCalendarView(viewSetting, earliestDate, latestDate)

    End Sub

    ''' <summary>
    ''' The calendar is printed only if the CalendarPrint window reports a DialogResult of True when
    ''' it is checked here.
    ''' </summary>
    Private Sub ButtonPrint_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles ButtonPrint.Click

        Dim myPrint As New CalendarPrint(dbiCalendarSL1)
        myPrint.Show()

        If myPrint.DialogResult = True Then
            dbiCalendarSL1.Print()
        End If

    End Sub

    ''' <summary>
    ''' Week and month views page by hand here.
    ''' </summary>
    Private Sub dbiCalendarSL1_NavigationButtonClick(sender As Object, e As Dbi.SLControl.dbiCalendar.NavigationButtonClickEventArgs) Handles dbiCalendarSL1.NavigationButtonClick

        'here we need to work out the custom navigation
        Dim currentDateEnd As Date = dbiCalendarSL1.DateEnd
        Dim currentDateStart As Date = dbiCalendarSL1.DateStart
        Select Case dbiCalendarSL1.ViewType
            Case Dbi.SLControl.dbiCalendar.enumViewType.DayView
                'there is no need to do anthing here as the control's day navigation works for this test app
            Case Dbi.SLControl.dbiCalendar.enumViewType.WeekView

                ' Moving right, DateEnd is set before DateStart; moving left, DateStart is set
                ' first. Either way DateStart never passes DateEnd between the two assignments.
                If e.Button = Dbi.SLControl.dbiCalendar.enumNavigationButton.rightArrow Then
                    'right arrow
                    dbiCalendarSL1.DateEnd = currentDateEnd.AddDays(7)
                    dbiCalendarSL1.DateStart = currentDateStart.AddDays(7)
                Else
                    dbiCalendarSL1.DateStart = currentDateStart.AddDays(-7)
                    dbiCalendarSL1.DateEnd = currentDateEnd.AddDays(-7)
                End If

            Case Dbi.SLControl.dbiCalendar.enumViewType.MonthView
                If e.Button = Dbi.SLControl.dbiCalendar.enumNavigationButton.rightArrow Then
                    'right arrow
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateStart.AddMonths(2).AddDays(-1)
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateStart.AddMonths(1)
                Else
                    'left arrow
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateStart.AddMonths(-1)
                    ' This reads the DateStart that was just moved back a month, so the range ends
                    ' on the last day of that month.
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateStart.AddMonths(1).AddDays(-1)
                End If
        End Select


    End Sub

    ''' <summary>
    ''' The button's Tag holds the date to drop. The date is always removed from SelectedDates; in
    ''' day view, the first ColumnTypes entry with that date is removed as well.
    ''' </summary>
    Private Sub ButtonDeleteDate_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        'delete a column from the column type list
        Dim currentButton As Button = CType(sender, Button)
        Dim dateToRemove As Date = CDate(currentButton.Tag)
        dbiCalendarSL1.SelectedDates.Remove(dateToRemove)
        If dbiCalendarSL1.ViewType = Dbi.SLControl.dbiCalendar.enumViewType.DayView Then
            ' This query is deferred. It runs when Count is read and again when the first item is
            ' taken.
            Dim columns2Delete = From allColumns2Delete In dbiCalendarSL1.ColumnTypes
                                 Where allColumns2Delete.Date = dateToRemove
                                 Select allColumns2Delete

            If columns2Delete.Count > 0 Then
                dbiCalendarSL1.ColumnTypes.Remove(columns2Delete(0))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds three one-hour appointments for today, at 8–9, 10–11 and 13–14.
    ''' </summary>
    Private Sub LoadAppointments()

        Dim newAppointment As New Dbi.SLControl.dbiCalendar.dbiAppointmentItem(Date.Today.AddHours(8), Date.Today.AddHours(9), "Appointment 1")
        Me.dbiCalendarSL1.Appointments.Add(newAppointment)
        newAppointment = New Dbi.SLControl.dbiCalendar.dbiAppointmentItem(Date.Today.AddHours(10), Date.Today.AddHours(11), "Appointment 2")
        Me.dbiCalendarSL1.Appointments.Add(newAppointment)
        newAppointment = New Dbi.SLControl.dbiCalendar.dbiAppointmentItem(Date.Today.AddHours(13), Date.Today.AddHours(14), "Appointment 3")
        Me.dbiCalendarSL1.Appointments.Add(newAppointment)

    End Sub

    ''' <summary>
    ''' A Sunday moves forward one day to the next Monday; every other day steps back to its week's
    ''' Monday. For example, a Saturday steps back five days, and a Monday is returned unchanged.
    ''' </summary>
    Public Function getFirstMonday(ByVal dateInWeek As Date) As Date

        getFirstMonday = dateInWeek
        If getFirstMonday.DayOfWeek = DayOfWeek.Sunday Then
            getFirstMonday = dateInWeek.AddDays(1)
            Exit Function
        End If

        While getFirstMonday.DayOfWeek <> DayOfWeek.Monday
            getFirstMonday = getFirstMonday.AddDays(-1)
        End While

    End Function

    ''' <summary>
    ''' Day view ignores earliestDate and latestDate. It keeps the current DateStart and DateEnd and
    ''' rebuilds one column per selected date.
    ''' </summary>
    Private Sub updateCalendarView(ByVal viewSetting As Dbi.SLControl.dbiCalendar.enumViewType, ByVal earliestDate As Date, ByVal latestDate As Date)

        Dim FirstDate As Date = Me.dbiCalendarSL1.DateStart
        Dim LastDate As Date = Me.dbiCalendarSL1.DateEnd
        Select Case viewSetting
            Case Dbi.SLControl.dbiCalendar.enumViewType.DayView
                LoadColumnTypes()
                Me.dbiCalendarSL1.DayColumns = Me.dbiCalendarSL1.SelectedDates.Count
            Case Dbi.SLControl.dbiCalendar.enumViewType.WeekView
                ''need to handle the first monday
                FirstDate = getFirstMonday(earliestDate)
                LastDate = latestDate
            Case Dbi.SLControl.dbiCalendar.enumViewType.MonthView
                FirstDate = earliestDate
                LastDate = latestDate

        End Select

        'update the calendar
        Me.dbiCalendarSL1.ViewType = viewSetting
        ' When the new start lies after the current end, DateEnd is moved first so that DateStart
        ' never exceeds DateEnd mid-update. Otherwise DateStart is moved first.
        If FirstDate > Me.dbiCalendarSL1.DateEnd Then
            Me.dbiCalendarSL1.DateEnd = LastDate
            Me.dbiCalendarSL1.DateStart = FirstDate
        Else
            Me.dbiCalendarSL1.DateStart = FirstDate
            Me.dbiCalendarSL1.DateEnd = LastDate
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds SelectedDates as every date in the control's current month that falls on the given
    ''' weekday, which is four or five dates. It then shows the whole month in month view.
    ''' </summary>
    Private Sub selectAllDays(ByVal dayOfWeek2Select As DayOfWeek)

        'set the selected dates to the day of the week selected
        Dim StartDate As Date = New Date(Me.dbiCalendarSL1.Date.Year,
                                         Me.dbiCalendarSL1.Date.Month, 1)
        Dim EndDate As Date = StartDate.AddMonths(1).AddDays(-1)
        Dim i As Date = StartDate
        Me.dbiCalendarSL1.SelectedDates.Clear()
        While i <= EndDate
            If i.DayOfWeek = dayOfWeek2Select Then
                Me.dbiCalendarSL1.SelectedDates.Add(i)
            End If
            i = i.AddDays(1)
        End While
        updateCalendarView(Dbi.SLControl.dbiCalendar.enumViewType.MonthView, StartDate, EndDate)

    End Sub

    ''' <summary>
    ''' ColumnTypes is cleared and refilled in SelectedDates order, so day view gets exactly one
    ''' column per selected date.
    ''' </summary>
    Private Sub LoadColumnTypes()
        Me.dbiCalendarSL1.ColumnTypes.Clear()
        For Each date2Add As Date In Me.dbiCalendarSL1.SelectedDates
            Me.dbiCalendarSL1.ColumnTypes.Add(date2Add)
        Next
    End Sub


End Class
