Imports System.Windows
Imports System.Windows.Controls
Imports Dbi.SLControl.dbiCalendar


Partial Public Class ApptDetail
    Inherits ChildWindow

    Public Property allContacts() As New List(Of ContactWithSelected)
    Public Property allLocations() As New List(Of LocationWithSelected)
    Public Property allTasks() As New List(Of TaskWithSelected)
    Public Property allAppointments() As dbiAppointmentItemCollection
    'Should be responsible enough to not override the appointment4Detail properites of this variable after initially setting its properties to the parent object properties.
    Public calendarContacts As dbiContactItemCollection
    Public calendarLocations As dbiLocationItemCollection
    Public calendarTasks As dbiTaskItemCollection
    ''' <summary>
    ''' The appointment being edited, read from the DataContext on load. The checkbox handlers
    ''' change its Contacts, Locations and Tasks as soon as a box is ticked, so those edits are live
    ''' before OK is pressed.
    ''' </summary>
    Private appointment4Detail As dbiAppointmentItem
    ''' <summary>
    ''' A separate item holding the appointment's values as they were on load. Cancel copies them
    ''' back. It is filled only in ChildWindow_Loaded and never edited afterwards.
    ''' </summary>
    Private hold4Detail As New dbiAppointmentItem

    ''' <summary>
    ''' The original values are captured before the lists are built. This way the snapshot reflects
    ''' the appointment before any checkbox handler can change it. calendarContacts,
    ''' calendarLocations and calendarTasks must already be assigned when the window loads, because
    ''' they are iterated here.
    ''' </summary>
    Private Sub ChildWindow_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' DataContext is typed Object, so appointment4Detail is resolved by late binding at run
        ' time. The context object must expose a member with that name.
        appointment4Detail = Me.DataContext.appointment4Detail
        hold4Detail.AllDayEvent = appointment4Detail.AllDayEvent
        hold4Detail.Text = appointment4Detail.Text
        For Each contact As dbiContactItem In appointment4Detail.Contacts
            ' IndexOf followed by Item stores the entry that calendarContacts itself holds and
            ' matches, rather than the appointment's own reference. Locations are captured the
            ' same way below.
            hold4Detail.Contacts.Add(Me.calendarContacts.Item(Me.calendarContacts.IndexOf(contact)))
        Next
        For Each location As dbiLocationItem In appointment4Detail.Locations
            hold4Detail.Locations.Add(Me.calendarLocations.Item(Me.calendarLocations.IndexOf(location)))
        Next
        For Each Task As dbiTaskItem In appointment4Detail.Tasks
            ' Tasks are copied by reference with no lookup in calendarTasks. Cancel does the
            ' calendarTasks lookup when it restores them.
            hold4Detail.Tasks.Add(Task)
        Next
        hold4Detail.End = appointment4Detail.End
        hold4Detail.Start = appointment4Detail.Start
        hold4Detail.IsRecurring = appointment4Detail.IsRecurring
        ' Each list is filled before it becomes an ItemsSource. List(Of T) raises no
        ' collection-change notifications, so rows added after binding would not appear.
        loadContacts()
        Me.ContactsWithCheckBox.ItemsSource = Me.allContacts
        loadLocations()
        Me.LocationsWithCheckBox.ItemsSource = Me.allLocations
        loadTasks()
        Me.TasksWithCheckBox.ItemsSource = Me.allTasks

    End Sub
    ''' <summary>
    ''' Keeps the end on the start's date and after the start. If the dates differ, only the end's
    ''' date moves, and the time check is skipped. Example: start 10:00 and end 09:45 on the same
    ''' day gives an end of 10:30.
    ''' </summary>
    Private Sub UCDateTimeStart_myValueChanged() Handles UCDateTimeStart.myValueChanged
        If UCDateTimeEnd.myValue.Date <> UCDateTimeStart.myValue.Date Then
            Me.UCDateTimeEnd.ucDate = Me.UCDateTimeStart.myValue.Date
        ElseIf UCDateTimeEnd.myValue.TimeOfDay <= UCDateTimeStart.myValue.TimeOfDay Then
            Me.UCDateTimeEnd.ucTime = Me.UCDateTimeStart.myValue.AddMinutes(30)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the start rule, applied when the end changes. Example: end 09:00 and start 09:15
    ''' on the same day moves the start to 08:30. An equal time also triggers the move.
    ''' </summary>
    Private Sub UCDateTimeEnd_myValueChanged() Handles UCDateTimeEnd.myValueChanged
        If UCDateTimeEnd.myValue.Date <> UCDateTimeStart.myValue.Date Then
            Me.UCDateTimeStart.ucDate = Me.UCDateTimeEnd.myValue.Date
        ElseIf UCDateTimeStart.myValue.TimeOfDay >= UCDateTimeEnd.myValue.TimeOfDay Then
            Me.UCDateTimeStart.ucTime = Me.UCDateTimeEnd.myValue.AddMinutes(-30)
        End If
    End Sub

    ''' <summary>
    ''' Wired from the contacts row template in XAML. The CheckBox Tag is bound to contactObject, so
    ''' the Tag is the calendar's dbiContactItem itself. The same pattern is used by the location
    ''' and task handlers below.
    ''' </summary>
    Private Sub cbContactSelected_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        Dim contact As dbiContactItem = cb.Tag
        Me.appointment4Detail.Contacts.Add(contact)
    End Sub

    ''' <summary>
    ''' Removing from the appointment is undone only by Cancel's restore. Nothing in the row's
    ''' isSelected value changes.
    ''' </summary>
    Private Sub cbContactSelected_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        Dim contact As dbiContactItem = cb.Tag
        Me.appointment4Detail.Contacts.Remove(contact)
    End Sub

    ''' <summary>
    ''' Location selection works like contacts, with the Tag bound to locationObject.
    ''' </summary>
    Private Sub cbLocationSelected_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        Dim Location As dbiLocationItem = cb.Tag
        Me.appointment4Detail.Locations.Add(Location)
    End Sub

    Private Sub cbLocationSelected_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        Dim Location As dbiLocationItem = cb.Tag
        Me.appointment4Detail.Locations.Remove(Location)
    End Sub

    ''' <summary>
    ''' Task selection works like contacts, with the Tag bound to taskObject.
    ''' </summary>
    Private Sub cbTaskSelected_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        Dim task As dbiTaskItem = cb.Tag
        Me.appointment4Detail.Tasks.Add(task)
    End Sub

    Private Sub cbTaskSelected_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        Dim task As dbiTaskItem = cb.Tag
        Me.appointment4Detail.Tasks.Remove(task)
    End Sub

    ''' <summary>
    ''' Only OK in the confirmation box removes anything. Cancel there leaves the dialog open and
    ''' the appointment untouched. allAppointments must be set before this button is used.
    ''' </summary>
    Private Sub DeleteAppointmentButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles DeleteAppointmentButton.Click
        Dim result As MessageBoxResult = MessageBox.Show("Continuing with this action will remove the appointment from the calendar.  Delete Appointment?", _
                                                            "Confirm Delete Request", MessageBoxButton.OKCancel)
        If result = MessageBoxResult.OK Then
            allAppointments.Remove(Me.appointment4Detail)
            ' Reports False, as Cancel does, but without restoring the snapshot, since the
            ' appointment is no longer in the collection.
            Me.DialogResult = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Nothing is copied here. Checkbox edits were already applied to appointment4Detail while the
    ''' dialog was open.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles OKButton.Click
        Me.DialogResult = True

    End Sub

    ''' <summary>
    ''' Puts every captured field back from hold4Detail. Each collection is cleared first, so items
    ''' added through checkboxes are dropped. Each one is then refilled from hold4Detail.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CancelButton.Click
        appointment4Detail.AllDayEvent = hold4Detail.AllDayEvent
        appointment4Detail.Text = hold4Detail.Text
        appointment4Detail.Contacts.Clear()
        For Each contact As dbiContactItem In hold4Detail.Contacts
            ' Re-adds the instances held by the calendar collection that match the snapshot
            ' entries. calendarTasks is looked up the same way for tasks below.
            appointment4Detail.Contacts.Add(calendarContacts.Item(calendarContacts.IndexOf(contact)))
        Next
        appointment4Detail.Locations.Clear()
        For Each location As dbiLocationItem In hold4Detail.Locations
            appointment4Detail.Locations.Add(calendarLocations.Item(calendarLocations.IndexOf(location)))
        Next
        appointment4Detail.Tasks.Clear()
        For Each task As dbiTaskItem In hold4Detail.Tasks
            appointment4Detail.Tasks.Add(calendarTasks.Item(calendarTasks.IndexOf(task)))
        Next
        ' End is restored before Start, the same order used when the snapshot was taken.
        appointment4Detail.End = hold4Detail.End
        appointment4Detail.Start = hold4Detail.Start
        appointment4Detail.IsRecurring = hold4Detail.IsRecurring
        Me.DialogResult = False
    End Sub

    ''' <summary>
    ''' Builds one row per calendar contact, not only the appointment's contacts. A row starts
    ''' ticked when the appointment's Contacts contains that contact.
    ''' </summary>
    Private Sub loadContacts()
        For Each contact As dbiContactItem In calendarContacts
            Dim contactSelection As New ContactWithSelected(contact)
            contactSelection.isSelected = appointment4Detail.Contacts.Contains(contact)
            allContacts.Add(contactSelection)
        Next

    End Sub

    ''' <summary>
    ''' Same as loadContacts, but for every calendar location.
    ''' </summary>
    Private Sub loadLocations()
        For Each location As dbiLocationItem In calendarLocations
            Dim locationSelection As New LocationWithSelected(location)
            locationSelection.isSelected = appointment4Detail.Locations.Contains(location)
            allLocations.Add(locationSelection)
        Next

    End Sub

    ''' <summary>
    ''' Same as loadContacts, but for every calendar task.
    ''' </summary>
    Private Sub loadTasks()
        For Each Task As dbiTaskItem In calendarTasks
            Dim taskSelection As New TaskWithSelected(Task)
            taskSelection.isSelected = appointment4Detail.Tasks.Contains(Task)
            allTasks.Add(taskSelection)
        Next

    End Sub
    ''' <summary>
    ''' Row model for the contacts list. It raises no property-change events, and the XAML binding
    ''' of isSelected uses Silverlight's default one-way mode. So isSelected only sets the
    ''' checkbox's initial state, and the real selection lives in the appointment's Contacts.
    ''' </summary>
    Public Class ContactWithSelected
        Private _contactObject As dbiContactItem = Nothing
        Private _isSelected As Boolean = False
        Private _name2Display As String
        Private _company2Display As String
        Private _location2Display As String

        Public Property contactObject As dbiContactItem
            Get
                Return _contactObject
            End Get
            Set(value As dbiContactItem)
                _contactObject = value
            End Set
        End Property

        Public Property isSelected As Boolean
            Get
                Return _isSelected
            End Get
            Set(value As Boolean)
                _isSelected = value
            End Set
        End Property

        Public Property name2Display As String
            Get
                Return _name2Display
            End Get
            Set(value As String)
                _name2Display = value
            End Set
        End Property

        Public Property company2Display As String
            Get
                Return _company2Display
            End Get
            Set(value As String)
                _company2Display = value
            End Set
        End Property

        Public Property location2Display As String
            Get
                Return _location2Display
            End Get
            Set(value As String)
                _location2Display = value
            End Set
        End Property
        ''' <summary>
        ''' Precomputes the display strings once. Later edits to the contact are not reflected.
        ''' Example: CompanyName "North" becomes "(North)", and Address "A", City "B", State "C"
        ''' become "A B, C".
        ''' </summary>
        Public Sub New(ByVal contact2Display As dbiContactItem)

            name2Display = contact2Display.Title
            company2Display = "(" + contact2Display.CompanyName + ")"
            location2Display = contact2Display.Address + " " + contact2Display.City + ", " + contact2Display.State
            contactObject = contact2Display

        End Sub
    End Class

    ''' <summary>
    ''' Row model for the locations list. Like ContactWithSelected, its isSelected only seeds the
    ''' checkbox.
    ''' </summary>
    Public Class LocationWithSelected
        Private _locationObject As dbiLocationItem = Nothing
        Private _isSelected As Boolean = False
        Private _title2Display As String
        Private _address2Display As String

        Public Property locationObject As dbiLocationItem
            Get
                Return _locationObject
            End Get
            Set(value As dbiLocationItem)
                _locationObject = value
            End Set
        End Property

        Public Property isSelected As Boolean
            Get
                Return _isSelected
            End Get
            Set(value As Boolean)
                _isSelected = value
            End Set
        End Property

        Public Property title2Display As String
            Get
                Return _title2Display
            End Get
            Set(value As String)
                _title2Display = value
            End Set
        End Property

        Public Property address2Display As String
            Get
                Return _address2Display
            End Get
            Set(value As String)
                _address2Display = value
            End Set
        End Property
        ''' <summary>
        ''' The leading " - " separates the address from the bold title shown beside it. Example:
        ''' Address2 "X" and Address "Y" give " - X (Y)".
        ''' </summary>
        Public Sub New(ByVal location2Display As dbiLocationItem)

            title2Display = location2Display.Title
            address2Display = " - " + location2Display.Address2 + " (" + location2Display.Address + ")"
            locationObject = location2Display
        End Sub
    End Class

    ''' <summary>
    ''' Row model for the tasks list. It shows only the Subject, and isSelected seeds the checkbox.
    ''' </summary>
    Public Class TaskWithSelected
        Private _taskObject As dbiTaskItem = Nothing
        Private _isSelected As Boolean = False
        Private _subject2Display As String

        Public Property taskObject As dbiTaskItem
            Get
                Return _taskObject
            End Get
            Set(value As dbiTaskItem)
                _taskObject = value
            End Set
        End Property

        Public Property isSelected As Boolean
            Get
                Return _isSelected
            End Get
            Set(value As Boolean)
                _isSelected = value
            End Set
        End Property

        Public Property subject2Display As String
            Get
                Return _subject2Display
            End Get
            Set(value As String)
                _subject2Display = value
            End Set
        End Property
        Public Sub New(ByVal task2Display As dbiTaskItem)

            subject2Display = task2Display.Subject
            taskObject = task2Display
        End Sub
    End Class

End Class
