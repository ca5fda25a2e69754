Imports System.Windows
Imports System.Windows.Controls

Imports Dbi.SLControl

''' <summary>
''' this window provides options for editing existing appointments.
''' </summary>
''' <remarks></remarks>
Partial Public Class appointmentDetail
    Inherits ChildWindow

    ''' <summary>
    ''' The appointment being edited. Loaded replaces it with the DataContext, and every handler
    ''' below writes straight into it, so edits take effect before OK is pressed.
    ''' </summary>
    Public appointment4Detail As dbiCalendar.dbiAppointmentItem
    ''' <summary>
    ''' Collection that Delete removes the appointment from; nothing else here reads it.
    ''' </summary>
    Public allAppointments As dbiCalendar.dbiAppointmentItemCollection
    ''' <summary>
    ''' The lookup lists are indexed by position in Loaded and in the handlers, so the caller must
    ''' assign them before the window loads.
    ''' </summary>
    Public allContacts As dbiCalendar.dbiContactItemCollection
    Public allLocations As dbiCalendar.dbiLocationItemCollection
    Public allTasks As dbiCalendar.dbiTaskItemCollection

    ''' <summary>
    ''' Snapshot used by Cancel. It keeps only the first location, contact and task, since the
    ''' dialog edits one of each.
    ''' </summary>
    Dim hold4Detail As New dbiCalendar.dbiAppointmentItem

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub AppointmentDetail_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The caller passes the appointment in through DataContext, and any value set in the field
        ' beforehand is replaced.
        appointment4Detail = Me.DataContext

        'setup to cancel using copy of old values
        hold4Detail.Start = appointment4Detail.Start
        hold4Detail.End = appointment4Detail.End
        hold4Detail.Text = appointment4Detail.Text
        ' The snapshot must be taken before the radio buttons and list are set below, because
        ' setting them fires the handlers that rewrite the appointment.
        If appointment4Detail.Locations.Count > 0 Then
            hold4Detail.Locations.Add(appointment4Detail.Locations(0))
            hold4Detail.Location = appointment4Detail.Location
        End If
        If appointment4Detail.Contacts.Count > 0 Then
            hold4Detail.Contacts.Add(appointment4Detail.Contacts(0))
        End If
        If appointment4Detail.Tasks.Count > 0 Then
            hold4Detail.Tasks.Add(appointment4Detail.Tasks(0))
        End If
        hold4Detail.Image1 = appointment4Detail.Image1
        hold4Detail.Image2 = appointment4Detail.Image2
        hold4Detail.Image3 = appointment4Detail.Image3

        'set location radiobutton
        Dim myIndex As Integer = -1
        ' IndexOf gives -1 when the location is not in allLocations. With -1, or an index above 3,
        ' no case matches and no button is checked.
        If appointment4Detail.Locations.Count > 0 Then
            myIndex = allLocations.IndexOf(appointment4Detail.Locations(0))
        End If
        ' Checking a button raises its Checked event, so RadioButtonLocation_Checked runs now and
        ' rebuilds Location from the address fields: Address2 "Room 2" and Address "Main St"
        ' become "Room 2 - Main St".
        Select Case myIndex
            Case 0 : RadioButton100.IsChecked = True
            Case 1 : RadioButton200.IsChecked = True
            Case 2 : RadioButton300.IsChecked = True
            Case 3 : RadioButton400.IsChecked = True
        End Select

        'set task radiobutton
        myIndex = -1
        If appointment4Detail.Tasks.Count > 0 Then
            myIndex = allTasks.IndexOf(appointment4Detail.Tasks(0))
        End If
        ' Same mapping for tasks: index 0 to 3 checks RadioButtonTask1 to RadioButtonTask4.
        Select Case myIndex
            Case 0 : RadioButtonTask1.IsChecked = True
            Case 1 : RadioButtonTask2.IsChecked = True
            Case 2 : RadioButtonTask3.IsChecked = True
            Case 3 : RadioButtonTask4.IsChecked = True
        End Select

        'set Contact's
        ContactsList.ItemsSource = allContacts
        ' ItemsSource is set first so the index refers to the bound list. Setting SelectedIndex
        ' raises SelectionChanged, which re-adds the same contact.
        If appointment4Detail.Contacts.Count > 0 Then
            ContactsList.SelectedIndex = allContacts.IndexOf(appointment4Detail.Contacts(0))
        End If

        ' A slot holding -1 leaves its box unchecked. Any other value checks it, which fires
        ' chkBoxImage_Checked and overwrites the slot with that box's fixed value.
        chkBoxImage1.IsChecked = appointment4Detail.Image1 <> -1
        chkBoxImage2.IsChecked = appointment4Detail.Image2 <> -1
        chkBoxImage3.IsChecked = appointment4Detail.Image3 <> -1

    End Sub

    Private Sub UCDateTimeStart_myValueChanged() Handles UCDateTimeStart.myValueChanged
        ' A start on another day pulls the end onto the start's date. On the same day, an end at
        ' or before the start becomes start plus 30 minutes: start 10:00 and end 9:45 give end
        ' 10:30.
        If UCDateTimeEnd.myValue.Date <> UCDateTimeStart.myValue.Date Then
            UCDateTimeEnd.ucDate = UCDateTimeStart.myValue.Date
        Else
            If UCDateTimeEnd.myValue.TimeOfDay <= UCDateTimeStart.myValue.TimeOfDay Then
                UCDateTimeEnd.ucTime = UCDateTimeStart.myValue.AddMinutes(30)
            End If
        End If
    End Sub

    Private Sub UCDateTimeEnd_myValueChanged() Handles UCDateTimeEnd.myValueChanged
        ' Mirror of the start handler: a new end date pulls the start onto it. On the same day, a
        ' start at or after the end becomes end minus 30 minutes: end 9:00 and start 9:30 give
        ' start 8:30.
        If UCDateTimeEnd.myValue.Date <> UCDateTimeStart.myValue.Date Then
            UCDateTimeStart.ucDate = UCDateTimeEnd.myValue.Date
        Else
            If UCDateTimeStart.myValue.TimeOfDay >= UCDateTimeEnd.myValue.TimeOfDay Then
                UCDateTimeStart.ucTime = UCDateTimeEnd.myValue.AddMinutes(-30)
            End If
        End If
    End Sub

    Private Sub RadioButtonLocation_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton100.Checked, RadioButton200.Checked, RadioButton300.Checked, RadioButton400.Checked
        ' The button's Tag is the index into allLocations, so each Tag must match the position
        ' Loaded maps to that button, RadioButton100 at 0 through RadioButton400 at 3.
        Dim myRadioButton As RadioButton = sender
        Dim myLocation As dbiCalendar.dbiLocationItem = allLocations(myRadioButton.Tag)
        ' Clear then Add keeps exactly one location on the appointment.
        appointment4Detail.Locations.Clear()
        appointment4Detail.Locations.Add(myLocation)
        appointment4Detail.Location = myLocation.Address2 + " - " + myLocation.Address
    End Sub

    Private Sub RadioButtonTask_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButtonTask1.Checked, RadioButtonTask2.Checked, RadioButtonTask3.Checked, RadioButtonTask4.Checked
        Dim myRadioButton As RadioButton = sender
        ' As with locations, the Tag indexes allTasks and must agree with the order used in
        ' Loaded.
        Dim myTask As dbiCalendar.dbiTaskItem = allTasks(myRadioButton.Tag)
        appointment4Detail.Tasks.Clear()
        appointment4Detail.Tasks.Add(myTask)
    End Sub

    Private Sub chkBoxImage_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkBoxImage1.Checked, chkBoxImage2.Checked, chkBoxImage3.Checked
        Dim myCheckBox As CheckBox = sender
        ' Boxes are told apart by their Name string, and each writes a fixed value: box 1 writes
        ' 0, box 2 writes 1, box 3 writes 2.
        Select Case myCheckBox.Name
            Case "chkBoxImage1"
                appointment4Detail.Image1 = 0
            Case "chkBoxImage2"
                appointment4Detail.Image2 = 1
            Case "chkBoxImage3"
                appointment4Detail.Image3 = 2
        End Select
    End Sub

    Private Sub chkBoxImage_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkBoxImage1.Unchecked, chkBoxImage2.Unchecked, chkBoxImage3.Unchecked
        Dim myCheckBox As CheckBox = sender
        ' Unchecking writes -1, the value Loaded reads as an empty slot.
        Select Case myCheckBox.Name
            Case "chkBoxImage1"
                appointment4Detail.Image1 = -1
            Case "chkBoxImage2"
                appointment4Detail.Image2 = -1
            Case "chkBoxImage3"
                appointment4Detail.Image3 = -1
        End Select
    End Sub

    Private Sub ContactsList_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs) Handles ContactsList.SelectionChanged
        ' Replaces the contact with the one at the selected position in allContacts, so the list
        ' must stay bound to allContacts.
        appointment4Detail.Contacts.Clear()
        appointment4Detail.Contacts.Add(allContacts(ContactsList.SelectedIndex))
    End Sub

    Private Sub deleteAppointment_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles deleteAppointment.Click
        ' Anything but OK leaves the appointment in place and the window open.
        Dim result As MessageBoxResult = MessageBox.Show("Continuing with this action will remove the appointment from the calendar.  Delete Appointment?", "Confirm Delete Request", MessageBoxButton.OKCancel)
        If result = MessageBoxResult.OK Then
            allAppointments.Remove(appointment4Detail)
            ' The caller gets False, the same result as Cancel, so removal from allAppointments is
            ' the only sign of a delete.
            Me.DialogResult = False
            Me.Close()
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles OKButton.Click
        ' The handlers have already written every edit into the appointment, so OK only sets the
        ' result, which closes the window.
        Me.DialogResult = True
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CancelButton.Click
        ' Writes the snapshot back field by field. Each collection is cleared first, so it ends
        ' with at most the single saved item.
        appointment4Detail.Start = hold4Detail.Start
        appointment4Detail.End = hold4Detail.End
        appointment4Detail.Text = hold4Detail.Text
        appointment4Detail.Locations.Clear()
        ' Location is blanked before the restore, so an appointment that started without a
        ' location loses any address a radio button gave it.
        appointment4Detail.Location = ""
        If hold4Detail.Locations.Count > 0 Then
            appointment4Detail.Locations.Add(hold4Detail.Locations(0))
            appointment4Detail.Location = hold4Detail.Location
        End If
        appointment4Detail.Contacts.Clear()
        If hold4Detail.Contacts.Count > 0 Then
            appointment4Detail.Contacts.Add(hold4Detail.Contacts(0))
        End If
        appointment4Detail.Tasks.Clear()
        If hold4Detail.Tasks.Count > 0 Then
            appointment4Detail.Tasks.Add(hold4Detail.Tasks(0))
        End If
        appointment4Detail.Image1 = hold4Detail.Image1
        appointment4Detail.Image2 = hold4Detail.Image2
        appointment4Detail.Image3 = hold4Detail.Image3
        ' False closes the window with the same result Delete reports.
        Me.DialogResult = False
    End Sub

End Class
