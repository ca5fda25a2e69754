' Drives the MVVM and XML data sample, whose page DataContext is a MainPageViewModel that supplies
' the collections the calendar shows. Each test starts the App on a fresh storage folder from
' Plugin.NewStorage, so the settings and XML files it reads were written by that test's run alone.
' Tests move the view through the view model's vmCalendarDate and the view buttons, edit an
' appointment through its detail window, and save and reload the calendar through the XML database
' dialog. Links flattens an appointment's contacts, locations and tasks into one string, so a
' single assertion covers all three link lists.
Imports System.IO
Imports Dbi.SLControl.dbiCalendar
Imports dbiCalendarSLMVVMandXMLData
Imports Xunit

Public Class MVVMandXMLDataTests
    ''' <summary>
    ''' Kept in a field so tests can read the files the app wrote under it; it is declared before
    ''' plugin because field initializers run in order.
    ''' </summary>
    Private ReadOnly storage As String = Plugin.NewStorage()
    Private ReadOnly plugin As New Plugin(GetType(App), storage)
    Private ReadOnly calendar As dbiCalendarSL = plugin.Element(Of dbiCalendarSL)("dbiCalendarSL1")
    Private ReadOnly viewModel As MainPageViewModel = DirectCast(plugin.Page.DataContext, MainPageViewModel)
    ''' <summary>
    ''' Holds the very object that is appointment 0 at start, so DoesNotContain can later prove that
    ''' this object was removed.
    ''' </summary>
    Private ReadOnly first As dbiAppointmentItem = calendar.Appointments(0)
    Private ReadOnly firstOfMonth As New Date(Date.Today.Year, Date.Today.Month, 1)

    Private Function Links(appointment As dbiAppointmentItem) As String
        ' The format is "contacts / locations / tasks", each list comma-joined in collection
        ' order, for example "Alan,Susan,Charles / Location 1,Location 3 / Sales Call,Project
        ' Planning".
        Return String.Join(",", appointment.Contacts.Select(Function(c) c.FirstName)) & " / " & String.Join(",", appointment.Locations.Select(Function(l) l.Title)) &
               " / " & String.Join(",", appointment.Tasks.Select(Function(t) t.Subject))
    End Function

    <Fact>
    Public Sub StartShowsTheViewModelsSampleData()
        ' Assert.Same checks that the calendar is bound to the view model's own collection object.
        Assert.Same(viewModel.vmAppointments, calendar.Appointments)
        Assert.Equal({7, 4, 4, 3}, {calendar.Contacts.Count, calendar.Tasks.Count, calendar.Locations.Count, calendar.Appointments.Count})
        Assert.Equal("Sales Call", calendar.Tasks(0).Subject)
        Assert.Equal({"Appointment 1", "Appointment 2", "Appointment 3"}, calendar.Appointments.Select(Function(a) a.Text))
        ' These are the start and end hours of the three appointments in order: 8-9, 10-11 and
        ' 13-14.
        Assert.Equal({8, 9, 10, 11, 13, 14}, calendar.Appointments.SelectMany(Function(a) {a.Start, a.End}).Select(Function(d) d.Hour))
        Assert.True(first.AllDayEvent)
        Assert.Equal("Alan,Susan,Charles / Location 1,Location 3 / Sales Call,Project Planning", Links(first))
        Assert.Equal({firstOfMonth, firstOfMonth.AddMonths(1).AddDays(-1)}, {calendar.DateStart, calendar.DateEnd})
        ' Settings are stored under storage at
        ' SilverlightIsolatedStorage/dbiCalendarSLMVVMandXMLData/settings.xml, and at start both
        ' save flags are False.
        Dim settings As String = File.ReadAllText(Path.Combine(storage, "SilverlightIsolatedStorage", "dbiCalendarSLMVVMandXMLData", "settings.xml"))
        Assert.Contains("key=""Save2Isolated"" type=""System.Boolean"">False<", settings)
        Assert.Contains("key=""Save2Local"" type=""System.Boolean"">False<", settings)
        ' A page built again gets a view model of its own.
        Assert.Equal(3, DirectCast(New MainPage().DataContext, MainPageViewModel).vmAppointments.Count)
    End Sub

    <Fact>
    Public Sub ViewButtonsSetTheViewRangeAndColumns()
        ' 2026-12-16 is a Wednesday, so the work week runs from Monday the 14th to Friday the 18th
        ' and the full week runs to Sunday the 20th.
        viewModel.vmCalendarDate = #12/16/2026#
        plugin.Send("click buttonDayView")
        Assert.Equal({CObj(enumViewType.Day), #12/16/2026#, #12/16/2026#, 1}, {CObj(calendar.ViewType), calendar.DateStart, calendar.DateEnd, calendar.DayColumns})
        ' The all-day label is visible in day view and collapsed in week view.
        Assert.DoesNotContain("LabelAllDay ""All Day"" (collapsed)", plugin.Send("tree"))
        plugin.Send("click ButtonWorkWeekView")
        Assert.Equal({CObj(#12/14/2026#), #12/18/2026#, 5}, {CObj(calendar.DateStart), calendar.DateEnd, calendar.DayColumns})
        ' ButtonWeek sets only the seven-day range and seven columns; ButtonWeekView below also
        ' switches ViewType to Week.
        plugin.Send("click ButtonWeek")
        Assert.Equal({CObj(#12/14/2026#), #12/20/2026#, 7}, {CObj(calendar.DateStart), calendar.DateEnd, calendar.DayColumns})
        plugin.Send("click ButtonWeekView")
        Assert.Equal({CObj(enumViewType.Week), #12/14/2026#, #12/20/2026#}, {CObj(calendar.ViewType), calendar.DateStart, calendar.DateEnd})
        Assert.Contains("LabelAllDay ""All Day"" (collapsed)", plugin.Send("tree"))
        plugin.Send("click ButtonMonthView")
        Assert.Equal({CObj(enumViewType.Month), #12/1/2026#, #12/31/2026#}, {CObj(calendar.ViewType), calendar.DateStart, calendar.DateEnd})
    End Sub

    <Fact>
    Public Sub ArrowsMoveTheRangeOfTheCurrentView()
        viewModel.vmCalendarDate = #12/16/2026#
        plugin.Send("click buttonDayView", "cal dbiCalendarSL1 next")
        ' In day view, next advances one day, and calendar.Date follows DateStart.
        Assert.Equal({#12/17/2026#, #12/17/2026#, #12/17/2026#}, {calendar.DateStart, calendar.DateEnd, calendar.Date})
        plugin.Send("click ButtonWorkWeekView", "cal dbiCalendarSL1 prev")
        ' From the 17th, the work week view takes Monday the 14th, and prev moves back seven days
        ' to the 7th through the 11th.
        Assert.Equal({#12/7/2026#, #12/11/2026#, #12/7/2026#}, {calendar.DateStart, calendar.DateEnd, calendar.Date})
        plugin.Send("click ButtonMonthView", "cal dbiCalendarSL1 next")
        ' Month view of December followed by next gives all of January 2027, with Date on its
        ' first day.
        Assert.Equal({#1/1/2027#, #1/31/2027#, #1/1/2027#}, {calendar.DateStart, calendar.DateEnd, calendar.Date})
    End Sub

    <Fact>
    Public Sub TheDetailWindowEditsTheAppointmentAndCancelRestoresIt()
        Dim tree As String = plugin.Send("cal dbiCalendarSL1 button 0", "tree")
        Assert.Contains("TextBox#TextBoxAppointmentText text=""Appointment 1""", tree)
        Assert.Contains("CheckBox#CheckBox1 ""All Day"" [x]", tree)
        Assert.Contains("zalvaFen#UCDateTimeEnd myValue=" & Date.Today.ToString("yyyy-MM-dd") & " 09:00", tree)
        ' The newline and fixed indent tie each checkbox to the text block drawn beside it, so
        ' this checks that Susan is linked and Bill is not.
        Assert.Contains("CheckBox [x]" & Environment.NewLine & "              TextBlock ""Ms.Susan Richards""", tree)
        Assert.Contains("CheckBox [ ]" & Environment.NewLine & "              TextBlock ""Mr.Bill Thomas""", tree)
        Assert.Contains("CheckBox [x]" & Environment.NewLine & "              TextBlock ""Project Planning""", tree)
        ' Checkbox changes apply to the appointment's link lists at once, and the newly linked
        ' Bill and Location 2 are appended at the end.
        plugin.Send("check ContactsWithCheckBox[1]", "uncheck ContactsWithCheckBox[0]", "check LocationsWithCheckBox[1]", "uncheck TasksWithCheckBox[0]")
        Assert.Equal("Susan,Charles,Bill / Location 1,Location 3,Location 2 / Project Planning", Links(first))
        plugin.Send("type TextBoxAppointmentText Changed", "uncheck CheckBox1", "time UCDateTimeStart 07:30", "click CancelButton")
        ' Cancel restores the links, text, all-day flag and start time held before the window
        ' opened.
        Assert.Equal("Alan,Susan,Charles / Location 1,Location 3 / Sales Call,Project Planning", Links(first))
        Assert.Equal({CObj("Appointment 1"), True, Date.Today.AddHours(8)}, {CObj(first.Text), first.AllDayEvent, first.Start})
        plugin.Send("cal dbiCalendarSL1 button 0", "type TextBoxAppointmentText Kept", "check ContactsWithCheckBox[1]", "click OKButton")
        ' OK keeps the typed text and the new link; splitting on spaces and taking element 0
        ' leaves the contacts part.
        Assert.Equal({"Kept", "Alan,Susan,Charles,Bill"}, {first.Text, Links(first).Split(" "c)(0)})
        ' "ok" answers the delete confirmation message box.
        plugin.Send("cal dbiCalendarSL1 button 0", "click DeleteAppointmentButton", "ok")
        Assert.DoesNotContain(first, calendar.Appointments)
    End Sub

    <Fact>
    Public Sub TheXmlDatabaseSavesAndLoadsTheCalendar()
        ' Before anything is saved the load option is disabled; OK with the default options then
        ' saves and reports it.
        Assert.Contains("RadioButtonLoadFromXML ""Load from XML"" [ ] (disabled)", plugin.Send("click buttonXMLDatabase", "tree"))
        Assert.Contains("The calendar was saved.", plugin.Send("click OKButton"))
        Assert.Equal(True, viewModel.appSettings("Save2Isolated"))
        ' The text is changed after saving, so the load below has to restore the saved text.
        first.Text = "Changed"
        plugin.Send("click buttonXMLDatabase", "check RadioButtonLoadFromXML", "click OKButton")
        Assert.Equal("Appointment 1", calendar.Appointments(0).Text)
        Assert.Equal("Alan,Susan,Charles / Location 1,Location 3 / Sales Call,Project Planning", Links(calendar.Appointments(0)))
        Assert.Equal(enumViewType.Month, calendar.ViewType)
        ' HOME is pointed at a new empty folder before the local-storage option is used, and after
        ' switching to local storage the load option is disabled again.
        Environment.SetEnvironmentVariable("HOME", Plugin.NewStorage())
        Dim tree As String = plugin.Send("click buttonXMLDatabase", "check RadioButtonLocalStorage", "tree")
        Assert.Contains("RadioButtonIsolatedStorage ""Isolated Storage"" [ ]", tree)
        Assert.Contains("RadioButtonLoadFromXML ""Load from XML"" [ ] (disabled)", tree)
        plugin.Send("click OKButton")
        Assert.Equal(True, viewModel.appSettings("Save2Local"))
        calendar.Appointments(0).Text = "Changed"
        plugin.Send("click buttonXMLDatabase", "check RadioButtonLocalStorage", "check RadioButtonLoadFromXML", "click OKButton")
        Assert.Equal("Appointment 1", calendar.Appointments(0).Text)
    End Sub

    <Fact>
    Public Sub AFailedLoadRebuildsTheSampleData()
        plugin.Send("click buttonXMLDatabase", "click OKButton")
        ' Saves first, then overwrites the saved XML with an unclosed root element so that loading
        ' it fails.
        File.WriteAllText(Path.Combine(storage, "SilverlightIsolatedStorage", "dbiCalendarSLMVVMandXMLData", "dbiCalendarSL.xml"), "<calendar>")
        ' The appointments are cleared first, so their return shows that the failed load rebuilt
        ' the sample data.
        calendar.Appointments.Clear()
        Dim output As String = plugin.Send("click buttonXMLDatabase", "check RadioButtonLoadFromXML", "click OKButton")
        Assert.Contains("Loading demo data.", output)
        Assert.Equal({"Appointment 1", "Appointment 2", "Appointment 3"}, calendar.Appointments.Select(Function(a) a.Text))
    End Sub
End Class
