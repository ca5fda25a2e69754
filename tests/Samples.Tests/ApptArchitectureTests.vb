' Tests a scheduling sample whose columns show either hospitals or doctors, where each appointment
' holds locations and contacts for its attendees. Each test starts the sample on a storage folder
' of its own. Restart quits and starts again on that same folder, so files written by a save are
' read by the next start. The calendar and its first appointment are read through properties, so
' they always follow the current instance. The tests cover the startup range, the view and range
' buttons, the conference window, moves between columns, and saving and loading.
Imports System.IO
Imports Dbi.SLControl.dbiCalendar
Imports Xunit

Public Class ApptArchitectureTests
    Private ReadOnly storage As String = Plugin.NewStorage()
    ''' <summary>
    ''' Not ReadOnly because Restart and the failed-load test replace it with a new instance on the
    ''' same storage.
    ''' </summary>
    Private plugin As New Plugin(GetType(dbiCalendarSLApptArchitecture.App), storage)
    ''' <summary>
    ''' Gives Monday of the current week, or the next day when today is Sunday. A Wednesday (3)
    ''' steps back (3 + 6) Mod 7 = 2 days, and a Saturday (6) steps back 5. Without the Sunday case,
    ''' (0 + 6) Mod 7 = 6 would give the previous Monday.
    ''' </summary>
    Private ReadOnly monday As Date = Date.Today.AddDays(If(Date.Today.DayOfWeek = DayOfWeek.Sunday, 1, -((CInt(Date.Today.DayOfWeek) + 6) Mod 7)))

    ''' <summary>
    ''' Read anew on each use, so after Restart it returns the new instance's calendar rather than
    ''' the one that quit.
    ''' </summary>
    Private ReadOnly Property Calendar As dbiCalendarSL
        Get
            Return plugin.Element(Of dbiCalendarSL)("dbiCalendarSL1")
        End Get
    End Property

    Private ReadOnly Property Conference As dbiAppointmentItem
        Get
            Return Calendar.Appointments(0)
        End Get
    End Property

    ''' <summary>
    ''' Joins the cities of the locations, then the last names of the contacts, as "city, city /
    ''' name, name".
    ''' </summary>
    Private Function Titles(appointment As dbiAppointmentItem) As String
        Return String.Join(", ", appointment.Locations.Select(Function(l) l.City)) & " / " & String.Join(", ", appointment.Contacts.Select(Function(c) c.LastName))
    End Function

    Private Sub Restart()
        plugin.Send("quit")
        plugin = New Plugin(GetType(dbiCalendarSLApptArchitecture.App), storage)
    End Sub

    <Fact>
    Public Sub FirstStartShowsTheWorkingWeekOfHospitals()
        Assert.Equal({monday, monday.AddDays(4), monday}, {Calendar.DateStart, Calendar.DateEnd, Calendar.Date})
        ' TimeStart and TimeEnd are minutes from midnight: 480 is 08:00 and 1080 is 18:00.
        Assert.Equal({480, 1080, 4, 4}, {Calendar.TimeStart, Calendar.TimeEnd, Calendar.DayColumns, Calendar.Contacts.Count})
        Assert.Equal({monday.AddHours(9), monday.AddHours(10)}, {Conference.Start, Conference.End})
        Assert.Equal("Miami, New York / Granger, Smith", Titles(Conference))
        Dim shown As String = plugin.Send("cal dbiCalendarSL1 show")
        Assert.Contains("column 1 background #3C000000 title #FFFFFFFF: ""Washington General Hospital""", shown)
        Assert.Contains("column 3 background #3C000000 title #FFFFFFFF: ""Miami Medical Center""", shown)
        ' Column 0 is shown without the background and title colours that columns 1 and 3 get.
        Assert.Contains("column 0: ""Mercy Hospital""", shown)
        ' In hospital view the text is prefixed with the cities; in doctor view it is prefixed
        ' with the doctors' titles.
        Assert.Contains("""Miami, New York / Post Operative Follow Up Review""", shown)
        Assert.Contains("navigation: From " & Format(monday, "dddd MMMM dd, yyyy") & " to " & Format(monday.AddDays(4), "dddd MMMM dd, yyyy"), shown)
        Assert.Contains("""Dr.Kathleen Granger, Dr. Alex Smith / Post Operative Follow Up Review""", plugin.Send("click viewByDoctors", "cal dbiCalendarSL1 show"))
        ' The first start writes a settings file with both save options off.
        Dim settings As String = File.ReadAllText(Path.Combine(storage, "SilverlightIsolatedStorage", "dbiCalendarSLApptArchitecture", "settings.xml"))
        Assert.Contains("key=""Save2Isolated"" type=""System.Boolean"">False<", settings)
        Assert.Contains("key=""Save2Local"" type=""System.Boolean"">False<", settings)
    End Sub

    <Fact>
    Public Sub ButtonsSwitchColumnsAndRanges()
        Assert.Contains("column 2: ""Dr.Simon Traverse""", plugin.Send("click viewByDoctors", "cal dbiCalendarSL1 show"))
        Assert.Contains("column 2: ""Sacred Heart Hospital""", plugin.Send("click viewByHospitals", "cal dbiCalendarSL1 show"))
        ' Starting from a Wednesday, week view runs Monday to Sunday.
        Calendar.Date = monday.AddDays(2)
        plugin.Send("click calendarByWeek")
        Assert.Equal({monday, monday.AddDays(6)}, {Calendar.DateStart, Calendar.DateEnd})
        Assert.Contains("checkCalendarColumns ""One Calendar Column"" [ ]" & Environment.NewLine, plugin.Send("tree"))
        plugin.Send("check checkCalendarColumns")
        Assert.Equal(1, Calendar.CalendarColumns)
        plugin.Send("uncheck checkCalendarColumns")
        Assert.Equal(4, Calendar.CalendarColumns)
        ' Next moves one week and puts Date on the new Monday.
        plugin.Send("cal dbiCalendarSL1 next")
        Assert.Equal({monday.AddDays(7), monday.AddDays(13), monday.AddDays(7)}, {Calendar.DateStart, Calendar.DateEnd, Calendar.Date})
        ' If Monday plus seven days falls in month M, prev from month view shows all of month M-1,
        ' from its first day to the day before the first of M.
        plugin.Send("click calendarByMonth", "cal dbiCalendarSL1 prev")
        Dim first As New Date(monday.AddDays(7).Year, monday.AddDays(7).Month, 1)
        Assert.Equal({first.AddMonths(-1), first.AddDays(-1)}, {Calendar.DateStart, Calendar.DateEnd})
        ' Day view followed by next lands on the second day of that earlier month.
        plugin.Send("click calendarByDay", "cal dbiCalendarSL1 next")
        Assert.Equal({first.AddMonths(-1).AddDays(1), first.AddMonths(-1).AddDays(1)}, {Calendar.DateStart, Calendar.DateEnd})
        Assert.Contains("(collapsed)", plugin.Send("tree"))
    End Sub

    <Fact>
    Public Sub SelectingTimeOpensANewConference()
        ' A half-hour selection opens no window, but a one-hour selection does.
        Assert.DoesNotContain("VideoConferenceDetail", plugin.Send("cal dbiCalendarSL1 select 1 11:00 11:30", "tree"))
        ' OK with empty details and only one attendee reports both problems and focuses the
        ' details box. The column's doctor comes pre-checked.
        Dim output As String = plugin.Send("cal dbiCalendarSL1 select 1 11:00 12:00", "click OKButton", "tree")
        Assert.Contains("No Details have been entered for conference." & Environment.NewLine & "  " & Environment.NewLine & "  There must be at least two attendees", output)
        Assert.Contains("TextBox#TextBoxDetails text="""" (focused)", output)
        Assert.Contains("CheckBox [x]" & Environment.NewLine & "              TextBlock ""Dr.Margery Williams""", output)
        output = plugin.Send("type TextBoxDetails Staffing", "click OKButton", "tree")
        Assert.DoesNotContain("No Details", output)
        Assert.Contains("ListBox#ContactsList selected=-1 (focused)", output)
        ' Checking a second attendee meets the two-attendee rule. The new start makes the
        ' conference run from 11:30 to 12:00.
        plugin.Send("time UCDateTimeStart 11:30", "check ContactsList[0]", "click OKButton")
        Dim added As dbiAppointmentItem = Calendar.Appointments.Last()
        Assert.Equal({"Staffing", "Washington, New York / Williams, Smith"}, {added.Text, Titles(added)})
        Assert.Equal({monday.AddHours(11.5), monday.AddHours(12)}, {added.Start, added.End})
        ' Cancel on a new conference adds nothing, so the count stays at the demo conference plus
        ' the one added above.
        plugin.Send("click viewByDoctors", "cal dbiCalendarSL1 select 2 14:00 15:00", "click CancelButton")
        Assert.Equal(2, Calendar.Appointments.Count)
    End Sub

    <Fact>
    Public Sub InDoctorViewTheDoctorBringsTheHospitalOfTheirCity()
        Dim output As String = plugin.Send("click viewByDoctors", "cal dbiCalendarSL1 select 2 14:00 15:00", "tree")
        Assert.Contains("CheckBox [x]" & Environment.NewLine & "              TextBlock ""Dr.Simon Traverse""", output)
        ' Adding list entry 3 brings that doctor's city as a second location, in attendee order.
        plugin.Send("type TextBoxDetails Rounds", "check ContactsList[3]", "click OKButton")
        Assert.Equal("Seattle, Miami / Traverse, Granger", Titles(Calendar.Appointments.Last()))
    End Sub

    <Fact>
    Public Sub TheConferenceWindowEditsAttendeesAndCancelPutsThemBack()
        Assert.DoesNotContain("VideoConferenceDetail", plugin.Send("cal dbiCalendarSL1 click 0", "tree"))
        ' Checks in the window change the appointment at once, not on OK. Cancel must therefore
        ' put the earlier lists back, along with the text and the end time.
        plugin.Send("cal dbiCalendarSL1 click 0 2", "check ContactsList[2]")
        Assert.Equal("Miami, New York, Seattle / Granger, Smith, Traverse", Titles(Conference))
        plugin.Send("uncheck ContactsList[0]", "type TextBoxDetails Changed", "time UCDateTimeEnd 10:30")
        Assert.Equal("Miami, Seattle / Granger, Traverse", Titles(Conference))
        plugin.Send("click CancelButton")
        Assert.Equal("Miami, New York / Granger, Smith", Titles(Conference))
        Assert.Equal({"Post Operative Follow Up Review", CStr(monday.AddHours(10))}, {Conference.Text, CStr(Conference.End)})
        plugin.Send("cal dbiCalendarSL1 button 0", "click deleteConference", "ok")
        Assert.Empty(Calendar.Appointments)
    End Sub

    <Theory>
    <InlineData("viewByHospitals", 2, "Miami, Seattle / Granger, Traverse")>
    <InlineData("viewByDoctors", 2, "Miami, Seattle / Granger, Traverse")>
    <InlineData("viewByHospitals", 3, "Miami / Granger")>
    <InlineData("viewByDoctors", 3, "Miami / Granger")>
    Public Sub MovingToAnotherColumnSwapsThePairedItem(view As String, column As Integer, expected As String)
        Assert.Contains("changed", plugin.Send("click " & view, "cal dbiCalendarSL1 move 0 09:00 10:00 " & column))
        Assert.Equal("", plugin.Errors.ToString())
        Assert.Equal(expected, Titles(Conference))
    End Sub

    <Fact>
    Public Sub SavedCalendarIsLoadedAtTheNextStart()
        ' Moves the conference to the Friday before monday and saves. After the restart the range
        ' opens on that single day.
        Conference.Start = monday.AddDays(-3).AddHours(9)
        Conference.End = monday.AddDays(-3).AddHours(10)
        plugin.Send("click saveChanges", "click OKButton")
        Restart()
        Assert.Equal({monday.AddDays(-3), monday.AddDays(-3)}, {Calendar.DateStart, Calendar.DateEnd})
        Assert.Equal("Miami, New York / Granger, Smith", Titles(Conference))
        ' Loaded appointments point at the calendar's own location objects, not at copies.
        Assert.Same(Calendar.Locations(3), Conference.Locations(0))
    End Sub

    <Fact>
    Public Sub AFailedLoadFallsBackToTheDemoData()
        plugin.Send("click saveChanges", "click OKButton")
        plugin.Send("quit")
        ' An unclosed root element makes the saved calendar unreadable, so the next start reports
        ' that it is loading demo data.
        File.WriteAllText(Path.Combine(storage, "SilverlightIsolatedStorage", "dbiCalendarSLApptArchitecture", "dbiCalendarSL.xml"), "<calendar>")
        plugin = New Plugin(GetType(dbiCalendarSLApptArchitecture.App), storage)
        Assert.Contains("Loading demo data.", plugin.Started)
        Assert.Equal("Miami, New York / Granger, Smith", Titles(Conference))
    End Sub

    <Fact>
    Public Sub LocalStorageUsesADatedFolderUnderDocuments()
        Dim home As String = Plugin.NewStorage()
        ' Local files go under HOME's Documents folder. Pointing HOME at an empty folder leaves
        ' exactly one new subfolder to find.
        Environment.SetEnvironmentVariable("HOME", home)
        Dim page = DirectCast(plugin.Page, dbiCalendarSLApptArchitecture.MainPage)
        plugin.Send("cal dbiCalendarSL1 text 0 Saved locally")
        page.Save2LocalStorage()
        Dim folder As String = Directory.GetDirectories(Path.Combine(home, "Documents")).Single()
        Assert.Matches("^VCScheduler" & Now.ToString("MMMddyyyy") & "-\d+$", Path.GetFileName(folder))
        ' Changed after the save, so the load must bring back the saved text.
        Conference.Text = "Changed"
        page.LoadFromLocalStorage()
        Assert.Equal("Saved locally", Conference.Text)
    End Sub
End Class
