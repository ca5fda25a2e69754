' Drives the non-hourly time sample, a golf tee sheet in 8-minute slots with one location per
' course. Course(i) keeps the appointments whose first location is course i, sorted by start. Book
' selects the free 07:24 slot on course 0, adds a booking and types a name into it, returning the
' new index. Tests cover the loaded sheet, booking with a name check and a confirmation number,
' moves and deletes guarded by that number, and the dead zone on course 2.
Imports Dbi.SLControl.dbiCalendar
Imports Xunit

Public Class NonHourlyTimeTests
    Private ReadOnly plugin As New Plugin(GetType(dbiCalendarSLNonHourlyTime.App))
    ''' <summary>
    ''' This sample's control name starts with a capital D, unlike the other samples.
    ''' </summary>
    Private ReadOnly calendar As dbiCalendarSL = plugin.Element(Of dbiCalendarSL)("DbiCalendarSL1")

    Private Function Course(index As Integer) As List(Of dbiAppointmentItem)
        ' Is compares references, so only appointments linked to that exact location object count;
        ' every appointment must have at least one location.
        Return calendar.Appointments.Where(Function(a) a.Locations(0) Is calendar.Locations(index)).OrderBy(Function(a) a.Start).ToList()
    End Function

    ''' <summary>Books the free 07:24 slot of course 1 for the name; returns its index.</summary>
    Private Function Book(name As String) As Integer
        ' The new appointment is expected at the end of the collection, so the current count
        ' becomes its index.
        Dim index As Integer = calendar.Appointments.Count
        plugin.Send("cal DbiCalendarSL1 select 0 07:24 07:32", "cal DbiCalendarSL1 add", "cal DbiCalendarSL1 text " & index & " " & name)
        Return index
    End Function

    <Fact>
    Public Sub StartLoadsTodaysTeeSheet()
        Dim starts = Course(0).Select(Function(a) a.Start.ToString("HH:mm")).ToList()
        ' 07:24 is missing between 07:16 and 07:32, which makes it the free slot that Book and the
        ' booking tests use.
        Assert.Equal({"07:00", "07:08", "07:16", "07:32"}, starts.Take(4))
        Assert.DoesNotContain("09:40", starts)
        Assert.Contains("10:04", starts)
        Assert.Equal("17:56", starts.Last())
        Assert.Equal("13:56", Course(2)(0).Start.ToString("HH:mm"))
        Assert.All(calendar.Appointments, Sub(a)
                                              Assert.True(a.ReadOnly)
                                              Assert.Equal("1234", CStr(a.Tag))
                                              ' Every loaded tee time lasts exactly one 8-minute
                                              ' slot.
                                              Assert.Equal(8, (a.End - a.Start).TotalMinutes)
                                              Assert.Equal(Date.Today, a.Start.Date)
                                          End Sub)
        Dim area As dbiCustomArea = calendar.CustomAreas.Single()
        ' The single custom area is a dead zone on course 2 from 08:00 to 13:30, which is why that
        ' course's first tee time is 13:56 and cells 08:04 and 12:52 are marked.
        Assert.Equal({CObj(True), Date.Today.AddHours(8), Date.Today.AddHours(13.5), calendar.Locations(2)}, {area.DeadZone, area.Start, area.End, area.Location})
        Dim shown As String = plugin.Send("cal DbiCalendarSL1 show")
        Assert.Contains("""Mystic Mountain Golf Course Tee Schedule for " & Format(Date.Today, "dddd MMMM dd, yyyy") & """", shown)
        Assert.Contains("in 8 minute slots", shown)
        ' Splits the show text on line feeds and counts the lines that carry the tournament name.
        Assert.Equal(19, shown.Split(vbLf(0)).Count(Function(l) l.Contains("Tournament: Ladies Mid Season Invitational")))
        Assert.Contains("cell column 2 08:04", shown)
        Assert.Contains("cell column 2 12:52", shown)
    End Sub

    <Fact>
    Public Sub BookingATeeTimeConfirmsAFullName()
        ' A 16-minute selection spanning two slots is refused.
        Assert.Contains("selection refused", plugin.Send("cal DbiCalendarSL1 select 0 07:24 07:40"))
        Dim index As Integer = calendar.Appointments.Count
        plugin.Send("cal DbiCalendarSL1 select 0 07:24 07:32", "cal DbiCalendarSL1 add")
        Assert.Equal("Please enter name here", calendar.Appointments(index).Text)
        ' "Al Li" passes the name check, so the booking turns read only and gets a printed
        ' confirmation number between 1000 and 9998.
        Dim output As String = plugin.Send("cal DbiCalendarSL1 text " & index & " Al Li")
        Dim booking As dbiAppointmentItem = calendar.Appointments(index)
        Assert.True(booking.ReadOnly)
        Assert.InRange(CInt(booking.Tag), 1000, 9998)
        Assert.Contains("Please note your confirmation number ... " & CStr(booking.Tag), output)
        ' Adding inside course 2's dead zone is refused.
        Assert.Contains("refused: dead zone", plugin.Send("cal DbiCalendarSL1 select 2 08:04 08:12", "cal DbiCalendarSL1 add"))
    End Sub

    <Theory>
    <InlineData("Smith")>
    <InlineData("Bo B")>
    Public Sub AnInvalidNameRemovesTheBooking(name As String)
        ' Both a single word and a name with a one-letter part are rejected, and the booking is
        ' removed, so the count returns to its value before add.
        Dim count As Integer = calendar.Appointments.Count
        Dim output As String = plugin.Send("cal DbiCalendarSL1 select 0 07:24 07:32", "cal DbiCalendarSL1 add", "cal DbiCalendarSL1 text " & count & " " & name)
        Assert.Contains("MessageBox [Invalid Name]", output)
        Assert.Equal(count, calendar.Appointments.Count)
    End Sub

    <Fact>
    Public Sub MovingAConfirmedTeeTimeNeedsItsNumber()
        Dim index As Integer = Book("Al Li")
        Dim booking As dbiAppointmentItem = calendar.Appointments(index)
        ' A move spanning 16 minutes is refused, and so is a move onto 07:00, which is already
        ' booked.
        Assert.Contains("change refused", plugin.Send("cal DbiCalendarSL1 move " & index & " 09:32 09:48"))
        Assert.Contains("change refused", plugin.Send("cal DbiCalendarSL1 move " & index & " 07:00 07:08"))
        ' 444 minutes is 7 × 60 + 24, that is 07:24, so the booking is unchanged.
        Assert.Equal(Date.Today.AddMinutes(444), booking.Start)
        Dim denied As String = plugin.Send("cal DbiCalendarSL1 move " & index & " 08:20 08:28 1", "type TextBoxConfirmationNumber 1111", "click OKButton")
        Assert.Contains("Incorrect Confirmation Number.  Move Denied.", denied)
        ' A wrong number keeps the booking at 07:24-07:32 (444 and 452 minutes) on course 0.
        Assert.Equal({Date.Today.AddMinutes(444), Date.Today.AddMinutes(452)}, {booking.Start, booking.End})
        Assert.Same(calendar.Locations(0), booking.Locations.Single())
        ' The correct number, confirmed with Enter instead of OK, moves the booking to 09:40 (580
        ' minutes) and closes the challenge window.
        Dim output As String = plugin.Send("cal DbiCalendarSL1 move " & index & " 09:40 09:48", "type TextBoxConfirmationNumber " & CStr(booking.Tag), "key TextBoxConfirmationNumber Enter", "tree")
        Assert.Equal(Date.Today.AddMinutes(580), booking.Start)
        Assert.DoesNotContain("ConfirmationChallenge", output)
    End Sub

    <Fact>
    Public Sub DeletingATeeTimeNeedsItsNumberAndConfirmation()
        Dim first As dbiAppointmentItem = calendar.Appointments(0)
        ' The loaded tee times carry 1234, so 4321 is denied; 1234 leads to a delete question,
        ' which "cancel" declines and "ok" confirms.
        Assert.Contains("Incorrect Confirmation Number.  Delete Denied.", plugin.Send("cal DbiCalendarSL1 button 0", "type TextBoxConfirmationNumber 4321", "click OKButton"))
        Assert.Contains("Delete Tee Time?", plugin.Send("cal DbiCalendarSL1 button 0", "type TextBoxConfirmationNumber 1234", "click OKButton", "cancel"))
        Assert.Contains(first, calendar.Appointments)
        plugin.Send("cal DbiCalendarSL1 button 0", "type TextBoxConfirmationNumber 1234", "click OKButton", "ok")
        Assert.DoesNotContain(first, calendar.Appointments)
    End Sub

    <Fact>
    Public Sub UnselectingAnInvalidBookingRemovesIt()
        Dim count As Integer = calendar.Appointments.Count
        plugin.Send("cal DbiCalendarSL1 select 0 07:24 07:32", "cal DbiCalendarSL1 add")
        ' Unselecting a new booking that still holds its prompt text counts as an invalid name and
        ' removes the booking.
        Assert.Contains("Invalid Name", plugin.Send("cal DbiCalendarSL1 unselect " & count))
        Assert.Equal(count, calendar.Appointments.Count)
    End Sub
End Class
