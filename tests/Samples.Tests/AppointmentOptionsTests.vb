' Drives the appointment-options sample and asserts on the text that Send returns, the tree dump
' and the appointment objects themselves. Each test reads the calendar element and its first
' appointment, then sends commands such as check, select, click and cal. The option boxes change
' how appointments are shown. A double click opens a detail window for the clicked appointment,
' where OK keeps the edits and Cancel undoes them.
Imports Dbi.SLControl.dbiCalendar
Imports Xunit

Public Class AppointmentOptionsTests
    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so every test starts from a freshly
    ''' started sample and sees no other test's edits.
    ''' </summary>
    Private ReadOnly plugin As New Plugin(GetType(dbiCalendarSLAppointmentOptions.App))
    Private ReadOnly calendar As dbiCalendarSL = plugin.Element(Of dbiCalendarSL)("dbiCalendarSL1")
    ''' <summary>
    ''' Captured once at construction. Later assertions read this same object, so edits must reach
    ''' it in place for them to pass.
    ''' </summary>
    Private ReadOnly first As dbiAppointmentItem = calendar.Appointments(0)

    ''' <summary>
    ''' Packs the three image indexes so that one assertion checks them all; -1 marks an empty slot.
    ''' </summary>
    Private Function Images(appointment As dbiAppointmentItem) As Integer()
        Return {appointment.Image1, appointment.Image2, appointment.Image3}
    End Function

    <Fact>
    Public Sub StartShowsTheTwoSampleAppointments()
        Assert.Equal({4, 7, 4, 3}, {calendar.Locations.Count, calendar.Contacts.Count, calendar.Tasks.Count, calendar.Images.Count})
        ' 10.75 hours is 10:45, so the first appointment runs from 09:00 to 10:45 today.
        Assert.Equal({Date.Today.AddHours(9), Date.Today.AddHours(10.75)}, {first.Start, first.End})
        Assert.Equal({0, 1, 2}, Images(first))
        Assert.Equal({"This is a test appointment", "Room 200 - 2nd Floor, Building 2000", "Mr.Alan Davidson", "Personal Appointment"},
                     {first.Text, first.Location, first.Contacts.Single().Title, first.Tasks.Single().Subject})
        Dim second As dbiAppointmentItem = calendar.Appointments(1)
        Assert.Equal({1, -1, -1}, Images(second))
        Assert.Equal({"This is a second test appointment", "Room 300 - 3rd Floor, Building 3000", "Mr.Charles Upton", "Project Planning"},
                     {second.Text, second.Location, second.Contacts.Single().Title, second.Tasks.Single().Subject})
        ' The margin list offers 0 to 8 in steps of 2 and starts on index 0, a zero margin.
        Assert.Contains("ComboBox#cmbAppMargin selected=0 items=[0, 2, 4, 6, 8]", plugin.Send("tree"))
        ' The show line gives date, span, column and text, then one bracketed tag for each active
        ' option. At start only the second appointment carries an image tag.
        Assert.Contains("appointment 1: " & Date.Today.ToString("yyyy-MM-dd") & " 13:00-14:00 column 0 13:00-14:00 ""This is a second test appointment"" [images 1]", plugin.Send("cal dbiCalendarSL1 show"))
    End Sub

    <Fact>
    Public Sub OptionBoxesChangeHowAppointmentsShow()
        ' Turning images off and on again does not restore the startup indexes: the second
        ' appointment goes from {1, -1, -1} to {0, -1, -1}.
        plugin.Send("uncheck chkAppImages", "check chkAppImages")
        Assert.Equal({0, 1, 2}, Images(first))
        Assert.Equal({0, -1, -1}, Images(calendar.Appointments(1)))
        ' Index 3 of [0, 2, 4, 6, 8] is 6, which matches the margin tag expected below.
        plugin.Send("check chkAppShadows", "check chkTaskBar", "check chkAppButtons", "check chkAppInfoLocation", "select cmbAppMargin 3")
        Dim shown As String = plugin.Send("cal dbiCalendarSL1 show")
        Assert.Contains("[images 0,1,2] [button] [shadow] [task bar 5] [margin 6] [location Room 200 - 2nd Floor, Building 2000]", shown)
        Assert.Contains("The appointment's button click event has been fired!", plugin.Send("cal dbiCalendarSL1 button 1"))
        plugin.Send("uncheck chkAppImages", "uncheck chkAppShadows", "uncheck chkTaskBar", "uncheck chkAppButtons", "uncheck chkAppInfoLocation", "select cmbAppMargin 0")
        Assert.Equal({-1, -1, -1}, Images(first))
        ' Splits the show output on line feeds and takes the line for appointment 0. With every
        ' option off, that line must end at the quoted text, with no tags after it.
        Assert.EndsWith("""This is a test appointment""", plugin.Send("cal dbiCalendarSL1 show").Split(vbLf(0)).First(Function(l) l.Contains("appointment 0")).Trim())
        Assert.Equal({0, 0}, {calendar.TaskBarWidth, calendar.AppointmentRightMargin})
    End Sub

    <Fact>
    Public Sub ADoubleClickOpensTheDetailWindow()
        ' A single click opens no window; the two-click form does.
        Assert.DoesNotContain("appointmentDetail", plugin.Send("cal dbiCalendarSL1 click 0", "tree"))
        Dim tree As String = plugin.Send("cal dbiCalendarSL1 click 0 2", "tree")
        Assert.Contains("RadioButton#RadioButton200 ""Room 200"" [x]", tree)
        Assert.Contains("RadioButton#RadioButtonTask1 ""Personal Appointment"" [x]", tree)
        Assert.Contains("ListBox#ContactsList selected=0", tree)
        Assert.Contains("CheckBox#chkBoxImage3 [x]", tree)
        Assert.Contains("zalvaFen#UCDateTimeEnd myValue=" & Date.Today.ToString("yyyy-MM-dd") & " 10:45", tree)
        Assert.Contains("TextBox#TextBoxDetails text=""This is a test appointment""", tree)
        ' The Images tab is disabled while chkAppImages is unchecked, as it is at start.
        Assert.Contains("TabItem#tabItemImages header=""Images"" (disabled)", tree)
        plugin.Send("click CancelButton", "check chkAppImages")
        Assert.DoesNotContain("(disabled)", plugin.Send("cal dbiCalendarSL1 click 0 2", "tree"))
    End Sub

    <Fact>
    Public Sub TheDetailWindowShowsAMoveOfItsAppointment()
        ' Moving the appointment while its window is open updates both time pickers and the
        ' appointment itself: 12.75 hours is 12:45.
        Dim tree As String = plugin.Send("cal dbiCalendarSL1 click 0 2", "cal dbiCalendarSL1 move 0 11:00 12:45", "tree")
        Assert.Contains("TimePicker#myTime time=11:00", tree)
        Assert.Contains("TimePicker#myTime time=12:45", tree)
        Assert.Equal({Date.Today.AddHours(11), Date.Today.AddHours(12.75)}, {first.Start, first.End})
    End Sub

    <Fact>
    Public Sub EditsInTheDetailWindowChangeTheAppointment()
        ' ContactsList index 6 is the last of the seven contacts. Unchecking chkBoxImage2 clears
        ' only the middle slot, so {0, 1, 2} becomes {0, -1, 2}. The times 08:15 and 11:30 are
        ' 8.25 and 11.5 hours.
        plugin.Send("check chkAppImages", "cal dbiCalendarSL1 click 0 2", "check RadioButton400", "check RadioButtonTask4", "select ContactsList 6", "uncheck chkBoxImage2",
                    "time UCDateTimeEnd 11:30", "time UCDateTimeStart 08:15", "type TextBoxDetails Moved", "click OKButton")
        Assert.Equal({"Location 4", "Room 400 - 4th Floor, Building 4000", "Sales Call", "Mr.Earl Bailey", "Moved"},
                     {first.Locations.Single().Title, first.Location, first.Tasks.Single().Subject, first.Contacts.Single().Title, first.Text})
        Assert.Equal({0, -1, 2}, Images(first))
        Assert.Equal({Date.Today.AddHours(8.25), Date.Today.AddHours(11.5)}, {first.Start, first.End})
        Assert.DoesNotContain("appointmentDetail", plugin.Send("tree"))
    End Sub

    <Fact>
    Public Sub CancelPutsTheAppointmentBack()
        ' Makes the same kinds of edits as the OK test, but Cancel must undo every one of them,
        ' including the start time.
        plugin.Send("check chkAppImages", "cal dbiCalendarSL1 click 0 2", "check RadioButton400", "check RadioButtonTask4", "select ContactsList 6", "uncheck chkBoxImage2",
                    "time UCDateTimeStart 10:30", "type TextBoxDetails Moved", "click CancelButton")
        Assert.Equal({"Location 2", "Room 200 - 2nd Floor, Building 2000", "Personal Appointment", "Mr.Alan Davidson", "This is a test appointment"},
                     {first.Locations.Single().Title, first.Location, first.Tasks.Single().Subject, first.Contacts.Single().Title, first.Text})
        Assert.Equal({0, 1, 2}, Images(first))
        Assert.Equal({Date.Today.AddHours(9), Date.Today.AddHours(10.75)}, {first.Start, first.End})
    End Sub

    <Fact>
    Public Sub DeleteAsksBeforeRemovingTheAppointment()
        ' Cancelling the confirmation keeps both the appointment and the window, so delete can be
        ' pressed again. OK then removes the appointment and closes the window.
        plugin.Send("cal dbiCalendarSL1 click 0 2", "click deleteAppointment", "cancel")
        Assert.Contains(first, calendar.Appointments)
        Assert.Contains("Delete Appointment?", plugin.Send("click deleteAppointment", "ok"))
        Assert.DoesNotContain(first, calendar.Appointments)
        Assert.DoesNotContain("appointmentDetail", plugin.Send("tree"))
    End Sub
End Class
