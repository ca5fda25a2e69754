Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.IO.IsolatedStorage
Imports Dbi.SLControl.dbiCalendar

Partial Public Class MainPage
    Inherits UserControl

    ''' <summary>
    ''' Per-application settings store. This page keeps two Boolean flags in it, "Save2Isolated" and
    ''' "Save2Local". Both are created on the first run in the Loaded handler and set to True only
    ''' after a successful save.
    ''' </summary>
    Dim appSettings As IsolatedStorageSettings = IsolatedStorageSettings.ApplicationSettings
    ''' <summary>
    ''' Persistence helper bound to dbiCalendarSL1 in the constructor. Every load and save routine
    ''' below goes through it, and each treats the returned Exception as a failure when it is not
    ''' Nothing.
    ''' </summary>
    Dim WithEvents myCalendarDB As dbiCalendarSLDB.dbiCalendarSLDB

    ''' <summary>
    ''' Passed to the VideoConferenceDetail constructor: editAppointment when an existing
    ''' appointment is opened, newAppointment when a time block selection creates one.
    ''' </summary>
    Enum editMode As Integer
        editAppointment = 0
        newAppointment = 1
    End Enum

    ''going to allow end user to easily change the width and height
    ''of the calendar under the "Application" tab, the width and height
    ''of the control do not matter, what matters is the size of the calendar object itself
    ''that the various properties and methods are carried out on so this is another
    ''way to easily change the width and height of the calendar object

    ''In the Application tab under Grid.RowDefinitions the actual Height needs to be added to the grid 
    ''row designated as the calender object row.
    ''In the Application tab under Grid.ColumnDefinitions the actual Width needs to be added to the center
    ''grid column



    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, because dbiCalendarSL1 is only assigned by the FindName
        ' lookups in that call; before it the field is Nothing.
        myCalendarDB = New dbiCalendarSLDB.dbiCalendarSLDB(dbiCalendarSL1, "")
        myCalendarDB.SaveCompleteMessage = True
        myCalendarDB.LoadCompleteMessage = True

    End Sub


    ''' <summary>
    ''' Sets up the first view while the calendar holds no locations yet, and the settings choose
    ''' the data source. On the very first run the two flags are created and demo data is built.
    ''' Later runs reload isolated storage only if a save there once succeeded, and otherwise build
    ''' the demo data again. Column counts are set last because they depend on how many locations
    ''' were loaded.
    ''' </summary>
    Private Sub dbiCalendarSL1_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles dbiCalendarSL1.Loaded
        ''this if stmt only to be used when running this demo for the first time
        ''once the app is run again any stored calendar appointment data will be
        ''loaded up and available again
        If dbiCalendarSL1.Locations.Count = 0 Then
            Dim dtShowTheseApps As Date
            ' The initial range is a working week: getFirstMonday gives the Monday, and adding 4
            ' days gives the Friday, so five days are shown.
            dtShowTheseApps = getFirstMonday(Date.Today)
            dbiCalendarSL1.DateEnd = dtShowTheseApps.AddDays(4)
            dbiCalendarSL1.DateStart = dtShowTheseApps
            dbiCalendarSL1.Date = dtShowTheseApps
            ' Both values count minutes from midnight, giving 480 to 1080, a visible span of 600
            ' minutes.
            dbiCalendarSL1.TimeStart = 8 * 60 '' 8a.m.
            dbiCalendarSL1.TimeEnd = 18 * 60 '' 6p.m.

            ''in a running app should set the DayColumns and CalendarColumns props in
            ''the dbiCalendarSL1_Loaded event. 

            If appSettings.Keys.Count = 0 Then
                ' An empty settings store marks the first run. Both flags start False and Save
                ' writes them at once, so the next start takes the Else branch.
                appSettings.Add("Save2Isolated", False)
                appSettings.Add("Save2Local", False)
                appSettings.Save()

                LoadLocations()
                LoadContacts()
                ' Order matters: LoadAppointments looks up hospitals and doctors by city, so
                ' locations and contacts must be loaded first.
                LoadAppointments()

            Else
                ' True only after Save2IsolatedStorage has succeeded once. If the stored data then
                ' fails to load, LoadFromIsolatedStorage falls back to the demo data itself.
                If appSettings("Save2Isolated") = True Then
                    LoadFromIsolatedStorage()
                Else
                    LoadLocations()
                    LoadContacts()
                    LoadAppointments()
                End If
            End If

            ' One column per location, four with the demo data. No handler on this page changes
            ' DayColumns afterwards, even when the view switches to doctors.
            dbiCalendarSL1.DayColumns = dbiCalendarSL1.Locations.Count
            dbiCalendarSL1.CalendarColumns = dbiCalendarSL1.Locations.Count
            ' Hidden at start; Button_Click shows it again only for the week and month views.
            checkCalendarColumns.Visibility = Visibility.Collapsed
        End If
    End Sub

    Private Sub dbiCalendarSL1_BeforeUserDrawnNavigationArea(sender As System.Object, e As Dbi.SLControl.dbiCalendar.BeforeUserDrawnNavigationAreaEventArgs) Handles dbiCalendarSL1.BeforeUserDrawnNavigationArea
        ' The "dddd MMMM dd, yyyy" pattern spells out the full weekday name, full month name,
        ' two-digit day and four-digit year for both ends of the shown range.
        e.Text = "From " & Format(dbiCalendarSL1.DateStart, "dddd MMMM dd, yyyy") & " to " &
        Format(dbiCalendarSL1.DateEnd, "dddd MMMM dd, yyyy")
    End Sub

    ''' <summary>
    ''' Moves the shown range one period back or forward per arrow click, then puts the current Date
    ''' on its first day. In every branch the bound that moves toward the new range is assigned
    ''' first, so DateStart never lies after DateEnd between the two assignments.
    ''' </summary>
    Private Sub dbiCalendarSL1_NavigationButtonClick(sender As System.Object, e As Dbi.SLControl.dbiCalendar.NavigationButtonClickEventArgs) Handles dbiCalendarSL1.NavigationButtonClick
        Select Case dbiCalendarSL1.ViewType
            Case enumViewType.Day
                If e.Button = enumNavigationButton.RightArrow Then
                    ' Day view keeps a one-day range: the end steps forward one day and the start
                    ' is set equal to it.
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateEnd.AddDays(1)
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateEnd
                Else
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateStart.AddDays(-1)
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateStart
                End If
            Case enumViewType.Week
                If e.Button = enumNavigationButton.RightArrow Then
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateEnd.AddDays(7)
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateStart.AddDays(7)
                Else
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateStart.AddDays(-7)
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateEnd.AddDays(-7)

                End If
            Case enumViewType.Month
                If e.Button = enumNavigationButton.RightArrow Then
                    ' Month paging expects DateStart on the first of a month, as Button_Click sets
                    ' it. From the first of month M, DateEnd becomes the first of M+2 minus one
                    ' day (the last day of M+1), then DateStart becomes the first of M+1.
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateStart.AddMonths(2).AddDays(-1)
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateStart.AddMonths(1)
                Else
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateStart.AddMonths(-1)
                    ' Going back from the first of month M gives the first of M-1 and, from it,
                    ' the last day of M-1. AddMonths and AddDays(-1) handle months of 28 to 31
                    ' days.
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateStart.AddMonths(1).AddDays(-1)

                End If
        End Select
        ' The focus date always follows the new start, and it is what the Day, Week and Month
        ' buttons read when they rebuild the range.
        dbiCalendarSL1.Date = dbiCalendarSL1.DateStart
    End Sub


    ''' <summary>
    ''' One handler serves five buttons and picks the action by the button's Name string, so a
    ''' button renamed in the XAML no longer matches any case here. The view buttons only switch
    ''' AppointmentType. The period buttons switch ViewType and rebuild DateStart and DateEnd around
    ''' the calendar's current Date.
    ''' </summary>
    Private Sub Button_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles viewByHospitals.Click, viewByDoctors.Click, calendarByDay.Click, calendarByWeek.Click, calendarByMonth.Click
        Dim btn As Button = CType(sender, Button)
        Dim firstDate As Date
        Dim dtCalendarDate As Date
        Select Case btn.Name
            Case "viewByHospitals"
                dbiCalendarSL1.AppointmentType = enumAppointmentType.Location
            Case "viewByDoctors"
                dbiCalendarSL1.AppointmentType = enumAppointmentType.Contact
            Case "calendarByDay"
                dbiCalendarSL1.ViewType = enumViewType.Day
                ' If the new day lies after the current end, DateEnd moves first so DateStart
                ' never overtakes it; otherwise the start moves first and stays at or before the
                ' end.
                If dbiCalendarSL1.Date > dbiCalendarSL1.DateEnd Then
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.Date
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.Date
                Else
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.Date
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.Date
                End If
                checkCalendarColumns.Visibility = Windows.Visibility.Collapsed
            Case "calendarByWeek"
                dbiCalendarSL1.ViewType = enumViewType.Week
                ' Week view spans Monday to Sunday, seven days, unlike the five-day range set on
                ' first load. A Wednesday, for example, gives the Monday two days earlier and
                ' DateEnd on the following Sunday.
                firstDate = getFirstMonday(dbiCalendarSL1.Date)
                If firstDate > dbiCalendarSL1.DateEnd Then
                    dbiCalendarSL1.DateEnd = firstDate.AddDays(6)
                    dbiCalendarSL1.DateStart = firstDate
                Else
                    dbiCalendarSL1.DateStart = firstDate
                    dbiCalendarSL1.DateEnd = firstDate.AddDays(6)
                End If
                checkCalendarColumns.Visibility = Windows.Visibility.Visible
            Case "calendarByMonth"
                dbiCalendarSL1.ViewType = enumViewType.Month
                ' First day of Date's month, found by going back Day - 1 days: on the 17th,
                ' AddDays(-16) gives the 1st. DateEnd is then one month on less a day, the month's
                ' last day.
                dtCalendarDate = dbiCalendarSL1.Date.AddDays((dbiCalendarSL1.Date.Day * -1) + 1)
                If dtCalendarDate > dbiCalendarSL1.DateEnd Then
                    dbiCalendarSL1.DateEnd = dtCalendarDate.AddMonths(1).AddDays(-1)
                    dbiCalendarSL1.DateStart = dtCalendarDate
                Else
                    dbiCalendarSL1.DateStart = dtCalendarDate
                    dbiCalendarSL1.DateEnd = dtCalendarDate.AddMonths(1).AddDays(-1)
                End If
                checkCalendarColumns.Visibility = Windows.Visibility.Visible
        End Select
    End Sub


    Private Sub dbiCalendarSL1_AppointmentClick(sender As System.Object, e As Dbi.SLControl.dbiCalendar.AppointmentClickEventArgs) Handles dbiCalendarSL1.AppointmentClick
        ' Only a left-button double click opens the editor; single clicks and other buttons do
        ' nothing in this handler.
        If e.Button = System.Windows.Browser.MouseButtons.Left Then
            If e.MouseEvent.ClickCount = 2 Then
                ' Clears any selection, moves keyboard focus onto the Day button and releases the
                ' mouse before the dialog opens. The appointment button handler repeats the same
                ' three steps.
                dbiCalendarSL1.UnSelectAppointments(True)
                calendarByDay.Focus()
                dbiCalendarSL1.ReleaseMouse()

                ' The editor receives the clicked appointment as its DataContext plus the
                ' calendar's own Contacts, Locations and Appointments collections. The same four
                ' assignments appear in the other two handlers that open this dialog.
                Dim appointmentDetails As New VideoConferenceDetail(editMode.editAppointment)
                appointmentDetails.DataContext = e.Appointment
                appointmentDetails.calendarContacts = dbiCalendarSL1.Contacts
                appointmentDetails.calendarLocations = dbiCalendarSL1.Locations
                appointmentDetails.allAppointments = dbiCalendarSL1.Appointments
                appointmentDetails.Show()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the same edit dialog as a double click, without any button or click-count check. A
    ''' change to one path should be mirrored in the other.
    ''' </summary>
    Private Sub dbiCalendarSL1_AppButtonClick(sender As System.Object, e As Dbi.SLControl.dbiCalendar.AppButtonClickEventArgs) Handles dbiCalendarSL1.AppButtonClick
        dbiCalendarSL1.UnSelectAppointments(True)
        calendarByDay.Focus()
        dbiCalendarSL1.ReleaseMouse()

        Dim appointmentDetails As New VideoConferenceDetail(editMode.editAppointment)
        appointmentDetails.DataContext = e.Appointment
        appointmentDetails.calendarContacts = dbiCalendarSL1.Contacts
        appointmentDetails.calendarLocations = dbiCalendarSL1.Locations
        appointmentDetails.allAppointments = dbiCalendarSL1.Appointments
        appointmentDetails.Show()
    End Sub

    Private Sub dbiCalendarSL1_AfterTimeBlockSelect(sender As System.Object, e As Dbi.SLControl.dbiCalendar.AfterTimeBlockSelectEventArgs) Handles dbiCalendarSL1.AfterTimeBlockSelect
        ' e.Start and e.End are minutes from midnight, added to the calendar's current Date.
        ' Selections of 30 minutes or less are ignored: 540 to 600 (9:00 to 10:00) opens the
        ' dialog, 540 to 570 does not.
        If e.End - e.Start > 30 Then
            Dim dtStartMin As Date = dbiCalendarSL1.Date.AddMinutes(e.Start)
            Dim dtEndMin As Date = dbiCalendarSL1.Date.AddMinutes(e.End)
            Dim newApptItem As dbiAppointmentItem = New dbiAppointmentItem(dtStartMin, dtEndMin)

            Dim aContactItem As dbiContactItem = Nothing
            Dim aLocationItem As dbiLocationItem = Nothing
            Select Case dbiCalendarSL1.AppointmentType
                Case enumAppointmentType.Contact
                    ' e.Column is 1-based while the collections are 0-based, so column 1 maps to
                    ' Item(0). In the doctor view the column's doctor is paired with the first
                    ' hospital in the same City, and in the hospital view the other way round.
                    aContactItem = dbiCalendarSL1.Contacts.Item(e.Column - 1)
                    aLocationItem = getLocation(aContactItem.City, dbiCalendarSL1.Locations)
                Case enumAppointmentType.Location
                    aLocationItem = dbiCalendarSL1.Locations.Item(e.Column - 1)
                    aContactItem = getDoctor(aLocationItem.City)
            End Select
            newApptItem.Locations.Add(aLocationItem)
            newApptItem.Contacts.Add(aContactItem)
            ' The new item only reaches the dialog here; this handler never adds it to
            ' dbiCalendarSL1.Appointments itself.
            Dim newAppointment As VideoConferenceDetail = New VideoConferenceDetail(editMode.newAppointment)
            newAppointment.DataContext = newApptItem
            newAppointment.calendarContacts = dbiCalendarSL1.Contacts
            newAppointment.calendarLocations = dbiCalendarSL1.Locations
            newAppointment.allAppointments = dbiCalendarSL1.Appointments
            newAppointment.Show()
            ' Unlike the click handlers, selection is cleared and the mouse released after the
            ' dialog is shown, not before.
            dbiCalendarSL1.UnSelectAppointments(True)
            dbiCalendarSL1.ReleaseMouse()
        End If
    End Sub

    ''' <summary>
    ''' Only in Day view and only for appointments longer than 30 minutes, adds a line of
    ''' participants above the appointment's own text. The hospital view lists cities and the doctor
    ''' view lists doctor titles; all other appointments keep their default text.
    ''' </summary>
    Private Sub dbiCalendarSL1_BeforeUserDrawnAppointment(sender As System.Object, e As Dbi.SLControl.dbiCalendar.BeforeUserDrawnAppointmentEventArgs) Handles dbiCalendarSL1.BeforeUserDrawnAppointment
        If dbiCalendarSL1.ViewType = enumViewType.Day Then
            Dim appointmentLength As TimeSpan = e.Appointment.End.Subtract(e.Appointment.Start)
            If appointmentLength.TotalMinutes > 30 Then
                Dim contactSubString As String = ""
                Select Case dbiCalendarSL1.AppointmentType
                    Case enumAppointmentType.Location
                        For Each aLocation As dbiLocationItem In e.Appointment.Locations
                            contactSubString &= aLocation.City & ", "
                        Next
                    Case enumAppointmentType.Contact
                        For Each contact As dbiContactItem In e.Appointment.Contacts
                            contactSubString &= contact.Title.Trim & ", "
                        Next
                End Select
                ' Each name is followed by ", ", so the last two characters are cut: "Miami, New
                ' York, " becomes "Miami, New York". With no names the string stays empty, and the
                ' text then starts with an empty line.
                If contactSubString.Length > 2 Then
                    contactSubString = contactSubString.Remove(contactSubString.Length - 2)
                End If

                e.Text = contactSubString & vbCrLf & e.Appointment.Text

                ''can also change the background, foreground
                ''and a number of other color properties here
                ''give it a try in your app, its fun

                ''could also test e.Appointment.Text
                ''and based on the description of an appt
                ''we could assign two different brushes
                ''for the background and check for an 
                ''image as well if needed
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the paired collection in step after an appointment moves to another column in Day
    ''' view. Example in doctor view: the demo appointment moves from the Miami doctor's column to
    ''' the Seattle doctor's. The old contacts are the Miami and New York doctors, the new ones the
    ''' Seattle and New York doctors. baseC is the Miami doctor, so the Miami location is removed
    ''' and the Seattle location, found by the new doctor's city, is added.
    ''' </summary>
    Private Sub dbiCalendarSL1_AfterAppointmentChange(sender As System.Object, e As Dbi.SLControl.dbiCalendar.AfterAppointmentChangeEventArgs) Handles dbiCalendarSL1.AfterAppointmentChange
        If dbiCalendarSL1.ViewType = enumViewType.Day Then

            Select Case dbiCalendarSL1.AppointmentType
                Case enumAppointmentType.Contact
                    ' True asks for the contact that left the appointment. Nothing means no
                    ' contact changed, for example when only the time moved, and then both
                    ' collections stay as they are.
                    Dim baseC As dbiContactItem = compareContacts(e.OriginalAppointment.Contacts, e.Appointment.Contacts, True)
                    If baseC IsNot Nothing Then
                        ''let's say the radNumController was funny the
                        ''contact stayed the same but now they are
                        ''working a different location, when this
                        ''situation occurs in this example, the Appointment.Locations
                        ''collection only has one item as it is set this way in the mockup
                        ''so just going to remove the original location that contact
                        ''had, then get the location of the next contact passing in
                        ''the calendar collections of contacts and locations
                        Dim aLocation As dbiLocationItem = getLocation(baseC.City, dbiCalendarSL1.Locations)
                        e.Appointment.Locations.Remove(aLocation)
                        ' False asks for the contact that was added: the first in the new
                        ' collection that is absent from the old one.
                        ' Nothing when the new column's doctor was on the appointment already,
                        ' and then their location is there too.
                        Dim contact As dbiContactItem = compareContacts(e.OriginalAppointment.Contacts, e.Appointment.Contacts, False)
                        If contact IsNot Nothing Then e.Appointment.Locations.Add(getLocation(contact.City, dbiCalendarSL1.Locations))
                    End If
                Case enumAppointmentType.Location
                    ' Same pattern for the hospital view: the doctor of the hospital that left is
                    ' removed, and the doctor of the hospital that was added is added, both found
                    ' by City.
                    Dim baseL As dbiLocationItem = compareLocations(e.OriginalAppointment.Locations, e.Appointment.Locations, True)
                    If baseL IsNot Nothing Then
                        ''let's say the radNumController was funny the
                        ''location stayed the same but now they are
                        ''working a different doctor, when this
                        ''situation occurs in this example, the Appointment.Contacts
                        ''collection only has one item as it is set this way in the mockup
                        ''so just going to remove the original doctor that location
                        ''had, then get the doctor of the next location passing in
                        ''the calendar collections of contacts and locations
                        Dim aContact As dbiContactItem = getDoctor(baseL.City)
                        e.Appointment.Contacts.Remove(aContact)
                        Dim location As dbiLocationItem = compareLocations(e.OriginalAppointment.Locations, e.Appointment.Locations, False)
                        If location IsNot Nothing Then e.Appointment.Contacts.Add(getDoctor(location.City))

                    End If
            End Select
        End If

    End Sub


    Private Sub checkCalendarColumns_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles checkCalendarColumns.Checked
        ' One calendar column instead of one per location; the check box is visible only in week
        ' and month views.
        dbiCalendarSL1.CalendarColumns = 1
    End Sub

    Private Sub checkCalendarColumns_Unchecked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles checkCalendarColumns.Unchecked
        ' Restores the count from Locations whatever AppointmentType is shown; with the demo data
        ' there are four of each.
        dbiCalendarSL1.CalendarColumns = dbiCalendarSL1.Locations.Count
    End Sub

    Private Sub saveChanges_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles saveChanges.Click
        ' The window receives this page. The page's public save and load methods take no
        ' arguments, so holding the instance is enough to call them.
        Dim saveCalendarWindow As SaveCalendar = New SaveCalendar(Me)
        saveCalendarWindow.Show()
    End Sub

    ''' <summary>
    ''' Builds the four demo hospitals and replaces the calendar's locations with them. The add
    ''' order fixes the column order that e.Column indexes in AfterTimeBlockSelect. Each City must
    ''' match a doctor's City from LoadContacts for the pairing lookups to find anything.
    ''' </summary>
    Public Sub LoadLocations()
        ' Alpha 60 of 255 gives a translucent dark shade. Only the second and fourth locations get
        ' it, with white titles, so shaded and plain columns alternate.
        Dim locationBrush As SolidColorBrush = New SolidColorBrush(Color.FromArgb(60, 0, 0, 0))
        Dim locationForeground As SolidColorBrush = New SolidColorBrush(Color.FromArgb(255, 255, 255, 255))
        Dim NYHospital As dbiLocationItem = New dbiLocationItem
        NYHospital.Title = "Mercy Hospital"
        NYHospital.City = "New York"
        NYHospital.State = "New York"
        NYHospital.EntryID = "Mercy"

        Dim dcHospital As dbiLocationItem = New dbiLocationItem
        dcHospital.Title = "Washington General Hospital"
        dcHospital.City = "Washington"
        dcHospital.State = "D.C."
        dcHospital.EntryID = "WashingtonGeneral"
        dcHospital.CalendarBackground = locationBrush
        dcHospital.TitleForeground = locationForeground

        Dim seattleHospital As dbiLocationItem = New dbiLocationItem
        seattleHospital.Title = "Sacred Heart Hospital"
        seattleHospital.City = "Seattle"
        seattleHospital.State = "Washington"
        seattleHospital.EntryID = "SacredHeart"

        Dim miamiHospital As dbiLocationItem = New dbiLocationItem
        miamiHospital.Title = "Miami Medical Center"
        miamiHospital.City = "Miami"
        miamiHospital.State = "Florida"
        miamiHospital.EntryID = "MiamiMedical"
        miamiHospital.CalendarBackground = locationBrush
        miamiHospital.TitleForeground = locationForeground

        ' Cleared first so that calling this again, as the fallback after a failed load does, does
        ' not duplicate the columns.
        dbiCalendarSL1.Locations.Clear()
        dbiCalendarSL1.Locations.Add(NYHospital)
        dbiCalendarSL1.Locations.Add(dcHospital)
        dbiCalendarSL1.Locations.Add(seattleHospital)
        dbiCalendarSL1.Locations.Add(miamiHospital)
    End Sub

    ''' <summary>
    ''' Builds the four demo doctors, one per hospital city, and replaces the calendar's contacts
    ''' with them. Order and shading match LoadLocations, so both views show the same city in the
    ''' same column.
    ''' </summary>
    Public Sub LoadContacts()
        Dim contactBrush As SolidColorBrush = New SolidColorBrush(Color.FromArgb(60, 0, 0, 0))
        Dim contactForeground As SolidColorBrush = New SolidColorBrush(Color.FromArgb(255, 255, 255, 255))
        Dim alexContact As dbiContactItem = New dbiContactItem
        alexContact.FirstName = "Alex"
        alexContact.LastName = "Smith"
        ' Title is the text shown for a doctor in Day view appointments, where it is trimmed
        ' before use.
        alexContact.Title = "Dr. " & alexContact.FirstName & " " & alexContact.LastName
        alexContact.CompanyName = "Mercy Hospital"
        alexContact.City = "New York"
        alexContact.State = "New York"
        alexContact.EntryID = "AlexSmith"


        Dim margeryContact As dbiContactItem = New dbiContactItem
        margeryContact.FirstName = "Margery"
        margeryContact.LastName = "Williams"
        margeryContact.Title = "Dr." & margeryContact.FirstName & " " & margeryContact.LastName
        margeryContact.CompanyName = "Washington General Hospital"
        margeryContact.City = "Washington"
        margeryContact.State = "D.C."
        margeryContact.EntryID = "MargeryWilliams"
        margeryContact.CalendarBackground = contactBrush
        margeryContact.TitleForeground = contactForeground

        Dim simonContact As dbiContactItem = New dbiContactItem
        simonContact.FirstName = "Simon"
        simonContact.LastName = "Traverse"
        simonContact.Title = "Dr." & simonContact.FirstName & " " & simonContact.LastName
        simonContact.CompanyName = "Sacred Heart Hospital"
        simonContact.City = "Seattle"
        simonContact.State = "Washington"
        simonContact.EntryID = "SimonTraverse"

        Dim kathleenContact As dbiContactItem = New dbiContactItem
        kathleenContact.FirstName = "Kathleen"
        kathleenContact.LastName = "Granger"
        kathleenContact.Title = "Dr." & kathleenContact.FirstName & " " & kathleenContact.LastName

        kathleenContact.CompanyName = "Miami Medical Center"
        kathleenContact.City = "Miami"
        kathleenContact.State = "Florida"
        kathleenContact.EntryID = "KathleenGranger"
        kathleenContact.CalendarBackground = contactBrush
        kathleenContact.TitleForeground = contactForeground


        ' Cleared for the same reason as the locations, so repeated calls do not duplicate
        ' doctors.
        dbiCalendarSL1.Contacts.Clear()
        dbiCalendarSL1.Contacts.Add(alexContact)
        dbiCalendarSL1.Contacts.Add(margeryContact)
        dbiCalendarSL1.Contacts.Add(simonContact)
        dbiCalendarSL1.Contacts.Add(kathleenContact)
    End Sub

    ''' <summary>
    ''' Seeds one appointment from 9:00 to 10:00 on DateStart, linking two hospitals and their
    ''' doctors by city. It must run after LoadLocations, after LoadContacts and after DateStart is
    ''' set; otherwise the lookups return Nothing or the hour lands on another day.
    ''' </summary>
    Public Sub LoadAppointments()

        Dim appointment01 As New dbiAppointmentItem
        appointment01.Start = dbiCalendarSL1.DateStart.AddHours(9)
        appointment01.End = dbiCalendarSL1.DateStart.AddHours(10)

        ' Each hospital is added next to its own doctor. An appointment with two pairs therefore
        ' shows both cities in the hospital view and both doctors in the doctor view.
        appointment01.Locations.Add(getLocation("Miami", dbiCalendarSL1.Locations))
        appointment01.Contacts.Add(getDoctor("Miami"))

        appointment01.Locations.Add(getLocation("New York", dbiCalendarSL1.Locations))
        appointment01.Contacts.Add(getDoctor("New York"))

        appointment01.Text = "Post Operative Follow Up Review"

        dbiCalendarSL1.Appointments.Clear()
        dbiCalendarSL1.Appointments.Add(appointment01)
    End Sub

    ''' <summary>
    ''' Returns the first location whose City equals city2Get, or Nothing when none matches or the
    ''' collection is empty. It is Shared and works on whatever collection is passed in. The
    ''' deferred query is evaluated once by Count and again by ElementAt.
    ''' </summary>
    Public Shared Function getLocation(ByVal city2Get As String,
                                       ByVal locations2Use As dbiLocationItemCollection) As dbiLocationItem
        Dim locations = From allLocations In locations2Use
                    Where allLocations.City = city2Get
                    Select (allLocations)
        If locations.Count > 0 Then
            Return locations.ElementAt(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Same lookup as getLocation but always against dbiCalendarSL1.Contacts. With several doctors
    ''' in a city, only the first in collection order is ever returned.
    ''' </summary>
    Public Function getDoctor(ByVal city2Get As String) As dbiContactItem
        Dim aDoctors = From allDoctors In dbiCalendarSL1.Contacts
                    Where allDoctors.City = city2Get
                    Select (allDoctors)

        If aDoctors.Count > 0 Then
            Return aDoctors.ElementAt(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Maps a date to the Monday that starts its display week: Sunday moves forward one day, and
    ''' any other day walks back. Saturday gives the Monday five days earlier; a Monday returns
    ''' itself without entering the loop.
    ''' </summary>
    Public Function getFirstMonday(ByVal dateInWeek As Date) As Date
        ''this function to get aroung the first monday issue
        ''as the calendar does nto show Sat and Sun
        ''can always override the daysperweek property (7 is default)
        ''but this can help as well
        Dim firstDate As Date = dateInWeek
        If firstDate.DayOfWeek = DayOfWeek.Sunday Then
            firstDate = dateInWeek.AddDays(1)
        Else
            Do While firstDate.DayOfWeek <> DayOfWeek.Monday
                firstDate = firstDate.AddDays(-1)
            Loop
        End If
        Return firstDate
    End Function

    ''' <summary>
    ''' Finds the contact that differs between the two collections, judged by each collection's
    ''' Contains. With returnOriginalContact True it returns the first old item missing from the new
    ''' collection; with False, the first new item missing from the old one. It returns Nothing when
    ''' every item is still present, including when both are empty.
    ''' </summary>
    Public Function compareContacts(ByVal contactsB4Change As dbiContactItemCollection, ByVal contactsAftRChange As dbiContactItemCollection, ByVal returnOriginalContact As Boolean) As dbiContactItem
        ''added third param for this function to determine if returning the original contact
        ''or the contact that replaced the original contact
        ''if it is the original contact just comparing contacts from the original appointment before the change
        ''need to make sure usercontrol comparison also occurs to see if two contact usercontrols that allow more than one
        ''contact per uc are not the same control

        Dim origContact As dbiContactItem = Nothing
        If returnOriginalContact = True Then
            For Each contact In contactsB4Change
                If contactsAftRChange.Contains(contact) = False Then
                    origContact = contact
                    Exit For
                End If
            Next
        Else
            For Each contact In contactsAftRChange
                If contactsB4Change.Contains(contact) = False Then
                    origContact = contact
                    Exit For
                End If
            Next
        End If
        Return origContact
    End Function

    ''' <summary>
    ''' Location counterpart of compareContacts. True returns the first old location missing from
    ''' the new collection, False the first new one missing from the old, and Nothing if there is
    ''' none.
    ''' </summary>
    Public Function compareLocations(ByVal locationsB4Change As dbiLocationItemCollection, ByVal locationsAftRChange As dbiLocationItemCollection, ByVal returnOriginalLocation As Boolean) As dbiLocationItem
        ''if returning original location, just comparing locations from original appointment before the change
        Dim origLocation As dbiLocationItem = Nothing
        If returnOriginalLocation Then
            For Each location In locationsB4Change
                If locationsAftRChange.Contains(location) = False Then
                    origLocation = location
                    Exit For
                End If
            Next
        Else
            For Each location In locationsAftRChange
                If locationsB4Change.Contains(location) = False Then
                    origLocation = location
                    Exit For
                End If
            Next
        End If
        Return origLocation
    End Function

    ''' <summary>
    ''' Loads the saved calendar; on any returned error it reports the error and rebuilds the demo
    ''' data instead. It then switches to Day view on the earliest appointment before today, or on
    ''' today if none is earlier.
    ''' </summary>
    Public Sub LoadFromIsolatedStorage()
        Dim errloadingiso As Exception = Nothing
        errloadingiso = myCalendarDB.LoadAllFromIsolatedStorage()
        If errloadingiso Is Nothing = False Then
            MessageBox.Show(errloadingiso.Message & vbCrLf & vbCrLf &
            "Loading demo data.")
            LoadLocations()
            LoadContacts()
            LoadAppointments()

        End If

        Dim dtEarliestAppointment As Date = Today()

        ' Example: with appointments three and ten days ago plus one tomorrow, the scan starts at
        ' today, lowers the value twice and ends on the one ten days ago.
        For Each appointment As dbiAppointmentItem In dbiCalendarSL1.Appointments
            If appointment.Start.Date < dtEarliestAppointment Then
                dtEarliestAppointment = appointment.Start.Date
            End If
        Next

        dbiCalendarSL1.ViewType = enumViewType.Day
        ' Same end-first rule as the navigation handlers, so DateStart never lies after DateEnd
        ' between the two assignments.
        If dbiCalendarSL1.DateEnd < dtEarliestAppointment Then
            dbiCalendarSL1.DateEnd = dtEarliestAppointment
            dbiCalendarSL1.DateStart = dtEarliestAppointment
        Else
            dbiCalendarSL1.DateStart = dtEarliestAppointment
            dbiCalendarSL1.DateEnd = dtEarliestAppointment
        End If
        dbiCalendarSL1.Date = dtEarliestAppointment
    End Sub

    ''' <summary>
    ''' On success, sets the flag that makes the Loaded handler read isolated storage on the next
    ''' start. On failure only the message is shown and the flag keeps its value.
    ''' IsolatedStorageSettings writes its values at application exit unless Save is called earlier.
    ''' </summary>
    Public Sub Save2IsolatedStorage()

        Dim errSave2Iso As Exception = Nothing

        errSave2Iso = myCalendarDB.SaveAll2IsolatedStorage()
        If errSave2Iso IsNot Nothing Then
            MessageBox.Show(errSave2Iso.Message)
        Else
            appSettings("Save2Isolated") = True
        End If


    End Sub

    Public Sub Save2LocalStorage()
        Dim errLocalSave As Exception = Nothing

        Dim strDirectoryName As String
        ' Builds a new folder name per save: "VCScheduler", the current culture's month
        ' abbreviation with day and year, then hour and minute with two digits each. So 14:30
        ' gives "-1430" and 9:05 gives "-0905".
        strDirectoryName = "VCScheduler" & Now.ToString("MMMddyyyy") & "-" & Now.Hour.ToString("00") & Now.Minute.ToString("00")

        errLocalSave = myCalendarDB.SaveAll2LocalDirectory(strDirectoryName)
        If errLocalSave IsNot Nothing Then
            MessageBox.Show(errLocalSave.Message)
        Else
            ' Set only on success; the Loaded handler reads only the Save2Isolated flag.
            appSettings("Save2Local") = True

        End If
    End Sub

    ''' <summary>
    ''' Takes no folder name, unlike the save. Only a failure is acted on, with a message; success
    ''' is not acted on here.
    ''' </summary>
    Public Sub LoadFromLocalStorage()
        Dim errLoadingLocal As Exception = Nothing
        errLoadingLocal = myCalendarDB.LoadAllFromLocalDirectory()
        If errLoadingLocal IsNot Nothing Then
            MessageBox.Show(errLoadingLocal.Message)
        Else
            ''the directory name and data from the database is now
            ''loaded up ok, do something
        End If
    End Sub

End Class
