Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media.Animation
Imports Dbi
Imports Dbi.SLControl.dbiCalendar

Partial Public Class MainPage
    Inherits UserControl

    ''' <summary>
    ''' InitializeComponent loads the XAML and fills the named control fields, so it must run before
    ''' any Loaded handler below touches cmbAppMargin, the Image controls or dbiCalendarSL1.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

    End Sub

    Private Sub MainPage_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        'Set Appointment Margins to 0
        Me.cmbAppMargin.Items.Add("0")
        Me.cmbAppMargin.Items.Add("2")
        Me.cmbAppMargin.Items.Add("4")
        Me.cmbAppMargin.Items.Add("6")
        Me.cmbAppMargin.Items.Add("8")
        ' Setting SelectedIndex raises SelectionChanged, which applies the margin at once. That
        ' handler reads the index and not the item text, so the five items must stay in the same
        ' order as its Case list.
        Me.cmbAppMargin.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Loaded can fire again when the control re-enters the visual tree. The empty-collection check
    ''' keeps the sample data from being added a second time.
    ''' </summary>
    Private Sub dbiCalendarSL1_Loaded(sender As Object, e As RoutedEventArgs) Handles dbiCalendarSL1.Loaded

        If Me.dbiCalendarSL1.Appointments.Count = 0 Then

            ' Start, end and current date are all set to today, so the calendar opens on a one-day
            ' range around the sample appointments.
            Me.dbiCalendarSL1.DateEnd = Today.Date
            Me.dbiCalendarSL1.DateStart = Today.Date
            Me.dbiCalendarSL1.Date = Today.Date

            ' The order matters. LoadAppointments reads Locations(1), Locations(2), Contacts(0),
            ' Contacts(3), Tasks(0), Tasks(2) and image indexes 0 to 2, so those collections must
            ' be filled before it runs.
            Me.LoadLocations()
            Me.LoadContacts()
            Me.LoadTasks()
            Me.LoadImages()
            Me.LoadAppointments()

            Me.dbiCalendarSL1.ViewType = enumViewType.Daily

            'End of sample application code.
            Me.dbiCalendarSL1.AddAppointmentPrompt = False

        End If

    End Sub

    ''' <summary>
    ''' Only a left-button double-click (ClickCount = 2) opens the detail window. Single clicks and
    ''' other buttons fall through with no action.
    ''' </summary>
    Private Sub dbiCalendarSL1_AppointmentClick(ByVal sender As Object, e As AppointmentClickEventArgs) Handles dbiCalendarSL1.AppointmentClick

        If e.Button = MouseButtons.Left Then

            If e.MouseEvent.ClickCount = 2 Then

                'Display a custom appointment popup.
                Dim apptDetail = New appointmentDetail()

                'Set the data context to the calendar's appointment... if the appointment
                'is deleted in the detail window, it will also be deleted in the original calendar.
                apptDetail.DataContext = e.Appointment
                ' The window gets the calendar's own collections along with the clicked
                ' appointment as its DataContext.
                apptDetail.allAppointments = Me.dbiCalendarSL1.Appointments
                apptDetail.allContacts = Me.dbiCalendarSL1.Contacts
                apptDetail.allLocations = Me.dbiCalendarSL1.Locations
                apptDetail.allTasks = Me.dbiCalendarSL1.Tasks

                'Disable or Enable Images tab depending on Images option for application.
                apptDetail.tabItemImages.IsEnabled = Me.chkAppImages.IsChecked

                'Show the custom appointment detail window.
                apptDetail.Show()

                ' After the window is shown, the calendar's selection is cleared and ReleaseMouse
                ' is called, so the double-clicked appointment is not left selected in the
                ' calendar.
                Me.dbiCalendarSL1.UnSelectAppointments(True)
                Me.dbiCalendarSL1.ReleaseMouse()

            End If

        End If

    End Sub

#Region "Appointment Options"

    ''' <summary>
    ''' Image1 is set on every appointment, but firstAppointment flips to False after the first
    ''' pass, so only the first appointment enumerated gets Image2 and Image3. With the two sample
    ''' appointments after an uncheck, the first ends with 0, 1, 2 and the second with 0, -1, -1.
    ''' </summary>
    Private Sub chkAppImages_Checked(sender As Object, e As RoutedEventArgs) Handles chkAppImages.Checked

        Dim firstAppointment As Boolean = True

        'Add images to the appointments:
        For Each objAppointment In Me.dbiCalendarSL1.Appointments

            'Set Image 1 to Image Collection index 0
            objAppointment.Image1 = 0

            'Set Image 2 to Image Collection index 1
            'Set Image 3 to Image Collection index 2
            'Or, if using Icons (XAML style), set name to XAML file name ("Star")
            If firstAppointment = True Then
                ' The numbers are positions in dbiCalendarSL1.Images as filled by LoadImages: 0 is
                ' Image1.Source, 1 is Image2.Source, 2 is Image3.Source.
                objAppointment.Image2 = 1 'If SLIcons, just set Icon name.
                objAppointment.Image3 = 2 'If SLIcons, just set Icon name.
                firstAppointment = False
            End If

        Next

    End Sub

    Private Sub chkAppImages_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkAppImages.Unchecked

        'Remove images from the appointments:

        For Each objAppointment In Me.dbiCalendarSL1.Appointments

            ' All three slots go to -1 on every appointment. This undoes the Checked handler no
            ' matter which appointment got which images.
            objAppointment.Image1 = -1
            objAppointment.Image2 = -1
            objAppointment.Image3 = -1

        Next

    End Sub

    Private Sub chkAppShadows_Checked(sender As Object, e As RoutedEventArgs) Handles chkAppShadows.Checked

        'Add Appointment shadows
        Me.dbiCalendarSL1.AppointmentShadows = True

    End Sub

    Private Sub chkAppShadows_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkAppShadows.Unchecked

        'Remove Appointment shadows
        Me.dbiCalendarSL1.AppointmentShadows = False

    End Sub

    ''' <summary>
    ''' Width 5 shows the task bar and 0 hides it. No other value is used.
    ''' </summary>
    Private Sub chkTaskBar_Checked(sender As Object, e As RoutedEventArgs) Handles chkTaskBar.Checked

        'Set Appointment Taskbar
        Me.dbiCalendarSL1.TaskBarWidth = 5

    End Sub

    Private Sub chkTaskBar_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkTaskBar.Unchecked

        'Hide Appointment Taskbar
        Me.dbiCalendarSL1.TaskBarWidth = 0

    End Sub

    ''' <summary>
    ''' With buttons on, their clicks reach dbiCalendarSL1_AppButtonClick below.
    ''' </summary>
    Private Sub chkAppButtons_Checked(sender As Object, e As RoutedEventArgs) Handles chkAppButtons.Checked

        'Add Appointment Buttons
        Me.dbiCalendarSL1.AppButton = True

    End Sub

    Private Sub chkAppButtons_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkAppButtons.Unchecked

        'Remove Appointment Buttons
        Me.dbiCalendarSL1.AppButton = False

    End Sub

    ''' <summary>
    ''' The text shown comes from each appointment's Location string, built in LoadAppointments as
    ''' "Address2 - Address".
    ''' </summary>
    Private Sub chkAppInfoLocation_Checked(sender As Object, e As RoutedEventArgs) Handles chkAppInfoLocation.Checked

        'Display Info Location on Appointment
        Me.dbiCalendarSL1.AppInfoDisplayLocation = True

    End Sub

    Private Sub chkAppInfoLocation_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkAppInfoLocation.Unchecked

        'Hide Info Location on Appointment
        Me.dbiCalendarSL1.AppInfoDisplayLocation = False

    End Sub

    ''' <summary>
    ''' Only shows an OK message. It changes no calendar or appointment state.
    ''' </summary>
    Private Sub dbiCalendarSL1_AppButtonClick(sender As Object, e As AppButtonClickEventArgs) Handles dbiCalendarSL1.AppButtonClick

        'Handle the appointment button click event:
        MessageBox.Show("The appointment's button click event has been fired!" & vbNewLine & vbNewLine & _
                        "Allows for custom coding of appointment button click event.", "Appointment Button Click", MessageBoxButton.OK)

    End Sub

    ''' <summary>
    ''' Index i maps to a margin of 2 × i, so index 2 gives 4. Case Else covers index 4 and also -1
    ''' (no selection), so a cleared selection yields 8, not 0.
    ''' </summary>
    Private Sub cmbAppMargin_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmbAppMargin.SelectionChanged

        'Set Appointment Margins
        Select Me.cmbAppMargin.SelectedIndex
            Case 0
                Me.dbiCalendarSL1.AppointmentRightMargin = 0
            Case 1
                Me.dbiCalendarSL1.AppointmentRightMargin = 2
            Case 2
                Me.dbiCalendarSL1.AppointmentRightMargin = 4
            Case 3
                Me.dbiCalendarSL1.AppointmentRightMargin = 6
            Case Else
                Me.dbiCalendarSL1.AppointmentRightMargin = 8
        End Select

    End Sub

#End Region

#Region "Load Data and Appointments"

    ''' <summary>
    ''' Seven contacts are added in a fixed order. LoadAppointments uses index 0 (Alan Davidson) and
    ''' index 3 (Charles Upton). Each Title is the honorific joined straight to the name, for
    ''' example "Mr.Alan Davidson".
    ''' </summary>
    Private Sub LoadContacts()
        Dim contOne As New dbiContactItem
        contOne.FirstName = "Alan"
        contOne.LastName = "Davidson"
        contOne.Title = "Mr." & contOne.FirstName & " " & contOne.LastName
        Me.dbiCalendarSL1.Contacts.Add(contOne)

        Dim contTwo As New dbiContactItem
        contTwo.FirstName = "Bill"
        contTwo.LastName = "Thomas"
        contTwo.Title = "Mr." & contTwo.FirstName & " " & contTwo.LastName
        Me.dbiCalendarSL1.Contacts.Add(contTwo)

        Dim contThree As New dbiContactItem
        contThree.FirstName = "Susan"
        contThree.LastName = "Richards"
        contThree.Title = "Ms." & contThree.FirstName & " " & contThree.LastName
        Me.dbiCalendarSL1.Contacts.Add(contThree)

        Dim contFour As New dbiContactItem
        contFour.FirstName = "Charles"
        contFour.LastName = "Upton"
        contFour.Title = "Mr." & contFour.FirstName & " " & contFour.LastName
        Me.dbiCalendarSL1.Contacts.Add(contFour)

        Dim contFive As New dbiContactItem
        contFive.FirstName = "Candice"
        contFive.LastName = "Everton"
        contFive.Title = "Mrs." & contFive.FirstName & " " & contFive.LastName
        Me.dbiCalendarSL1.Contacts.Add(contFive)

        Dim contSix As New dbiContactItem
        contSix.FirstName = "David"
        contSix.LastName = "Collins"
        contSix.Title = "Mr." & contSix.FirstName & " " & contSix.LastName
        Me.dbiCalendarSL1.Contacts.Add(contSix)

        Dim contSeven As New dbiContactItem
        contSeven.FirstName = "Earl"
        contSeven.LastName = "Bailey"
        contSeven.Title = "Mr." & contSeven.FirstName & " " & contSeven.LastName
        Me.dbiCalendarSL1.Contacts.Add(contSeven)

    End Sub

    ''' <summary>
    ''' Four tasks are added. Index 0 ("Personal Appointment") and index 2 ("Project Planning") are
    ''' the ones LoadAppointments attaches.
    ''' </summary>
    Private Sub LoadTasks()
        Dim taskPersonal As New dbiTaskItem("Personal Appointment")
        Me.dbiCalendarSL1.Tasks.Add(taskPersonal)

        Dim taskDept As New dbiTaskItem("Departmental Meeting")
        Me.dbiCalendarSL1.Tasks.Add(taskDept)

        Dim taskProj As New dbiTaskItem("Project Planning")
        Me.dbiCalendarSL1.Tasks.Add(taskProj)

        Dim taskSales As New dbiTaskItem("Sales Call")
        Me.dbiCalendarSL1.Tasks.Add(taskSales)

    End Sub

    ''' <summary>
    ''' The collection is zero-based, so LoadAppointments' Locations(1) is "Location 2" and
    ''' Locations(2) is "Location 3". Reordering these blocks changes which rooms the sample
    ''' appointments show.
    ''' </summary>
    Private Sub LoadLocations()

        Dim locOne As New dbiLocationItem("Location 1")
        locOne.Address = "1st Floor, Building 1000"
        locOne.Address2 = "Room 100"
        Me.dbiCalendarSL1.Locations.Add(locOne)

        Dim locTwo As New dbiLocationItem("Location 2")
        locTwo.Address = "2nd Floor, Building 2000"
        locTwo.Address2 = "Room 200"
        Me.dbiCalendarSL1.Locations.Add(locTwo)

        Dim locThree As New dbiLocationItem("Location 3")
        locThree.Address = "3rd Floor, Building 3000"
        locThree.Address2 = "Room 300"
        Me.dbiCalendarSL1.Locations.Add(locThree)

        Dim locFour As New dbiLocationItem("Location 4")
        locFour.Address = "4th Floor, Building 4000"
        locFour.Address2 = "Room 400"
        Me.dbiCalendarSL1.Locations.Add(locFour)

    End Sub

    Private Sub LoadImages()

        'Add images to dbiCalendar:
        Me.dbiCalendarSL1.Images.Add(Me.Image1.Source)
        ' The add order fixes the image indexes: Image1 → 0, Image2 → 1, Image3 → 2. Any
        ' appointment's Image1 to Image3 value must stay below the count of 3 added here.
        Me.dbiCalendarSL1.Images.Add(Me.Image2.Source)
        Me.dbiCalendarSL1.Images.Add(Me.Image3.Source)

    End Sub

    Private Sub LoadAppointments()

        ' Clearing first means the collection holds exactly the two appointments below, even if
        ' this is called again.
        Me.dbiCalendarSL1.Appointments.Clear()

        ' Today is midnight, so this runs from 9:00 to 10:45 today, carrying all three images
        ' (indexes 0, 1, 2).
        Dim appAppt As New dbiAppointmentItem(Today.AddHours(9), Today.AddHours(10).AddMinutes(45), "This is a test appointment")
        'Add images to the appointments:
        'Set Image 1 to Image Collection index 0
        appAppt.Image1 = 0
        'Set Image 2 to Image Collection index 1
        'Set Image 3 to Image Collection index 2
        'Or, if using Icons (XAML style), set name to XAML file name ("Star")
        appAppt.Image2 = 1
        appAppt.Image3 = 2

        appAppt.Locations.Add(Me.dbiCalendarSL1.Locations(1))
        ' With the data above this becomes "Room 200 - 2nd Floor, Building 2000". The text is
        ' built from the same Locations(1) added to the appointment's Locations list.
        appAppt.Location = Me.dbiCalendarSL1.Locations(1).Address2 & " - " & Me.dbiCalendarSL1.Locations(1).Address
        appAppt.Contacts.Add(Me.dbiCalendarSL1.Contacts(0))
        appAppt.Tasks.Add(Me.dbiCalendarSL1.Tasks(0))
        Me.dbiCalendarSL1.Appointments.Add(appAppt)

        ' Runs from 13:00 to 14:00 today. Only Image1 is set, pointing at index 1 (Image2.Source);
        ' Image2 and Image3 are left unset.
        Dim appAppt2 As New dbiAppointmentItem(Today.AddHours(13), Today.AddHours(14), "This is a second test appointment")
        appAppt2.Image1 = 1
        appAppt2.Locations.Add(Me.dbiCalendarSL1.Locations(2))
        ' Yields "Room 300 - 3rd Floor, Building 3000". The appointment is then linked to Charles
        ' Upton (Contacts(3)) and "Project Planning" (Tasks(2)).
        appAppt2.Location = Me.dbiCalendarSL1.Locations(2).Address2 & " - " & Me.dbiCalendarSL1.Locations(2).Address
        appAppt2.Contacts.Add(Me.dbiCalendarSL1.Contacts(3))
        appAppt2.Tasks.Add(Me.dbiCalendarSL1.Tasks(2))
        Me.dbiCalendarSL1.Appointments.Add(appAppt2)

    End Sub

#End Region

    Private Sub dbiCalendarSL1_GotFocus(sender As Object, e As RoutedEventArgs) Handles dbiCalendarSL1.GotFocus

    End Sub


End Class
