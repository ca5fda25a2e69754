' Drives the user-drawn sample, a room booking calendar whose four meeting rooms are location
' columns and whose check boxes switch each user-drawn part on or off. Show returns the host's
' text dump of the calendar, Line picks the trimmed line starting with a given prefix, and CountOf
' counts the occurrences of a fragment. Together they let assertions pin exact lines or how often
' an image, title or marker is drawn. View tests set calendar.Date to 2026-12-16, a Wednesday, so
' week and month ranges are fixed dates; the other tests use today.
Imports Dbi.SLControl.dbiCalendar
Imports Xunit

Public Class UserDrawnTests
    Private ReadOnly plugin As New Plugin(GetType(dbiCalendarSLUserDrawn.App))
    Private ReadOnly calendar As dbiCalendarSL = plugin.Element(Of dbiCalendarSL)("dbiCalendarSL1")

    ''' <summary>
    ''' Each call renders a new dump, so it reflects the latest check boxes and view.
    ''' </summary>
    Private Function Show() As String
        Return plugin.Send("cal dbiCalendarSL1 show")
    End Function

    Private Function Line(shown As String, start As String) As String
        ' First throws when no line has the prefix, which fails the test, and TrimStart makes
        ' indentation irrelevant.
        Return shown.Split(vbLf(0)).First(Function(l) l.TrimStart().StartsWith(start)).Trim()
    End Function

    <Fact>
    Public Sub StartShowsTodaysBookingsInTheFourRooms()
        Dim shown As String = Show()
        Assert.Equal(enumViewType.Day, calendar.ViewType)
        Assert.Equal(Date.Today, calendar.DateStart)
        Assert.Contains("scrolled to 07:00", shown)
        ' Room 100 lists no colours, while rooms 200 and 400 list their background and title
        ' colours.
        Assert.Equal("column 0: ""Meeting Room 100""", Line(shown, "column 0"))
        Assert.Equal("column 1 background #FF483D8B title #FFFFFFFF: ""Meeting Room 200""", Line(shown, "column 1"))
        Assert.Equal("column 3 background #FF483D8B title #FFFFFFFF: ""Meeting Room 400""", Line(shown, "column 3"))
        Dim today As String = Date.Today.ToString("yyyy-MM-dd ")
        Assert.Contains("appointment 1: " & today & "10:00-11:30 column 1", shown)
        Assert.Contains("appointment 2: " & today & "15:30-16:30 column 2", shown)
        Assert.Contains("appointment 4: " & today & "14:00-15:00 column 3", shown)
        Dim tree As String = plugin.Send("tree")
        Assert.Contains("CheckBoxUDDates ""User Drawn Dates"" [ ] (disabled)", tree)
        ' Line endings are normalised to LF so the match must end right after "[ ]", ruling out a
        ' disabled or collapsed box.
        Assert.Contains("CheckBoxUDDVCells ""User Drawn Day View Cells"" [ ]" & vbLf, tree.Replace(vbCrLf, vbLf))
        Assert.Contains("CheckBoxSingleCalendarView ""Single Calendar View"" [ ] (collapsed)", tree)
    End Sub

    <Fact>
    Public Sub ViewButtonsSetTheViewAndItsRange()
        calendar.Date = #12/16/2026#
        plugin.Send("click calendarByWeek")
        ' Week view shows only the first appointment in a single group, while day view groups by
        ' location and shows all appointments.
        Assert.Equal({enumViewType.Week, enumAppointmentType.OnlyFirst, enumGroupType.Single}, {CObj(calendar.ViewType), calendar.AppointmentType, calendar.GroupType})
        Assert.Equal({#12/14/2026#, #12/20/2026#}, {calendar.DateStart, calendar.DateEnd})
        ' The dates option is enabled in week view and the week summary option in month view,
        ' while day view collapses an option.
        Assert.Contains("CheckBoxUDDates ""User Drawn Dates"" [ ]" & Environment.NewLine, plugin.Send("tree"))
        plugin.Send("click calendarByMonth")
        Assert.Equal({#12/1/2026#, #12/31/2026#}, {calendar.DateStart, calendar.DateEnd})
        Assert.Contains("CheckBoxUDWeekSummary ""User Drawn Week Summary"" [ ]" & Environment.NewLine, plugin.Send("tree"))
        plugin.Send("click calendarByDay")
        Assert.Equal({enumViewType.Day, enumAppointmentType.All, enumGroupType.Location}, {CObj(calendar.ViewType), calendar.AppointmentType, calendar.GroupType})
        Assert.Equal({#12/16/2026#, #12/16/2026#}, {calendar.DateStart, calendar.DateEnd})
        Assert.Contains("(collapsed)", plugin.Send("tree"))
    End Sub

    <Fact>
    Public Sub ASundayWeekStartsOnTheNextMonday()
        calendar.Date = #12/20/2026#
        plugin.Send("click calendarByWeek")
        ' 2026-12-20 is a Sunday, so week view starts on Monday the 21st rather than Monday the
        ' 14th.
        Assert.Equal({#12/21/2026#, #12/27/2026#}, {calendar.DateStart, calendar.DateEnd})
    End Sub

    <Fact>
    Public Sub ArrowsPageByADayAWeekOrAMonth()
        plugin.Send("cal dbiCalendarSL1 next")
        Assert.Equal({Date.Today.AddDays(1), Date.Today.AddDays(1), Date.Today.AddDays(1)}, {calendar.DateStart, calendar.DateEnd, calendar.Date})
        calendar.Date = #12/16/2026#
        plugin.Send("click calendarByWeek", "cal dbiCalendarSL1 prev")
        ' prev from the week of the 14th-20th gives the 7th-13th and moves Date to that Monday.
        Assert.Equal({#12/7/2026#, #12/13/2026#, #12/7/2026#}, {calendar.DateStart, calendar.DateEnd, calendar.Date})
        plugin.Send("click calendarByMonth", "cal dbiCalendarSL1 next")
        Assert.Equal({#1/1/2027#, #1/31/2027#, #1/1/2027#}, {calendar.DateStart, calendar.DateEnd, calendar.Date})
        plugin.Send("cal dbiCalendarSL1 prev", "cal dbiCalendarSL1 prev")
        ' Two prevs from January 2027 land on the whole of November 2026.
        Assert.Equal({#11/1/2026#, #11/30/2026#}, {calendar.DateStart, calendar.DateEnd})
    End Sub

    <Fact>
    Public Sub UserDrawnAppointmentsReplaceThePaintedOnes()
        ' "click 1" selects appointment 1, so its column carries the selected marker.
        plugin.Send("check CheckBoxUDAppointments", "cal dbiCalendarSL1 click 1")
        Dim shown As String = Show()
        Assert.False(calendar.AppInfoDisplayTime)
        Assert.Contains("column 0 (user drawn)", shown)
        Assert.Contains("Rectangle fill #967E51A1 rounded", shown)
        ' The meeting text is drawn at x 10, inside column 0, and not at x 160.
        Assert.Contains("TextBlock ""Weekly Accounting Meeting"" at 10,", shown)
        Assert.Contains("column 1 (user drawn) (selected)" & Environment.NewLine & "    [", shown)
        Assert.DoesNotContain("TextBlock ""Weekly Accounting Meeting"" at 160,", shown)
        Assert.Equal(5, CountOf(shown, "AppointmentEdit.png"))
        ' Week view from this week's Monday, so that today's bookings show even on a Sunday.
        calendar.Date = Date.Today.AddDays(-((Date.Today.DayOfWeek + 6) Mod 7))
        plugin.Send("click calendarByWeek")
        Dim booking As String = "appointment 0: " & Date.Today.ToString("yyyy-MM-dd ") & "08:00-09:00 "
        Assert.Contains(booking & "(user drawn) ""Weekly Accounting Meeting"" foreground #FF000000" & Environment.NewLine, Show())
        plugin.Send("uncheck CheckBoxUDAppointments")
        shown = Show()
        ' Unpainted, the line repeats the time range and quotes the text plainly, and no
        ' rectangles remain.
        Assert.Contains(booking & "08:00-09:00 ""Weekly Accounting Meeting""" & Environment.NewLine, shown)
        Assert.DoesNotContain("Rectangle", shown)
    End Sub

    <Fact>
    Public Sub UserDrawnHeadersNameTheDayAndTheRooms()
        plugin.Send("check CheckBoxUDDVHeaders")
        Dim shown As String = Show()
        Assert.Contains("""Room Bookings for " & Format(Date.Today, "dddd MMMM dd, yyyy") & """", shown)
        ' The four room headers get empty titles with no background, and the room names are drawn
        ' as text blocks, each header with the same image.
        Assert.Equal(4, CountOf(shown, ": """" (no background)"))
        Assert.Contains("TextBlock ""Meeting Room 300""", shown)
        Assert.Equal(4, CountOf(shown, "166520.png"))
    End Sub

    <Fact>
    Public Sub UserDrawnCellsMarkLunchAndTheCarpetCleaning()
        plugin.Send("check CheckBoxUDDVCells")
        Dim shown As String = Show()
        ' Lunch is locked in 8 cells; carpet cleaning appears only with custom areas on, also in 8
        ' cells, and only in column 2 (Meeting Room 300), from 08:00 to 11:30.
        Assert.Equal(8, CountOf(shown, """Locked during Lunch"""))
        Assert.DoesNotContain("Carpet Cleaning", shown)
        plugin.Send("check CheckBoxCustomAreas")
        shown = Show()
        Assert.Equal(8, CountOf(shown, """UNAVAILABLE - Carpet Cleaning"""))
        Assert.Contains("cell column 2 08:00", shown)
        Assert.Contains("cell column 2 11:30", shown)
        Assert.DoesNotContain("cell column 1 08:00", shown)
    End Sub

    <Fact>
    Public Sub UserDrawnNavigationShowsTheRange()
        plugin.Send("check CheckBoxUDNavigation")
        Dim longDate As String = Format(Date.Today, "dddd MMMM dd, yyyy")
        ' Day view of today has a one-day range, so the from and to dates are the same long date.
        Assert.Contains("navigation: From " & longDate & " to " & longDate, Show())
    End Sub

    <Fact>
    Public Sub UserDrawnDatesHaveThreeIconsThatAnswerAPress()
        calendar.Date = #12/16/2026#
        plugin.Send("click calendarByWeek", "check CheckBoxUDDates")
        Dim shown As String = Show()
        ' The week of the 14th-20th has 7 dates, each with three icons tagged Meetings, Notes and
        ' Reminders.
        Assert.Equal(7, CountOf(shown, "Conference16B.png tag Meetings"))
        Assert.Equal(7, CountOf(shown, "doc_edit16B.png tag Notes"))
        Assert.Equal(7, CountOf(shown, "AppointmentEdit.png tag Reminders"))
        ' Each press answers with a message naming the clicked icon's tag.
        Assert.Contains("The Notes image was clicked", plugin.Send("cal dbiCalendarSL1 press 3"))
        Assert.Contains("The Reminders image was clicked", plugin.Send("cal dbiCalendarSL1 press 8"))
    End Sub

    <Fact>
    Public Sub WeekSummarySelectsAndUnselectsTheWeek()
        calendar.Date = #12/16/2026#
        plugin.Send("click calendarByMonth", "check CheckBoxUDWeekSummary")
        Assert.Contains("week summary 2026-12-14: ""Click to Select""", Show())
        ' Pressing the summary for any day of the week selects all seven days from the 14th, and
        ' pressing again clears them, with the summary text switching between select and unselect.
        plugin.Send("cal dbiCalendarSL1 week 2026-12-16")
        Assert.Equal(7, calendar.SelectedDates.Count)
        Assert.Contains("week summary 2026-12-14: ""Click to Unselect""", Show())
        plugin.Send("cal dbiCalendarSL1 week 2026-12-16")
        Assert.Empty(calendar.SelectedDates)
    End Sub

    <Fact>
    Public Sub OptionsAddAndRemoveAreasWeekendsAndColumns()
        plugin.Send("check CheckBoxCustomAreas")
        Dim shown As String = Show()
        Assert.Contains("custom area daily 12:00-13:00 all columns", shown)
        Assert.Contains("custom area " & Date.Today.ToString("yyyy-MM-dd") & " 08:00-12:00 column of Meeting Room 300, dead zone", shown)
        plugin.Send("uncheck CheckBoxCustomAreas")
        Assert.DoesNotContain("custom area", Show())
        calendar.Date = #12/16/2026#
        plugin.Send("click calendarByWeek", "check CheckBoxWeekendColor")
        ' The week of the 14th-20th has two weekend days, the 19th and the 20th.
        Assert.Equal(2, CountOf(Show(), "(weekend)"))
        plugin.Send("uncheck CheckBoxWeekendColor")
        Assert.DoesNotContain("(weekend)", Show())
        plugin.Send("check CheckBoxSingleCalendarView")
        Assert.DoesNotContain("calendar column", Show())
        plugin.Send("uncheck CheckBoxSingleCalendarView")
        ' Single calendar view drops the per-room calendar columns, and unchecking it brings back
        ' all four.
        Assert.Equal(4, CountOf(Show(), "calendar column"))
    End Sub

    Private Shared Function CountOf(text As String, part As String) As Integer
        ' Removing every occurrence shortens the text by count × length; for example, two
        ' "(weekend)" (9 characters) remove 18, giving 18 \ 9 = 2. part must be non-empty.
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function
End Class
