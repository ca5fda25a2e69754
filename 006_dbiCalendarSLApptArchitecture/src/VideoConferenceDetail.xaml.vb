Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Ink
Imports System.Windows.Media.Animation
Imports Dbi.SLControl

''' <summary>
''' Dialog that edits the appointment held in DataContext directly, so changes show at once;
''' allAppointments, calendarContacts and calendarLocations must be set before the window loads.
''' hold4Detail keeps a snapshot of the original values so Cancel can put them back.
''' </summary>
Public Class VideoConferenceDetail
    Inherits ChildWindow

    ''' <summary>
    ''' Wrappers bound to ContactsList. loadContacts appends to this list and never clears it.
    ''' </summary>
    Public Property allContacts As New List(Of ContactWithSelected)
    Public Property allAppointments As dbiCalendar.dbiAppointmentItemCollection

    Public appointment4Detail As dbiCalendar.dbiAppointmentItem
    Public calendarContacts As dbiCalendar.dbiContactItemCollection
    Public calendarLocations As dbiCalendar.dbiLocationItemCollection

    Private hold4Detail As New dbiCalendar.dbiAppointmentItem
    ''' <summary>
    ''' True only when the dialog was opened with editMode.newAppointment. OK uses it to decide
    ''' whether the appointment still has to be added to allAppointments.
    ''' </summary>
    Private newAppointment As Boolean = False

    Public Sub New(ByVal mode4Dialog As MainPage.editMode)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If mode4Dialog = MainPage.editMode.newAppointment Then
            newAppointment = True
        End If
    End Sub

    Private Sub ChildWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The DataContext must already hold a dbiAppointmentItem when Loaded fires.
        appointment4Detail = CType(Me.DataContext, dbiCalendar.dbiAppointmentItem)

        ' make a copy for retaining original value in case of cancel
        hold4Detail.Text = appointment4Detail.Text
        ' Items are copied one by one into hold4Detail's own collections, so Cancel's Clear on the
        ' appointment's collections leaves the snapshot intact. The items themselves are the same
        ' references.
        For Each contactItem As dbiCalendar.dbiContactItem In appointment4Detail.Contacts
            hold4Detail.Contacts.Add(contactItem)
        Next
        For Each locationItem As dbiCalendar.dbiLocationItem In appointment4Detail.Locations
            hold4Detail.Locations.Add(locationItem)
        Next
        hold4Detail.End = appointment4Detail.End
        hold4Detail.Start = appointment4Detail.Start

        ' loadContacts reads appointment4Detail.Contacts, so it has to run after the cast above.
        ' ItemsSource is set afterwards, so the list shows contacts that are already marked.
        loadContacts()
        Me.ContactsList.ItemsSource = allContacts
    End Sub

    ''' <summary>
    ''' Keeps the end after the start. If the dates differ, only the end's date is moved to the
    ''' start's date. If they share a day and the end is not later, the end becomes start plus 30
    ''' minutes; for example, start 10:00 and end 09:45 gives an end of 10:30.
    ''' </summary>
    Private Sub UCDateTimeStart_myValueChanged() Handles UCDateTimeStart.myValueChanged
        If UCDateTimeEnd.myValue.Date <> UCDateTimeStart.myValue.Date Then
            UCDateTimeEnd.ucDate = UCDateTimeStart.myValue.Date
        ElseIf UCDateTimeEnd.myValue.TimeOfDay <= UCDateTimeStart.myValue.TimeOfDay Then
            UCDateTimeEnd.ucTime = UCDateTimeStart.myValue.AddMinutes(30)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the start handler. With an end of 09:30 and a start of 10:00 on the same day, the
    ''' start becomes 09:00.
    ''' </summary>
    Private Sub UCDateTimeEnd_myValueChanged() Handles UCDateTimeEnd.myValueChanged
        If UCDateTimeEnd.myValue.Date <> UCDateTimeStart.myValue.Date Then
            UCDateTimeStart.ucDate = UCDateTimeEnd.myValue.Date
        ElseIf UCDateTimeStart.myValue.TimeOfDay >= UCDateTimeEnd.myValue.TimeOfDay Then
            UCDateTimeStart.ucTime = UCDateTimeEnd.myValue.AddMinutes(-30)
        End If
    End Sub

    ''' <summary>
    ''' The checkbox's Tag must hold the dbiContactItem. The attendee's location is found by its
    ''' city through MainPage.getLocation in calendarLocations.
    ''' </summary>
    Private Sub cbSelected_Checked(sender As Object, e As RoutedEventArgs)
        Dim senderCheckbox As CheckBox = CType(sender, CheckBox)
        Dim thisContact As dbiCalendar.dbiContactItem = CType(senderCheckbox.Tag, dbiCalendar.dbiContactItem)

        ' when checked - add the contact and its city's location to the Appointment locations and contacts

        appointment4Detail.Contacts.Add(thisContact)
        Dim thisLocation As dbiCalendar.dbiLocationItem = MainPage.getLocation(thisContact.City, calendarLocations)
        appointment4Detail.Locations.Add(thisLocation)
    End Sub

    Private Sub cbSelected_Unchecked(sender As Object, e As RoutedEventArgs)
        Dim senderCheckbox As CheckBox = CType(sender, CheckBox)
        Dim thisContact As dbiCalendar.dbiContactItem = CType(senderCheckbox.Tag, dbiCalendar.dbiContactItem)

        ' when un-checked - remove the contact from the Appointment contacts and its location from Appointment locations

        appointment4Detail.Contacts.Remove(thisContact)
        ' The location is looked up again by city, so the item that was added on check is the one
        ' removed.
        Dim thisLocation As dbiCalendar.dbiLocationItem = MainPage.getLocation(thisContact.City, calendarLocations)
        appointment4Detail.Locations.Remove(thisLocation)
    End Sub


    Private Sub deleteConference_Click(sender As Object, e As RoutedEventArgs) Handles deleteConference.Click
        If MessageBox.Show("Continuing with this action will remove the conference from the calendar.  Delete Conference?", "Confirm Delete Request", MessageBoxButton.OKCancel) = MessageBoxResult.OK Then
            ' The appointment leaves the calendar at once. Cancel's restore does not run on this
            ' path.
            allAppointments.Remove(appointment4Detail)
            Me.DialogResult = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Every check runs, and the messages collect into one text. Focus goes to the first control
    ''' that failed; for example, an end before the start plus empty details gives two messages and
    ''' focuses UCDateTimeStart.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As RoutedEventArgs) Handles OKButton.Click
        Dim validationMsg As String = ""
        Dim controlNotValid As Control = Nothing

        ' time has to be progressive
        If UCDateTimeStart.myValue >= UCDateTimeEnd.myValue Then
            validationMsg = "Start must be less than the end"
            controlNotValid = UCDateTimeStart
        End If

        ' details have to be entered
        If TextBoxDetails.Text.Trim().Length = 0 Then
            ' controlNotValid doubles as the flag for an earlier failure, so the blank-line
            ' separator is added only between messages.
            validationMsg = validationMsg & IIf(controlNotValid Is Nothing, "", vbCrLf & vbCrLf) & "No Details have been entered for conference."
            If controlNotValid Is Nothing Then
                controlNotValid = TextBoxDetails
            End If
        End If

        ' at least two contact items need to be selected for the conference
        If appointment4Detail.Contacts.Count < 2 Then
            validationMsg = validationMsg & IIf(controlNotValid Is Nothing, "", vbCrLf & vbCrLf) & "There must be at least two attendees for a conference."
            If controlNotValid Is Nothing Then
                controlNotValid = ContactsList
            End If
        End If

        ' An existing appointment is already in allAppointments and was edited in place, so only a
        ' new one is added.
        If controlNotValid Is Nothing Then
            If newAppointment = True Then
                allAppointments.Add(appointment4Detail)
            End If
            Me.DialogResult = True
        Else
            MessageBox.Show("Please address the following ... " & vbCrLf & vbCrLf & validationMsg, "Invalid Data", MessageBoxButton.OK)
            controlNotValid.Focus()
        End If
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As RoutedEventArgs) Handles CancelButton.Click
        ' restore the original data
        appointment4Detail.Text = hold4Detail.Text
        ' Restores the snapshot taken on Loaded, including the contacts and locations that the
        ' checkbox handlers changed.
        appointment4Detail.Contacts.Clear()
        For Each contactItem As dbiCalendar.dbiContactItem In hold4Detail.Contacts
            appointment4Detail.Contacts.Add(contactItem)
        Next
        appointment4Detail.Locations.Clear()
        For Each locationItem As dbiCalendar.dbiLocationItem In hold4Detail.Locations
            appointment4Detail.Locations.Add(locationItem)
        Next
        appointment4Detail.End = hold4Detail.End
        appointment4Detail.Start = hold4Detail.Start

        Me.DialogResult = False
    End Sub


    Private Sub loadContacts()
        For Each contactObject As dbiCalendar.dbiContactItem In calendarContacts
            Dim oneContactWithSelected = New ContactWithSelected(contactObject)

            ' determine if contact is alreadys selected and identify that in the contact object
            oneContactWithSelected.isSelected = appointment4Detail.Contacts.Contains(contactObject)

            allContacts.Add(oneContactWithSelected)
        Next
    End Sub

    ''' <summary>
    ''' Display wrapper for one contact. Its strings are built once in the constructor, so they do
    ''' not follow later changes to the contact. location2Display has the form "City, State".
    ''' </summary>
    Public Class ContactWithSelected
        Public Property contactObject As dbiCalendar.dbiContactItem = Nothing
        Public Property isSelected As Boolean = False
        Public Property name2Display As String
        Public Property hospital2Display As String
        Public Property location2Display As String

        Public Sub New(contact2Display As dbiCalendar.dbiContactItem)
            name2Display = contact2Display.Title
            hospital2Display = contact2Display.CompanyName
            location2Display = contact2Display.City & ", " & contact2Display.State

            Me.contactObject = contact2Display
        End Sub
    End Class
End Class
