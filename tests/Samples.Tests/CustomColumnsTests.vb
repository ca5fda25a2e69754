' Drives the custom-columns sample through the Plugin host. xUnit builds a new class instance for
' each test, so each test starts a fresh App, finds the calendar by name, sends typed host
' commands and checks calendar properties or the text the host printed. At start the calendar is
' in month view, with every date of the current month that shares today's weekday selected. The
' view buttons turn those selected dates into day columns or into a week or month range.
' firstOfMonth is read from the clock at construction, so every expected range follows the month
' the tests run in.
Imports Dbi.SLControl.dbiCalendar
Imports System.Windows
Imports Xunit

Public Class CustomColumnsTests
    ''' <summary>
    ''' Field initializers run in order, so plugin must come first: Element looks the name up in the
    ''' page that the start has just built.
    ''' </summary>
    Private ReadOnly plugin As New Plugin(GetType(dbiCalendarSLCustomColumns.App))
    Private ReadOnly calendar As dbiCalendarSL = plugin.Element(Of dbiCalendarSL)("dbiCalendarSL1")
    ''' <summary>
    ''' For example, run on 2026-12-16 this is 2026-12-01, and firstOfMonth.AddMonths(1).AddDays(-1)
    ''' is 2026-12-31, the last day of the month whatever its length.
    ''' </summary>
    Private ReadOnly firstOfMonth As New Date(Date.Today.Year, Date.Today.Month, 1)

    <Fact>
    Public Sub StartShowsTheMonthWithTodaysWeekdaySelected()
        Assert.Equal(enumViewType.Month, calendar.ViewType)
        Assert.Equal({firstOfMonth, firstOfMonth.AddMonths(1).AddDays(-1)}, {calendar.DateStart, calendar.DateEnd})
        ' For December 2026 on a Wednesday this gives the 2nd, 9th, 16th, 23rd and 30th, in
        ' ascending order as SelectedDates must hold them.
        Dim expected = Enumerable.Range(0, Date.DaysInMonth(firstOfMonth.Year, firstOfMonth.Month)).Select(Function(d) firstOfMonth.AddDays(d)).Where(Function(d) d.DayOfWeek = Date.Today.DayOfWeek)
        Assert.Equal(expected, calendar.SelectedDates)
        Assert.Equal({"08:00-09:00", "10:00-11:00", "13:00-14:00"}, calendar.Appointments.Select(Function(a) a.Start.ToString("HH:mm-") & a.End.ToString("HH:mm")))
        Assert.All(calendar.Appointments, Sub(a) Assert.Equal(Date.Today, a.Start.Date))
    End Sub

    <Fact>
    Public Sub ViewButtonsShowTheSelectedDates()
        plugin.Send("click buttonDayView")
        ' Day view gives one column per selected date, in the same order as SelectedDates.
        Assert.Equal(calendar.SelectedDates, calendar.ColumnTypes.Select(Function(c) c.Date))
        Assert.Equal(calendar.SelectedDates.Count, calendar.DayColumns)
        ' Index 1 needs at least two selected dates, and every month has at least four days of
        ' each weekday.
        Dim second As Date = calendar.SelectedDates(1)
        ' Typing into the second list entry titles that date's column, and the show output then
        ' quotes the title on that date's day line.
        plugin.Send("type ListBoxSelectedDates[1] Second Week")
        Assert.Contains("day " & second.ToString("yyyy-MM-dd") & ": ""Second Week""", plugin.Send("cal dbiCalendarSL1 show"))
        plugin.Send("click ButtonWeekView")
        ' (DayOfWeek + 6) Mod 7 counts the days since Monday, so a Wednesday (3) steps back 2 days
        ' to its Monday.
        Dim monday As Date = calendar.SelectedDates.Min().AddDays(-((CInt(calendar.SelectedDates.Min().DayOfWeek) + 6) Mod 7))
        ' A Sunday start is expected to open the week on the following Monday rather than six days
        ' back; for example, 2026-12-20 gives 2026-12-21.
        If calendar.SelectedDates.Min().DayOfWeek = DayOfWeek.Sunday Then monday = calendar.SelectedDates.Min().AddDays(1)
        ' CObj on the first element makes the array literal an Object() so it can mix the enum
        ' with dates.
        Assert.Equal({CObj(enumViewType.Week), monday, calendar.SelectedDates.Max()}, {CObj(calendar.ViewType), calendar.DateStart, calendar.DateEnd})
        ' Adding the 4th of next month makes month view end on the last day of that next month.
        calendar.SelectedDates.Add(firstOfMonth.AddMonths(1).AddDays(3))
        plugin.Send("click ButtonMonthView")
        Assert.Equal({firstOfMonth, firstOfMonth.AddMonths(2).AddDays(-1)}, {calendar.DateStart, calendar.DateEnd})
    End Sub

    <Fact>
    Public Sub ArrowsPageWeeksAndMonthsAndTheControlPagesDays()
        plugin.Send("click ButtonWeekView")
        Dim start As Date = calendar.DateStart, [end] As Date = calendar.DateEnd
        plugin.Send("cal dbiCalendarSL1 next")
        Assert.Equal({start.AddDays(7), [end].AddDays(7)}, {calendar.DateStart, calendar.DateEnd})
        ' Send runs its commands in order, so this switches to month view and then pages back
        ' once; from December 2026 the expected range is 2026-11-01 to 2026-11-30.
        plugin.Send("click ButtonMonthView", "cal dbiCalendarSL1 prev")
        Assert.Equal({firstOfMonth.AddMonths(-1), firstOfMonth.AddDays(-1)}, {calendar.DateStart, calendar.DateEnd})
        plugin.Send("click buttonDayView")
        start = calendar.DateStart
        plugin.Send("cal dbiCalendarSL1 next")
        Assert.Equal(start.AddDays(1), calendar.DateStart)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheDateAndItsColumn()
        plugin.Send("click buttonDayView")
        Dim first As Date = calendar.SelectedDates(0)
        ' Clicking a list entry deletes that date, along with its column and its day line in the
        ' show output.
        plugin.Send("click ListBoxSelectedDates[0]")
        Assert.DoesNotContain(first, calendar.SelectedDates)
        Assert.DoesNotContain(first, calendar.ColumnTypes.Select(Function(c) c.Date))
        Assert.DoesNotContain("day " & first.ToString("yyyy-MM-dd"), plugin.Send("cal dbiCalendarSL1 show"))
        ' With every date deleted, a view button shows today's month.
        Do While calendar.SelectedDates.Count > 0
            ' Index 0 is clicked each time because every click shortens the list, and the loop
            ' stops once the list is empty.
            plugin.Send("click ListBoxSelectedDates[0]")
        Loop
        plugin.Send("click ButtonMonthView")
        ' Errors holds what the host wrote to standard error, so an empty string means the empty
        ' selection raised nothing.
        Assert.Equal("", plugin.Errors.ToString())
        Assert.Equal({CObj(enumViewType.Month), firstOfMonth, firstOfMonth.AddMonths(1).AddDays(-1)}, {CObj(calendar.ViewType), calendar.DateStart, calendar.DateEnd})
    End Sub

    <Fact>
    Public Sub PrintDialogSetsTheReportAndPrintsIt()
        ' These are set before the dialog opens to check that the dialog is filled from the
        ' calendar's current print settings.
        calendar.PrintTitle = "Columns"
        calendar.PrintTitleAlign = TextAlignment.Left
        Dim tree As String = plugin.Send("click ButtonPrint", "tree")
        Assert.Contains("TextBox#TextBlockPrintTitle text=""Columns""", tree)
        Assert.Contains("RadioButton#RadioButtonLeft ""Left"" [x]", tree)
        Assert.Contains("RadioButton#RadioButtonAll ""All"" [x]", tree)
        ' Each typed or checked field is written to the calendar at once, before OK is pressed.
        plugin.Send("type TextBlockPrintTitle Custom Columns", "type TextBlockPrintSubTitle Fridays", "check RadioButtonRight", "check RadioButtonCurrent")
        Assert.Equal({"Custom Columns", "Fridays"}, {calendar.PrintTitle, calendar.PrintSubTitle})
        Assert.Equal({CObj(TextAlignment.Right), enumPrintReportType.Current}, {CObj(calendar.PrintTitleAlign), calendar.PrintReportType})
        Dim printed As String = plugin.Send("click OKButton")
        ' With right alignment the title is padded to 80 characters on a line of its own in the
        ' printed text.
        Assert.Contains(Environment.NewLine & "Custom Columns".PadLeft(80) & Environment.NewLine, printed)
        Assert.Contains("Fridays".PadLeft(80), printed)
        Assert.Contains("08:00-09:00  Appointment 1", printed)
        ' After OK the print dialog is no longer in the tree; after Cancel it is gone too and
        ' nothing reaches the printer.
        Assert.DoesNotContain("CalendarPrint title=", plugin.Send("tree"))
        printed = plugin.Send("click ButtonPrint", "click CancelButton", "tree")
        Assert.DoesNotContain("[printer]", printed)
        Assert.DoesNotContain("CalendarPrint title=", printed)
    End Sub
End Class
