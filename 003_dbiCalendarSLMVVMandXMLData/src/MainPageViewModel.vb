Imports Dbi.SLControl
Imports Dbi.SLControl.dbiCalendar
Imports Dbi.PageMessage
Imports System.IO.IsolatedStorage
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Holds everything the calendar screen binds to as dependency properties: the current view, the
''' visible date range, the focus date and the appointment, contact, location, task and custom-area
''' collections. Each property change raises PropertyChanged through one shared callback. The class
''' also handles the screen's buttons, its navigation and its storage events, filling the
''' collections with sample data when it is built and again whenever a storage load fails.
''' </summary>
Public Class MainPageViewModel
    Inherits DependencyObject

    Public Property selectedAppointment As dbiAppointmentItem
    Public Property appointment4Detail As dbiAppointmentItem
    Public Property contact4Detail As dbiContactItem
    Public Property task4Detail As dbiTaskItem
    Public Property location4Detail As dbiLocationItem
    Public Property mydbiCalendarSL As dbiCalendarSL

    ''' <summary>
    ''' Like every vm* property below, this one only wraps GetValue and SetValue on its paired
    ''' property object. That property object is created in the first New, so the wrappers must not
    ''' be used before New has registered it.
    ''' </summary>
    Public Property vmSelectedView As enumViewType
        Get
            Return GetValue(vmSelectedViewProperty)
        End Get
        Set(ByVal value As enumViewType)
            SetValue(vmSelectedViewProperty, value)
        End Set
    End Property
    Public Shared Property vmSelectedViewProperty As DependencyProperty
    Public Property vmViewSetting As String
        Get
            Return GetValue(vmViewSettingProperty)
        End Get
        Set(ByVal value As String)
            SetValue(vmViewSettingProperty, value)
        End Set
    End Property
    Public Shared Property vmViewSettingProperty As DependencyProperty
    Public Property vmCalendarStart As Date
        Get
            Return GetValue(vmCalendarStartProperty)
        End Get
        Set(ByVal value As Date)
            SetValue(vmCalendarStartProperty, value)
        End Set
    End Property
    Public Shared Property vmCalendarStartProperty As DependencyProperty
    Public Property vmCalendarEnd As Date
        Get
            Return GetValue(vmCalendarEndProperty)
        End Get
        Set(ByVal value As Date)
            SetValue(vmCalendarEndProperty, value)
        End Set
    End Property
    Public Shared Property vmCalendarEndProperty As DependencyProperty
    Public Property vmCalendarDate As Date
        Get
            Return GetValue(vmCalendarDateProperty)
        End Get
        Set(ByVal value As Date)
            SetValue(vmCalendarDateProperty, value)
        End Set
    End Property
    Public Shared Property vmCalendarDateProperty As DependencyProperty
    Public Property vmAppointments As dbiAppointmentItemCollection
        Get
            Return GetValue(vmAppointmentsProperty)
        End Get
        Set(ByVal value As dbiAppointmentItemCollection)
            SetValue(vmAppointmentsProperty, value)
        End Set
    End Property
    Public Shared Property vmAppointmentsProperty As DependencyProperty
    Public Property vmContacts As dbiContactItemCollection
        Get
            Return GetValue(vmContactsProperty)
        End Get
        Set(ByVal value As dbiContactItemCollection)
            SetValue(vmContactsProperty, value)
        End Set
    End Property
    Public Shared Property vmContactsProperty
    Public Property vmLocations As dbiLocationItemCollection
        Get
            Return GetValue(vmLocationsProperty)
        End Get
        Set(ByVal value As dbiLocationItemCollection)
            SetValue(vmLocationsProperty, value)
        End Set
    End Property
    Public Shared Property vmLocationsProperty
    Public Property vmCustomAreas As dbiCustomAreaCollection
        Get
            Return GetValue(vmCustomAreasProperty)
        End Get
        Set(ByVal value As dbiCustomAreaCollection)
            SetValue(vmCustomAreasProperty, value)
        End Set
    End Property
    Public Shared Property vmCustomAreasProperty
    Public Property vmTasks As dbiTaskItemCollection
        Get
            Return GetValue(vmTasksProperty)
        End Get
        Set(ByVal value As dbiTaskItemCollection)
            SetValue(vmTasksProperty, value)
        End Set
    End Property
    Public Shared Property vmTasksProperty
    Public Property vmDayViewColumns As Integer
        Get
            Return GetValue(vmDayViewColumnsProperty)
        End Get
        Set(ByVal value As Integer)
            SetValue(vmDayViewColumnsProperty, value)
        End Set
    End Property
    Public Shared Property vmDayViewColumnsProperty
    Public Property vmAllDayLabelVisibility As Visibility
        Get
            Return GetValue(vmAllDayLabelVisibilityProperty)
        End Get
        Set(ByVal value As Visibility)
            SetValue(vmAllDayLabelVisibilityProperty, value)
        End Set
    End Property
    Public Shared Property vmAllDayLabelVisibilityProperty
    ''' <summary>
    ''' Raised by dbiCalendarPropertyChanged with the CLR property name, so any listener on this
    ''' event hears about every change made through the dependency properties.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler
    Protected Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
    ''' <summary>
    ''' One PropertyChangedCallback is shared by every property registered in New. It finds which
    ''' property changed by comparing e.Property with the class's property objects, then raises
    ''' PropertyChanged with the matching wrapper name. A property left out of this chain still
    ''' stores its value but raises no PropertyChanged.
    ''' </summary>
    Private Shared Sub dbiCalendarPropertyChanged(ByVal d As DependencyObject, _
                                    ByVal e As System.Windows.DependencyPropertyChangedEventArgs)
        Dim calendarModel As MainPageViewModel = CType(d, MainPageViewModel)
        If e.Property Is vmAppointmentsProperty Then
            calendarModel.NotifyPropertyChanged("vmAppointments")
        End If
        If e.Property Is vmContactsProperty Then
            calendarModel.NotifyPropertyChanged("vmContacts")
        End If

        If e.Property Is vmLocationsProperty Then
            calendarModel.NotifyPropertyChanged("vmLocations")
        End If
        If e.Property Is vmCustomAreasProperty Then
            calendarModel.NotifyPropertyChanged("vmCustomAreas")
        End If
        If e.Property Is vmTasksProperty Then
            calendarModel.NotifyPropertyChanged("vmTasks")
        End If


        If e.Property Is vmSelectedViewProperty Then
            calendarModel.NotifyPropertyChanged("vmSelectedView")
        End If
        If e.Property Is vmDayViewColumnsProperty Then
            calendarModel.NotifyPropertyChanged("vmDayViewColumns")
        End If
        If e.Property Is vmCalendarStartProperty Then
            calendarModel.NotifyPropertyChanged("vmCalendarStart")
        End If
        If e.Property Is vmCalendarEndProperty Then
            calendarModel.NotifyPropertyChanged("vmCalendarEnd")
        End If
        If e.Property Is vmCalendarDateProperty Then
            calendarModel.NotifyPropertyChanged("vmCalendarDate")
        End If
        If e.Property Is vmViewSettingProperty Then
            calendarModel.NotifyPropertyChanged("vmViewSetting")
        End If
        If e.Property Is vmAllDayLabelVisibilityProperty Then
            calendarModel.NotifyPropertyChanged("vmAllDayLabelVisibility")
        End If
    End Sub
    Private WithEvents myCalendarDB As dbiCalendarSLDB.dbiCalendarSLDB
    Public appSettings As IsolatedStorageSettings
    Public Sub New()
        ' The properties are registered once, by the first instance; a page built again uses
        ' the same ones.
        If vmSelectedViewProperty Is Nothing Then
            ' Registration sets each property's default: the first enum value for the view, "Month
            ' View" for the view setting, the current month for the range, and empty collections for
            ' the data.
            vmSelectedViewProperty = DependencyProperty.Register("vmSelectedView", GetType(enumViewType), GetType(MainPageViewModel), _
                                        New PropertyMetadata(CType(Nothing, enumViewType), AddressOf dbiCalendarPropertyChanged))
            vmViewSettingProperty = DependencyProperty.Register("vmViewSetting", GetType(String), GetType(MainPageViewModel), _
                New PropertyMetadata("Month View", AddressOf dbiCalendarPropertyChanged))
            vmCalendarStartProperty = DependencyProperty.Register("vmCalendarStart", GetType(Date), GetType(MainPageViewModel), _
                                        New PropertyMetadata(New Date(Today.Year, Today.Month, 1), AddressOf dbiCalendarPropertyChanged))
            ' The default end is the last day of the current month, because AddMonths(1).AddDays(-1)
            ' from the 1st lands on the month's final day, which is 30 for a 30-day month. It reads
            ' vmCalendarStart, so it must stay after the start property is registered; the getter then
            ' returns that property's default.
            vmCalendarEndProperty = DependencyProperty.Register("vmCalendarEnd", GetType(Date), GetType(MainPageViewModel), _
                                        New PropertyMetadata(New Date(vmCalendarStart.Year, vmCalendarStart.Month, vmCalendarStart.AddMonths(1).AddDays(-1).Date.Day), AddressOf dbiCalendarPropertyChanged))
            ' Today has no time part, so the default focus date is midnight of the current day.
            vmCalendarDateProperty = DependencyProperty.Register("vmCalendarDate", GetType(Date), GetType(MainPageViewModel), _
                                        New PropertyMetadata(New Date(Today.ToLocalTime.Ticks), AddressOf dbiCalendarPropertyChanged))
            vmAppointmentsProperty = DependencyProperty.Register("vmAppointments", GetType(dbiAppointmentItemCollection), GetType(MainPageViewModel), _
                                        New PropertyMetadata(New dbiAppointmentItemCollection, AddressOf dbiCalendarPropertyChanged))

            vmContactsProperty = DependencyProperty.Register("vmContacts", GetType(dbiContactItemCollection), GetType(MainPageViewModel), _
                                        New PropertyMetadata(New dbiContactItemCollection, AddressOf dbiCalendarPropertyChanged))

            vmLocationsProperty = DependencyProperty.Register("vmLocations", GetType(dbiLocationItemCollection), GetType(MainPageViewModel), _
                                        New PropertyMetadata(New dbiLocationItemCollection, AddressOf dbiCalendarPropertyChanged))
            vmCustomAreasProperty = DependencyProperty.Register("vmCustomAreas", GetType(dbiCustomAreaCollection), GetType(MainPageViewModel), _
                                        New PropertyMetadata(New dbiCustomAreaCollection, AddressOf dbiCalendarPropertyChanged))

            vmTasksProperty = DependencyProperty.Register("vmTasks", GetType(dbiTaskItemCollection), GetType(MainPageViewModel), _
                                        New PropertyMetadata(New dbiTaskItemCollection, AddressOf dbiCalendarPropertyChanged))
            ' A day view shows one column until updateCalendarView sets 5 for "Work Week" or 7 for
            ' "Week".
            vmDayViewColumnsProperty = DependencyProperty.Register("vmDayViewColumns", GetType(Integer), GetType(MainPageViewModel), _
                                        New PropertyMetadata(1, AddressOf dbiCalendarPropertyChanged))
            vmAllDayLabelVisibilityProperty = DependencyProperty.Register("vmAllDayLabelVisibility", GetType(Visibility), GetType(MainPageViewModel), _
                                        New PropertyMetadata(Visibility.Collapsed, AddressOf dbiCalendarPropertyChanged))
        End If

        ' On first run, when application settings hold no keys at all, both save flags are seeded
        ' as False and written at once. The save methods later flip these same keys to True.
        appSettings = IsolatedStorageSettings.ApplicationSettings
        If appSettings.Keys.Count = 0 Then
            appSettings.Add("Save2Isolated", False)
            appSettings.Add("Save2Local", False)
            appSettings.Save()
        End If

        ' Order matters: LoadAppointments indexes into the contact, task and location collections,
        ' so those three must be filled first.
        LoadContacts()
        LoadTasks()
        LoadLocations()
        LoadAppointments()
    End Sub
    Public Sub dbiCalendarSL1_Loaded(sender As Object, e As RoutedEventArgs)
        ' The calendar control passes itself as the sender. Keeping it here lets
        ' updateCalendarView read its current DateStart and DateEnd.
        mydbiCalendarSL = CType(sender, dbiCalendarSL)
        '                                                                                                           UserName..future foreign key
        myCalendarDB = New dbiCalendarSLDB.dbiCalendarSLDB(mydbiCalendarSL, "")
        myCalendarDB.SaveCompleteMessage = True
        myCalendarDB.LoadCompleteMessage = True
    End Sub
 
    ''' <summary>
    ''' The button's Tag must be one of the strings updateCalendarView matches: "Day", "Work Week",
    ''' "Week", "Week View" or "Month View". Any other Tag leaves the view type unchanged and keeps
    ''' the control's current dates.
    ''' </summary>
    Public Sub SetCalendarView(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim btn As Button = CType(sender, Button)
        vmViewSetting = btn.Tag
        Call updateCalendarView(vmViewSetting)
    End Sub
    Public Sub XMLDatabase_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' The dialog gets this view model, so it can reach the public load and save methods.
        Dim x As New XMLDialog(Me)
        x.Show()
    End Sub
    ''' <summary>
    ''' Shifts the visible range by one view unit. Each branch assigns end before start when moving
    ''' forward and start before end when moving back, so start is never after end between the two
    ''' assignments. An unmatched view setting shifts nothing.
    ''' </summary>
    Public Sub NavigationButtonClick(ByVal sender As Object, ByVal e As dbiCalendar.NavigationButtonClickEventArgs)
        Select Case vmViewSetting
            Case "Day"
                If e.Button = enumNavigationButton.vs_NextButton Then
                    ' Going forward one day, end moves first, then start copies it, so both hold
                    ' the same single day.
                    vmCalendarEnd = vmCalendarEnd.AddDays(1)
                    vmCalendarStart = vmCalendarEnd
                Else
                    vmCalendarStart = vmCalendarStart.AddDays(-1)
                    vmCalendarEnd = vmCalendarStart
                End If
            ' "Work Week", "Week" and "Week View" all move both ends by 7 days and keep the
            ' range's length, whether that is 5 or 7 days.
            Case "Work Week"
                If e.Button = enumNavigationButton.vs_NextButton Then
                    vmCalendarEnd = vmCalendarEnd.AddDays(7)
                    vmCalendarStart = vmCalendarStart.AddDays(7)
                Else
                    vmCalendarStart = vmCalendarStart.AddDays(-7)
                    vmCalendarEnd = vmCalendarEnd.AddDays(-7)
                End If
            Case "Week"
                If e.Button = enumNavigationButton.vs_NextButton Then
                    vmCalendarEnd = vmCalendarEnd.AddDays(7)
                    vmCalendarStart = vmCalendarStart.AddDays(7)
                Else
                    vmCalendarStart = vmCalendarStart.AddDays(-7)
                    vmCalendarEnd = vmCalendarEnd.AddDays(-7)
                End If
            Case "Week View"
                If e.Button = enumNavigationButton.vs_NextButton Then
                    vmCalendarEnd = vmCalendarEnd.AddDays(7)
                    vmCalendarStart = vmCalendarStart.AddDays(7)
                Else
                    vmCalendarStart = vmCalendarStart.AddDays(-7)
                    vmCalendarEnd = vmCalendarEnd.AddDays(-7)
                End If
            Case "Month View"
                If e.Button = enumNavigationButton.vs_NextButton Then
                    ' Start is on the 1st here, so two months ahead minus one day is the last day
                    ' of the next month; with start on the 1st of a 31-day month followed by a
                    ' 30-day month, end becomes the 30th of that next month.
                    vmCalendarEnd = vmCalendarStart.AddMonths(2).AddDays(-1)
                    vmCalendarStart = vmCalendarStart.AddMonths(1)
                Else
                    vmCalendarStart = vmCalendarStart.AddMonths(-1)
                    ' This end is computed from the new start, so it is always the last day of the
                    ' month just stepped back into.
                    vmCalendarEnd = vmCalendarStart.AddMonths(1).AddDays(-1)
                End If
        End Select
        ' The focus date follows the new start. This handler does not call updateCalendarView; it
        ' sets the range directly.
        vmCalendarDate = vmCalendarStart
    End Sub
    ''' <summary>
    ''' Opens the detail dialog for the clicked appointment.
    ''' </summary>
    Public Sub AppButtonClick(ByVal sender As Object, ByVal e As dbiCalendar.AppButtonClickEventArgs)

        Dim apt As New ApptDetail()
        ' appointment4Detail is set before DataContext, so the dialog's bindings see the clicked
        ' appointment when they first resolve.
        Me.appointment4Detail = e.Appointment
        apt.DataContext = Me 'REMEMBER THIS CODE Points XML dataroot to the current instance of this class
        ' The dialog receives the view model's own collection properties rather than freshly built
        ' lists.
        apt.calendarContacts = Me.vmContacts
        apt.calendarLocations = Me.vmLocations
        apt.allAppointments = Me.vmAppointments
        apt.calendarTasks = Me.vmTasks
        apt.Show()

    End Sub
    ''' <summary>
    ''' Returns the first location whose City equals city2Get exactly, comparing case and spaces as
    ''' written. If there is no match, or the collection is empty, it returns Nothing. Because it is
    ''' Shared, the caller supplies the collection.
    ''' </summary>
    Public Shared Function getLocation(ByVal city2Get As String, ByVal locations2Use As dbiCalendar.dbiLocationItemCollection) As dbiCalendar.dbiLocationItem
        Dim resultList = From allLocations As dbiCalendar.dbiLocationItem In locations2Use _
                         Where allLocations.City = city2Get _
                         Select allLocations
        If resultList.Count > 0 Then
            Return resultList(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Despite its parameter name, this searches vmContacts by each contact's City and returns the
    ''' first match, or Nothing if no contact has that city.
    ''' </summary>
    Public Function getContact(ByVal city2Get As String) As dbiCalendar.dbiContactItem
        Dim resultList = From allContacts As dbiCalendar.dbiContactItem In vmContacts _
                        Where allContacts.City = city2Get _
                        Select allContacts
        If resultList.Count > 0 Then
            Return resultList(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' The library reports failure by returning an Exception rather than throwing. On failure the
    ''' message is shown and the sample data is rebuilt, so the screen is never left empty. The view
    ''' is refreshed on both paths.
    ''' </summary>
    Public Sub LoadFromIsolatedStorage()
        Dim ex As Exception = Nothing
        ex = myCalendarDB.LoadAllFromIsolatedStorage
        If ex IsNot Nothing Then
            MessageBox.Show(ex.Message + vbCrLf + vbCrLf + "Loading demo data.")
            Call LoadContacts()
            Call LoadTasks()
            Call LoadLocations()
            Call LoadAppointments()
        End If
        Call updateCalendarView(vmViewSetting)
    End Sub
    ''' <summary>
    ''' The Save2Isolated flag becomes True only when the save returns no exception. The shown code
    ''' does not call Save after setting it.
    ''' </summary>
    Public Sub Save2IsolatedStorage()
        Dim ex As Exception = Nothing
        ex = myCalendarDB.SaveAll2IsolatedStorage
        If ex IsNot Nothing Then
            MessageBox.Show(ex.Message)
        Else
            appSettings("Save2Isolated") = True
        End If
    End Sub
    Public Sub Save2LocalStorage()
        Dim ex As Exception = Nothing
        ' The folder name is built from the month abbreviation, day and year, then a dash, then
        ' hour and minute with two digits each, so 9:05 becomes "0905".
        Dim subFolder As String = "dbiCalendarSL" & Now.ToString("MMMddyyyy") & "-" & Now.Hour.ToString("00") & Now.Minute.ToString("00")
        ex = myCalendarDB.SaveAll2LocalDirectory(subFolder)
        If ex IsNot Nothing Then
            MessageBox.Show(ex.Message)
        Else
            ' The flag is set only on success, the same way as for isolated storage.
            appSettings("Save2Local") = True
        End If
    End Sub
    ''' <summary>
    ''' Mirrors LoadFromIsolatedStorage, but reads from the local directory: on failure it falls
    ''' back to the sample data, and it always refreshes the view.
    ''' </summary>
    Public Sub LoadFromLocalStorage()
        Dim ex As Exception = Nothing
        ex = myCalendarDB.LoadAllFromLocalDirectory
        If ex IsNot Nothing Then
            MessageBox.Show(ex.Message + vbCrLf + vbCrLf + "Loading demo data.")
            Call LoadContacts()
            Call LoadTasks()
            Call LoadLocations()
            Call LoadAppointments()
        End If
        Call updateCalendarView(vmViewSetting)
    End Sub
    ''' <summary>
    ''' Clears first, so calling it again replaces the sample contacts rather than adding to them.
    ''' LoadAppointments relies on the order of the Add calls for contacts 0, 2 and 3.
    ''' </summary>
    Private Sub LoadContacts()
        vmContacts.Clear()
        Dim cntct As dbiContactItem
        cntct = New dbiContactItem
        With cntct
            .FirstName = "Alan"
            .LastName = "Davidson"
            ' Title is built from FirstName and LastName, so it must come after both are set
            ' inside this With block.
            .Title = "Mr." & .FirstName & " " & .LastName
            .Address = "123 Main Street"
            .City = "Oldtown"
            .State = "Ohio"
            .CompanyName = "Acme Plastics Inc."
        End With
        vmContacts.Add(cntct)
        cntct = New dbiContactItem
        With cntct
            .FirstName = "Bill"
            .LastName = "Thomas"
            .Title = "Mr." & .FirstName & " " & .LastName
            .Address = "7-435 Lakeside Street"
            .City = "Winston"
            .State = "Alabama"
            .CompanyName = "Johnson Tools Inc."
        End With
        vmContacts.Add(cntct)
        cntct = New dbiContactItem
        With cntct
            .FirstName = "Susan"
            .LastName = "Richards"
            .Title = "Ms." & .FirstName & " " & .LastName
            .Address = "445 Conway Avenue"
            .City = "Calista"
            .State = "California"
            .CompanyName = "Western Brothers"
        End With
        vmContacts.Add(cntct)
        cntct = New dbiContactItem
        With cntct
            .FirstName = "Charles"
            .LastName = "Upton"
            .Title = "Mr." & .FirstName & " " & .LastName
            .Address = "66 Mainway Boulevard"
            .City = "Littleston"
            .State = "Colorado"
            .CompanyName = "Littleston Outfitters"
        End With
        vmContacts.Add(cntct)
        cntct = New dbiContactItem
        With cntct
            .FirstName = "Candice"
            .LastName = "Everton"
            .Title = "Mrs." & .FirstName & " " & .LastName
            .Address = "957 Waterlee Street"
            .City = "Arssetta"
            .State = "Texas"
            .CompanyName = "Williams and Harvard Inc."
        End With
        vmContacts.Add(cntct)
        cntct = New dbiContactItem
        With cntct
            .FirstName = "David"
            .LastName = "Collins"
            .Title = "Mr." & .FirstName & " " & .LastName
            .Address = "638 Uptown Road"
            .City = "Marshall"
            .State = "Wisconsin"
            .CompanyName = "Leverin and Sons Inc."
        End With
        vmContacts.Add(cntct)
        cntct = New dbiContactItem
        With cntct
            .FirstName = "Earl"
            .LastName = "Bailey"
            .Title = "Mr." & .FirstName & " " & .LastName
            .Address = "67 Capital Avenue"
            .City = "Pipeville"
            .State = "Maryland"
            .CompanyName = "Davidson Electric"
        End With
        vmContacts.Add(cntct)
    End Sub
    ''' <summary>
    ''' Each task is inserted at index 0, which reverses their order: "Sales Call" ends up at index
    ''' 0 and "Project Planning" at index 1, and those are the two that LoadAppointments attaches.
    ''' </summary>
    Private Sub LoadTasks()
        vmTasks.Clear()
        Dim tsk As dbiTaskItem
        tsk = New dbiTaskItem("Personal Appointment")
        vmTasks.Insert(0, tsk)
        tsk = New dbiTaskItem("Departmental Meeting")
        vmTasks.Insert(0, tsk)
        tsk = New dbiTaskItem("Project Planning")
        vmTasks.Insert(0, tsk)
        tsk = New dbiTaskItem("Sales Call")
        vmTasks.Insert(0, tsk)
    End Sub
    ''' <summary>
    ''' Four sample locations, each with a name, an address and a room. LoadAppointments attaches
    ''' the ones at index 0 and 2.
    ''' </summary>
    Private Sub LoadLocations()
        vmLocations.Clear()
        Dim loc As dbiLocationItem
        loc = New dbiLocationItem("Location 1")
        loc.Address = "1st Floor, Building 1000"
        loc.Address2 = "Room 100"
        vmLocations.Add(loc)
        loc = New dbiLocationItem("Location 2")
        loc.Address = "2nd Floor, Building 2000"
        loc.Address2 = "Room 200"
        vmLocations.Add(loc)
        loc = New dbiLocationItem("Location 3")
        loc.Address = "3rd Floor, Building 3000"
        loc.Address2 = "Room 300"
        vmLocations.Add(loc)
        loc = New dbiLocationItem("Location 4")
        loc.Address = "4th Floor, Building 4000"
        loc.Address2 = "Room 400"
        vmLocations.Add(loc)
    End Sub
    Private Sub LoadAppointments()
        vmAppointments.Clear()
        Dim aptItem As dbiCalendar.dbiAppointmentItem
        ' The times are offsets from today's midnight, so this item spans 8:00 to 9:00 today.
        aptItem = New dbiCalendar.dbiAppointmentItem(Date.Today.AddHours(8), Date.Today.AddHours(9), "Appointment 1")
        aptItem.Contacts.Add(vmContacts(0))
        aptItem.Contacts.Add(vmContacts(2))
        aptItem.Contacts.Add(vmContacts(3))
        aptItem.Locations.Add(vmLocations(0))
        aptItem.Locations.Add(vmLocations(2))
        aptItem.Tasks.Add(vmTasks(0))
        aptItem.Tasks.Add(vmTasks(1))
        ' This first sample is flagged AllDayEvent even though it was given an hour-long span.
        aptItem.AllDayEvent = True
        vmAppointments.Add(aptItem)

        ' The last two samples have no contacts, locations or tasks attached, and they fall at
        ' 10:00 and 13:00 today.
        aptItem = New dbiCalendar.dbiAppointmentItem(Date.Today.AddHours(10), Date.Today.AddHours(11), "Appointment 2")
        vmAppointments.Add(aptItem)
        aptItem = New dbiCalendar.dbiAppointmentItem(Date.Today.AddHours(13), Date.Today.AddHours(14), "Appointment 3")
        vmAppointments.Add(aptItem)
    End Sub
    ''' <summary>
    ''' Returns the Monday of the week that holds dateInWeek, walking back one day at a time. A
    ''' Wednesday goes back 2 days and a Monday is returned unchanged. Sunday is the exception: it
    ''' moves forward 1 day to the following Monday.
    ''' </summary>
    Public Function getFirstMonday(dateInWeek As DateTime) As DateTime
        Dim myDay As DateTime = dateInWeek
        If myDay.DayOfWeek = DayOfWeek.Sunday Then
            myDay = dateInWeek.AddDays(1)
        Else
            Do While myDay.DayOfWeek <> DayOfWeek.Monday
                myDay = myDay.AddDays(-1)
            Loop
        End If
        Return myDay
    End Function
    Private Sub updateCalendarView(ByVal viewSetting As String)
        ' The control's current dates are the fallback, so a view setting that matches no case
        ' keeps the range the control already shows.
        Dim myDateStart As DateTime = mydbiCalendarSL.DateStart
        Dim myDateEnd As DateTime = mydbiCalendarSL.DateEnd
        Select Case viewSetting
            Case "Day"
                vmSelectedView = enumViewType.vs_DayView
                myDateStart = vmCalendarDate
                myDateEnd = vmCalendarDate
                vmDayViewColumns = 1
                vmAllDayLabelVisibility = Visibility.Visible
            Case "Work Week"
                vmSelectedView = enumViewType.vs_DayView
                ' "Work Week" is Monday plus 4 days, giving 5 columns; "Week" adds 6 days for 7
                ' columns.
                myDateStart = getFirstMonday(vmCalendarDate)
                myDateEnd = myDateStart.AddDays(4)
                vmDayViewColumns = 5
                vmAllDayLabelVisibility = Visibility.Visible
            Case "Week"
                vmSelectedView = enumViewType.vs_DayView
                myDateStart = getFirstMonday(vmCalendarDate)
                myDateEnd = myDateStart.AddDays(6)
                vmDayViewColumns = 7
                vmAllDayLabelVisibility = Visibility.Visible
            Case "Week View"
                ' Week and month views hide the all-day label and leave vmDayViewColumns
                ' unchanged.
                vmSelectedView = enumViewType.vs_WeekView
                myDateStart = getFirstMonday(vmCalendarDate)
                myDateEnd = myDateStart.AddDays(6)
                vmAllDayLabelVisibility = Visibility.Collapsed
            Case "Month View"
                vmSelectedView = enumViewType.vs_MonthView
                ' Subtracting Day-1 lands on the 1st: with a focus date on the 17th it adds -16
                ' days. The end is then one month later minus a day.
                myDateStart = vmCalendarDate.AddDays(vmCalendarDate.Day * -1 + 1)
                myDateEnd = myDateStart.AddMonths(1).AddDays(-1)
                vmAllDayLabelVisibility = Visibility.Collapsed
        End Select
        'must assign start and end dates in order
        If myDateEnd < vmCalendarStart Then
            ' When the new range ends before the current start, start is lowered first, so it is
            ' never after the old end; the end follows.
            vmCalendarStart = myDateStart
            vmCalendarEnd = myDateEnd
        Else
            ' Otherwise end is set first, and it is at or after the current start, so start is
            ' never after end when start then moves.
            vmCalendarEnd = myDateEnd
            vmCalendarStart = myDateStart
        End If
    End Sub

End Class
