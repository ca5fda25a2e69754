Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports System.Security.Cryptography
Public Class MainPage

    Inherits UserControl

    Private _confirmationRng As RandomNumberGenerator = New RNGCryptoServiceProvider()

    ''' <summary>
    ''' Returns a uniformly distributed value from minValue up to but not including maxValue, drawn
    ''' from the cryptographic generator rather than from System.Random. For (1000, 9999) the range
    ''' is 8999 and the result lies between 1000 and 9998. maxValue must be greater than minValue;
    ''' equal values make the range zero and the Mod throws DivideByZeroException.
    ''' </summary>
    Private Function NextConfirmationNumber(ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        Dim range As UInteger = CUInt(maxValue - minValue)
        ' The largest multiple of range that fits in a UInteger. For range 8999, UInteger.MaxValue
        ' Mod 8999 is 5566, so limit is 4294961729. Values at or above it are redrawn so that no
        ' remainder comes up more often than the others.
        Dim limit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod range)
        Dim bytes(3) As Byte
        Dim value As UInteger
        Do
            _confirmationRng.GetBytes(bytes)
            value = BitConverter.ToUInt32(bytes, 0)
        Loop While value >= limit
        Return minValue + CInt(value Mod range)
    End Function

    ''' <summary>
    ''' Forwards focus from the tab to the calendar so that keyboard input reaches the calendar as
    ''' soon as the tab is entered.
    ''' </summary>
    Private Sub TabSampleApplication_GotFocus(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles TabSampleApplication.GotFocus
        DbiCalendarSL1.Focus()
    End Sub

    Private Sub DbiCalendarSL1_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles DbiCalendarSL1.Loaded

        'Make the calendar invisible -- someone did that for an animation.
        DbiCalendarSL1.Visibility = System.Windows.Visibility.Collapsed
        'Load today's tee times.
        loadTeeTimes("NamesToday.txt", Today.Date)
        'make the calendar visible
        DbiCalendarSL1.Visibility = System.Windows.Visibility.Visible

        'Add course closed custom area
        Dim custArea As New Dbi.SLControl.dbiCalendar.dbiCustomArea
        ' Marks 8:00 to 13:30 on the third location (index 2) as a dead zone with a translucent
        ' black background, so no tee times can be booked in the tournament block.
        With custArea
            .DeadZone = True
            .Background = New SolidColorBrush(Color.FromArgb(60, 0, 0, 0))
            .Start = Today.Date.AddHours(8)
            .End = .Start.AddHours(5).AddMinutes(30)
            .Location = DbiCalendarSL1.Locations(2)
        End With
        DbiCalendarSL1.CustomAreas.Add(custArea)

    End Sub


    Private Sub DbiCalendarSL1_AfterUserDrawnDayViewCell(ByVal sender As Object, ByVal e As Dbi.SLControl.dbiCalendar.AfterUserDrawnDayViewCellEventArgs) Handles DbiCalendarSL1.AfterUserDrawnDayViewCell
        ' Column 2 is the same course as the dead zone. e.Start is compared with 8*60 and 13*60,
        ' so it is read as minutes from midnight.
        If e.Column = 2 Then
            If e.Start > (8 * 60) And e.Start < (13 * 60) Then
                ' Text is drawn only on cells whose start leaves remainder 4 after division by 16.
                ' For example, 484 Mod 16 = 4, which is 8:04, so the label repeats every 16
                ' minutes instead of appearing in every cell.
                If e.Start Mod (8 * 2) = 4 Then
                    Dim Text As New TextBlock
                    Text.Text = "Tournament: Ladies Mid Season Invitational"
                    Text.TextWrapping = TextWrapping.Wrap
                    Text.Width = e.Rect.Width
                    Text.Height = e.Rect.Height
                    Canvas.SetLeft(Text, e.Rect.Left + 2)
                    Canvas.SetTop(Text, e.Rect.Top)
                    e.Canvas.Children.Add(Text)
                End If
            End If
        End If
    End Sub

    Private Sub DbiCalendarSL1_BeforeUserDrawnDayHeader(ByVal sender As Object, ByVal e As Dbi.SLControl.dbiCalendar.BeforeUserDrawnDayHeaderEventArgs) _
        Handles DbiCalendarSL1.BeforeUserDrawnDayHeader
        ' A header without a location is the overall day header; the per-course headers keep the
        ' calendar's default text.
        If e.Location Is Nothing Then
            e.Text = "Mystic Mountain Golf Course Tee Schedule for " & Format(e.Date, "dddd MMMM dd, yyyy")
        End If
    End Sub

    Private Sub DbiCalendarSL1_BeforeTimeSelect(sender As System.Object, e As Dbi.SLControl.dbiCalendar.BeforeTimeSelectEventArgs) Handles DbiCalendarSL1.BeforeTimeSelect
        ' Rejects any selection spanning more than 8, so a new booking covers at most one tee
        ' slot.
        If e.End - e.Start > 8 Then
            e.AllowSelect = False
        End If
    End Sub

    Private Sub DbiCalendarSL1_BeforeAppointmentAdd(ByVal sender As Object, ByVal e As Dbi.SLControl.dbiCalendar.BeforeAppointmentAddEventArgs) Handles DbiCalendarSL1.BeforeAppointmentAdd
        ' Placeholder text is given only to an empty booking. The name checks later strip it, so
        ' leaving it unchanged counts as an empty name.
        If e.Appointment.Text = "" Then
            e.Appointment.Text = "Please enter name here"
        End If
    End Sub

    Private Sub DbiCalendarSL1_BeforeAppointmentChange(ByVal sender As Object, ByVal e As Dbi.SLControl.dbiCalendar.BeforeAppointmentChangeEventArgs) Handles DbiCalendarSL1.BeforeAppointmentChange
        ' Only confirmed bookings (ReadOnly, set on confirmation or on load) go through the
        ' length, conflict and confirmation-number checks. Unconfirmed new bookings are changed
        ' freely.
        If e.Appointment.ReadOnly = True Then
            Dim appLength As TimeSpan
            appLength = e.Appointment.End - e.Appointment.Start

            'This block of code checks that the appointment is not longer than 8 minutes and if it is short, then the appointment is not changed and the original appointment is left untouched.
            If appLength.TotalMinutes <> 8 Then
                e.AllowChange = False
            Else

                'This block checks if the proposed time slot is already reserved.
                'If the appointment already exist then do not movei the appointment and leave the original untouched.
                If appointmentConflicts(e.Appointment) Then
                    e.AllowChange = False
                Else
                    'Get the appointment for confirmation
                    Dim matchFormInstance As New ConfirmationChallenge(e.OriginalAppointment, e.Appointment, DbiCalendarSL1.Appointments, "Move")
                    ' The challenge dialog is shown without waiting. This handler has already let
                    ' the change go ahead, so the dialog receives the original, the proposed
                    ' appointment and the collection to act on.
                    matchFormInstance.Show()
                End If
            End If
        End If
    End Sub

    Private Sub DbiCalendarSL1_AfterAppointmentChange(ByVal sender As Object, ByVal e As Dbi.SLControl.dbiCalendar.AfterAppointmentChangeEventArgs) Handles DbiCalendarSL1.AfterAppointmentChange

        ' Handles a booking that has not yet been confirmed, after its name was typed. A valid
        ' name locks it as ReadOnly and assigns a confirmation number; later changes then take the
        ' confirmed path in BeforeAppointmentChange.
        If e.Appointment.ReadOnly = False Then


            'This is a block of code that checks for valid name entry
            'The text need to be enough to hold a firstname lastname which also must include a space between the first and last name
            If (e.Appointment.Text.Contains("Please enter name here")) Then
                e.Appointment.Text = e.Appointment.Text.Replace("Please enter name here", "")
            End If

            ' A valid name must have at least 5 characters after trimming and an inner space. "Al
            ' Li" passes; "Smith" and "Bo B" (4 characters) fail, and the booking is removed.
            If ((e.Appointment.Text.Trim.Length < 5) Or (Not e.Appointment.Text.Trim().Contains(" "))) Then
                MessageBox.Show("Invalid Name entry.  Please enter full name of person reserving the tee time.", "Invalid Name", MessageBoxButton.OK)
                DbiCalendarSL1.Appointments.Remove(e.Appointment)

            Else
                e.Appointment.ReadOnly = True
                Dim iConf As Integer = NextConfirmationNumber(1000, 9999)
                Dim sConf As String = iConf.ToString

                ' The confirmation number is kept as text in Tag, the same form as the "1234" tag
                ' given to loaded bookings.
                e.Appointment.Tag = sConf
                MessageBox.Show("Tee Time Confirmed.  " + vbCrLf + vbCrLf + _
                                "Please note your confirmation number ... " + sConf + vbCrLf + vbCrLf + "THIS IS REQUIRED TO MOVE OR DELETE YOUR TEE TIME.", "Tee Time Confirmation", MessageBoxButton.OK)
            End If


        Else
            Return
        End If

    End Sub

    Private Sub DbiCalendarSL1_AfterAppointmentUnselect(sender As System.Object, e As Dbi.SLControl.dbiCalendar.AfterAppointmentUnselectEventArgs) Handles DbiCalendarSL1.AfterAppointmentUnselect
        'This is a block of code that checks for valid name entry
        'The text need to be enough to hold a firstname lastname which also must include a space between the first and last name
        If (e.Appointment.Text.Contains("Please enter name here")) Then
            e.Appointment.Text = e.Appointment.Text.Replace("Please enter name here", "")
        End If


        ' Applies the same name rule whenever any booking is unselected, confirmed or not, and
        ' removes a failing one without issuing a number.
        If ((e.Appointment.Text.Trim.Length < 5) Or (Not e.Appointment.Text.Trim().Contains(" "))) Then
            MessageBox.Show("Invalid Name entry.  Please enter full name of person reserving the tee time.", "Invalid Name", MessageBoxButton.OK)
            DbiCalendarSL1.Appointments.Remove(e.Appointment)
        End If

    End Sub

    Private Sub DbiCalendarSL1_AppButtonClick(sender As System.Object, e As Dbi.SLControl.dbiCalendar.AppButtonClickEventArgs) Handles DbiCalendarSL1.AppButtonClick
        'Get the appointment for confirmation
        Dim matchFormInstance As New ConfirmationChallenge(e.Appointment, e.Appointment, DbiCalendarSL1.Appointments, "Delete")
        matchFormInstance.Show()
    End Sub


    Private Sub loadTeeTimes(ByVal nameOfFile2Load As String, ByVal date2Load As Date)
        ' This sub load tee time for a day.  There is no database here, so
        '   it is reading it a text file in the project.
        '   It loads the tee times in a newAppointment collection.
        Dim myString As String
        Dim newAppointmentCollection As New Dbi.SLControl.dbiCalendar.dbiAppointmentItemCollection

        Dim ResInfo As System.Windows.Resources.StreamResourceInfo
        ' Reads the bundled text file from the application package, not from disk or a server.
        ResInfo = Application.GetResourceStream(New Uri("/dbiCalendarSLNonHourlyTime;component/" + nameOfFile2Load, UriKind.Relative))
        Dim myStreamRead As New System.IO.StreamReader(ResInfo.Stream)
        myString = myStreamRead.ReadToEnd
        myStreamRead.Close()

        Dim teeTimeText() As String
        ' Each newline character is a separate separator, so a file with CR LF line ends gives an
        ' empty entry after every line. This is why markers advance n by 2 and zero-length entries
        ' are skipped.
        teeTimeText = myString.Split(vbCrLf.ToCharArray)
        Dim n As Integer
        Dim slotsFromStart As Integer
        Dim courseNumber As Integer
        Dim appointmentLength As Integer
        n = 0
        slotsFromStart = 0
        courseNumber = 0
        appointmentLength = 8

        ' Stops one entry before the end, so the last entry after the split is never read.
        Do While n < teeTimeText.Count - 1

            If teeTimeText(n).Length > 0 Then

                ' A course header moves to the name on the next line and switches to that location
                ' index. Course 1 is index 0 by default.
                If teeTimeText(n) = "Course 2" Then 'simple text for Course 2 tee times
                    n = n + 2
                    courseNumber = 1
                    slotsFromStart = 0

                End If




                If teeTimeText(n) = "Course 3" Then 'text for Course 3 tee times
                    n = n + 2
                    courseNumber = 2
                    If nameOfFile2Load = "NamesToday.txt" Then
                        ' On today's file, Course 3 starts at slot 52 (4*13). At 8 minutes a slot,
                        ' that is 416 minutes after TimeStart.
                        slotsFromStart = (4 * 13)
                    Else
                        slotsFromStart = 0
                    End If

                End If

                ' A line such as "Blank" skips one slot, and "3Blank" skips three. The name that
                ' follows is then placed after the gap.
                If teeTimeText(n).Contains("Blank") Then
                    If teeTimeText(n).Substring(0, 1) = "B" Then
                        'means it is a single Blank
                        slotsFromStart += 1
                        n += 2
                    Else
                        'means has number in front of B
                        Dim intNumBreak As Integer
                        intNumBreak = Convert.ToInt16(teeTimeText(n).Substring(0, teeTimeText(n).IndexOf("B")))
                        slotsFromStart += intNumBreak
                        n += 2
                    End If
                End If

                'add appointment
                appointmentLength = 8
                Dim newAppointment As New Dbi.SLControl.dbiCalendar.dbiAppointmentItem
                newAppointment.Text = teeTimeText(n)
                ' Slot 3 starts 24 minutes after TimeStart, which is added as minutes past midnight
                ' of date2Load.
                newAppointment.Start = date2Load.Date.AddMinutes(DbiCalendarSL1.TimeStart + ((slotsFromStart * 8)))
                newAppointment.End = newAppointment.Start.AddMinutes(appointmentLength)
                newAppointment.Locations.Add(DbiCalendarSL1.Locations(courseNumber))
                newAppointment.Locked = False
                newAppointment.ReadOnly = True
                'add a "dummy" tag (regular appointments have tags too)
                newAppointment.Tag = "1234"
                ' Slots starting at 18:00 or later are dropped, but the slot counter still
                ' advances.
                If newAppointment.Start.Hour < 18 Then
                    newAppointmentCollection.Add(newAppointment)
                End If
                slotsFromStart += 1


            End If
            n += 1

        Loop

        'reset tees
        DbiCalendarSL1.Appointments = newAppointmentCollection

    End Sub

    Public Function appointmentConflicts(ByVal appointment2Test As Dbi.SLControl.dbiCalendar.dbiAppointmentItem) As Boolean
        'This Function checks if the same tee-time is already reserved
        Dim returnValue = False
        ' Candidates share the first location (compared by reference) and the calendar date, and
        ' exclude the appointment itself so that it cannot conflict with its own entry.
        Dim matchingAppointments = From allAppointments As Dbi.SLControl.dbiCalendar.dbiAppointmentItem In DbiCalendarSL1.Appointments Where allAppointments.Locations(0) Is appointment2Test.Locations(0) And allAppointments.Start.Date = appointment2Test.Start.Date And allAppointments IsNot appointment2Test Select allAppointments
        If matchingAppointments.Count > 0 Then
            For Each checkAppointment As Dbi.SLControl.dbiCalendar.dbiAppointmentItem In matchingAppointments
                Dim intervalMinutes = GetIntersection(checkAppointment.Start, checkAppointment.End, appointment2Test.Start, appointment2Test.End)
                ' Bookings that only touch, such as 8:00–8:08 and 8:08–8:16, intersect for zero
                ' minutes and do not count as a conflict.
                If intervalMinutes.TotalMinutes > 0 Then
                    returnValue = True
                    'once a conflict is found, stop testing
                    Exit For
                End If
            Next
        End If
        Return returnValue

    End Function
    Private Function GetIntersection(ByVal mainStart As DateTime, ByVal mainEnd As DateTime, _
    ByVal intervalStart As DateTime, ByVal intervalEnd As DateTime) As TimeSpan
        'this function is called when the appointment is checked for any conflicts with existing appointment times

        'if mainend earlier than main start then assume it was mismatch by one day and add a day
        If mainStart >= mainEnd Then mainEnd += New TimeSpan(24, 0, 0)
        ' An end at or before its start is read as running past midnight. 23:56 to 00:04 becomes
        ' an 8-minute span ending the next day.
        If intervalStart >= intervalEnd Then intervalEnd += New TimeSpan(24, 0, 0)
        ' Check if there is no intersection
        If intervalStart >= mainEnd Or intervalEnd <= mainStart Then Return TimeSpan.Zero

        ' Check if the interval is contained in our interval
        If intervalStart >= mainStart And intervalEnd <= mainEnd Then
            Return intervalEnd - intervalStart
        End If

        ' Calculate the intersection
        Dim earliestEnd = intervalEnd
        Dim latestStart = intervalStart

        If intervalStart < mainStart Then latestStart = mainStart
        If intervalEnd > mainEnd Then earliestEnd = mainEnd

        ' Overlap runs from the later start to the earlier end. Main 8:00–8:08 against interval
        ' 8:04–8:12 gives 8:08 minus 8:04, which is 4 minutes.
        Return earliestEnd - latestStart
    End Function


End Class
