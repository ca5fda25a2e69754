Imports Dbi.SLControl.dbiCalendar
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Loaded"
    ''' <summary>
    ''' Runs the first-time setup when the calendar control loads. It pins the range to today,
    ''' creates the four room tracks and the sample bookings, scrolls to the morning and sets the
    ''' option boxes for the day view the page opens in.
    ''' </summary>
    Private Sub dbiCalendarSL1_Loaded(sender As Object,
                                      e As System.Windows.RoutedEventArgs) _
                                          Handles dbiCalendarSL1.Loaded
    
        ' The Loaded event can fire again if the control is re-added to the visual tree. An empty
        ' appointment list marks the first run, so rooms and bookings are not added a second time.
        If dbiCalendarSL1.Appointments.Count = 0 Then
            ' Date has to be today before LoadAppointments runs, because every booking is built
            ' from Date plus an hour offset. Today() carries no time part, so AddHours(8) lands at
            ' 8:00.
            With dbiCalendarSL1
                .DateEnd = Today()
                .DateStart = Today()
                .Date = Today()
            End With

            ' Locations go in first because LoadAppointments, and later LoadCustomAreas, reach
            ' them by index 0 to 3.
            LoadLocations()
            LoadAppointments()

            ' Scrolls the day view so that 7:00, not midnight, is at the top of the visible hours.
            dbiCalendarSL1.SetScrollToTime(Today().AddHours(7))

            ' These enable states match the Daily case of calendarBy_Click, since the page opens
            ' in the day view. Boxes for drawing that only happens in week or month views start
            ' disabled.
            CheckBoxCustomAreas.IsEnabled = True
            CheckBoxUDDates.IsEnabled = False
            CheckBoxUDAppointments.IsEnabled = True
            CheckBoxUDDVCells.IsEnabled = True
            CheckBoxUDDVHeaders.IsEnabled = True
            CheckBoxUDNavigation.IsEnabled = True
            CheckBoxUDWeekSummary.IsEnabled = False
            CheckBoxWeekendColor.IsEnabled = False

            ' The single-column option only applies to week and month views, so it is collapsed
            ' while the day view is shown.
            CheckBoxSingleCalendarView.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub


    ''' <summary>
    ''' Increments the dates based on the View Type being displayed
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_NavigationButtonClick(sender As Object,
                                                     e As  _
                                                         NavigationButtonClickEventArgs) _
                                                             Handles _
                                                                 dbiCalendarSL1.NavigationButtonClick
        ' Each button moves the shown range by one unit of the current view, and the last step
        ' points Date at the new start. In every branch the edge moving away from the other is
        ' written first, so DateStart is never after DateEnd between the two assignments.
        Select Case dbiCalendarSL1.ViewType
            Case enumViewType.Daily
                ' Next moves the end one day forward and then snaps the start onto it. Previous
                ' mirrors this from the start side, so the range stays a single day.
                If e.Button = enumNavigationButton.Next Then
                    dbiCalendarSL1.DateEnd =
                        dbiCalendarSL1.DateEnd.AddDays(1)
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.DateEnd
                Else
                    dbiCalendarSL1.DateStart =
                        dbiCalendarSL1.DateStart.AddDays(-1)
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateStart
                End If

            ' Both edges shift by seven days, which keeps the Monday-to-Sunday span set up by the
            ' week button.
            Case enumViewType.Weekly
                If e.Button = enumNavigationButton.Next Then
                    dbiCalendarSL1.DateEnd =
                        dbiCalendarSL1.DateEnd.AddDays(7)
                    dbiCalendarSL1.DateStart =
                        dbiCalendarSL1.DateStart.AddDays(7)
                Else
                    dbiCalendarSL1.DateStart =
                        dbiCalendarSL1.DateStart.AddDays(-7)
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.DateEnd.AddDays(
                        -7)
                End If

            ' On Next, DateEnd is computed from the old DateStart before DateStart moves. A start
            ' on the 1st of month M plus two months less a day gives the last day of month M+1,
            ' and then the start becomes the 1st of M+1.
            Case enumViewType.Monthly
                If e.Button = enumNavigationButton.Next Then
                    dbiCalendarSL1.DateEnd =
                        dbiCalendarSL1.DateStart.AddMonths(2).AddDays(-1)
                    dbiCalendarSL1.DateStart =
                        dbiCalendarSL1.DateStart.AddMonths(1)
                Else
                    ' On Previous, the start goes back a month first. The end is then that start
                    ' plus one month less a day, so months of 28, 29, 30 or 31 days all end on
                    ' their real last day.
                    dbiCalendarSL1.DateStart =
                        dbiCalendarSL1.DateStart.AddMonths(-1)
                    dbiCalendarSL1.DateEnd =
                        dbiCalendarSL1.DateStart.AddMonths(1).AddDays(-1)
                End If
        End Select

        ' Date follows DateStart, so the view buttons, LoadCustomAreas and the cell test in
        ' AfterUserDrawnDayViewCell all work from the first shown day.
        dbiCalendarSL1.Date = dbiCalendarSL1.DateStart
    End Sub


    ''' <summary>
    ''' Don’t show item if the CheckBoxUDAppointments is checked
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_BeforeUserDrawnAppointment(sender As Object,
                                                          e As BeforeUserDrawnAppointmentEventArgs) _
                                                              Handles _
                                                                  dbiCalendarSL1.BeforeUserDrawnAppointment
        ' Nothing changes unless the appointments option is checked; otherwise the control paints
        ' the appointment itself.
        If CheckBoxUDAppointments.IsChecked.GetValueOrDefault Then
            ' do not allow base object to draw the appointment
            e.PaintAppointment = False

            ' In day view the text is blanked because AfterUserDrawnAppointment adds its own
            ' wrapped TextBlock. In week and month views no TextBlock is added, so the control's
            ' text stays, but in black to read over the custom marker.
            If dbiCalendarSL1.ViewType = enumViewType.Daily Then ' the text is drawn in AfterUserDrawnAppointment
                e.Text = ""
            Else ' make the text black so that it will be readable
                e.Foreground = New SolidColorBrush(Colors.Black)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Draws a round rectangle as the appointment marker
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_AfterUserDrawnAppointment(
        sender As Object, e As AfterUserDrawnAppointmentEventArgs) _
        Handles _
            dbiCalendarSL1.AfterUserDrawnAppointment
        ' Draws inside e.Rect, the appointment's area on e.Canvas. It pairs with the Before
        ' handler, which switched off the control's own painting under the same checkbox.
        If CheckBoxUDAppointments.IsChecked.GetValueOrDefault Then
            ' create a rounded rectangle in the appointment area
            Dim _roundedRectangle As New Shapes.Rectangle

            With _roundedRectangle
                ' An alpha of 150 out of 255 leaves the marker partly see-through over the cell
                ' beneath.
                .Fill = _
                    New SolidColorBrush(Color.FromArgb(150, 126, 81,
                                                       161))
                ' The rectangle takes the appointment's exact size and position, and the 5-pixel
                ' corner radii give it rounded corners.
                .Height = e.Rect.Height
                .Width = e.Rect.Width
                .RadiusX = 5
                .RadiusY = 5
                Canvas.SetTop(_roundedRectangle, e.Rect.Top)
                Canvas.SetLeft(_roundedRectangle, e.Rect.Left)
            End With
            e.Canvas.Children.Add(_roundedRectangle)

            ' write the text if the calendar is showing one day
            If dbiCalendarSL1.ViewType = enumViewType.Daily Then
                ' Only the day view gets a separate text block, matching the blank text set in
                ' BeforeUserDrawnAppointment for that view.
                Dim _tb = New TextBlock

                'Set the formatting parameters
                With _tb
                    ' The text is 10 pixels narrower and 5 shorter than the marker and is shifted
                    ' 10 right and 5 down, so its right and bottom edges meet the marker's. A 200
                    ' by 60 marker gives a 190 by 55 text area.
                    .Height = _roundedRectangle.Height - 5
                    .Width = _roundedRectangle.Width - 10
                    .TextWrapping = TextWrapping.Wrap
                    .Text = e.Appointment.Text
                    .Foreground =
                        New SolidColorBrush(Color.FromArgb(255, 0, 0, 0))
                    'Locate the text block at the appointment
                    Canvas.SetTop(_tb, e.Rect.Top + 5)
                    Canvas.SetLeft(_tb, e.Rect.Left + 10)
                End With
                ' A selected appointment gets no text block. The icon below is added either way.
                If Not e.Selected Then
                    e.Canvas.Children.Add(_tb)
                End If

                'if the calendar is show one day then add the image
                Dim _img As New Controls.Image
                'Set the formatting parameters for the image
                With _img
                    ' A relative resource path inside the application's assembly, resolved by
                    ' BitmapImage.
                    .Source =
                        New BitmapImage(
                            New Uri("/dbiCalendarSLUserDrawn;component/AppointmentEdit.png",
                                    UriKind.RelativeOrAbsolute))
                    .Width = 16
                    .Height = 16
                    .Stretch = Stretch.Uniform
                    ' Places the 16-pixel icon 5 pixels in from the marker's bottom-right corner.
                    ' With Rect.Left 100 and Width 200, the icon's left edge is 100 + 200 - 16 - 5
                    ' = 279, and its top comes from Top and Height in the same way.
                    Canvas.SetLeft(_img,
                                   e.Rect.Left + e.Rect.Width - _img.Width -
                                   5)
                    Canvas.SetTop(_img,
                                  e.Rect.Top + e.Rect.Height - _img.Height -
                                  5)
                End With
                e.Canvas.Children.Add(_img)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shows the date in the top header and hides the text of the location headers
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_BeforeUserDrawnDayHeader(
        sender As Object, e As BeforeUserDrawnDayHeaderEventArgs) _
        Handles _
            dbiCalendarSL1.BeforeUserDrawnDayHeader
        ' The control raises this event both for the top date header and for each location header.
        ' A null e.Location marks the date header.
        If CheckBoxUDDVHeaders.IsChecked.GetValueOrDefault Then ' want user drawn location headers?
            ' if we are drawing the date header then show the date
            If e.Location Is Nothing Then
                ' The heading shows the full weekday, month name, two-digit day and four-digit
                ' year of the header's date.
                e.Text = "Room Bookings for " &
                         Format(e.Date, "dddd MMMM dd, yyyy")
                e.PaintBackground = True
            Else ' if we are drawing a location header then don't show the text
                ' Location headers get neither text nor background here, because
                ' AfterUserDrawnDayHeader lays its own panel over them.
                e.Text = ""
                e.PaintBackground = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Draws the location name with an image in the location headers
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_AfterUserDrawnDayHeader(
        sender As Object, e As AfterUserDrawnDayHeaderEventArgs) _
        Handles _
            dbiCalendarSL1.AfterUserDrawnDayHeader
        ' Only location headers receive drawn content; the date header keeps the text set in
        ' BeforeUserDrawnDayHeader.
        If CheckBoxUDDVHeaders.IsChecked.GetValueOrDefault Then ' want user drawn location headers?
            'Check if the location is not nothing (only draw the location headers)
            If e.Location IsNot Nothing Then
                ' put stack panel with image and text there. Have to do it this way because control does not fill area

                'define and set the parameters for the stack panel
                Dim _sp As New StackPanel

                ' The panel is sized to the whole header rectangle, so its faint background (alpha
                ' 10) covers the area the Before handler left unpainted.
                With _sp
                    .Orientation = Orientation.Horizontal
                    .Width = e.Rect.Width
                    .Height = e.Rect.Height
                    .Background = New SolidColorBrush(Color.FromArgb(10, 0, 0, 0))
                End With

                'add a text block to the stack panel
                Dim _tb As New TextBlock

                'set the formatting parameters for the text block
                With _tb
                    .Text = e.Location.Title
                    ' The title gets the panel width less 32 pixels, leaving room for the 16-pixel
                    ' icon that follows it in the horizontal row. A 150-pixel header gives a
                    ' 118-pixel title.
                    .Width = _sp.Width - 32
                    ' The 4-pixel left and 8-pixel top margins inset the title from the header's
                    ' corner.
                    .Margin = New Thickness(4, 8, 0, 0)
                End With

                'add the text block to the stack panel
                _sp.Children.Add(_tb)

                'Add an image to the stack panel
                Dim _img As New Controls.Image

                With _img
                    .Source = _
                        New BitmapImage(New Uri("/dbiCalendarSLUserDrawn;component/166520.png",
                                                UriKind.RelativeOrAbsolute))
                    .Width = 16
                    .Height = 16
                    .HorizontalAlignment = Windows.HorizontalAlignment.Right
                End With

                'add the image to the stackpanel
                _sp.Children.Add(_img)

                'set the parameters for the stack panel
                Canvas.SetTop(_sp, e.Rect.Top)
                ' The panel goes to the header's top-left corner on the control's canvas.
                Canvas.SetLeft(_sp, e.Rect.Left)
                e.Canvas.Children.Add(_sp)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Draws a special text if the cell is in the custom area or during lunch
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_AfterUserDrawnDayViewCell(
        sender As Object, e As AfterUserDrawnDayViewCellEventArgs) _
        Handles _
            dbiCalendarSL1.AfterUserDrawnDayViewCell
        ' Cell text appears only with the day view cells option checked. The carpet-cleaning text
        ' also needs the custom areas option; the lunch text needs only this one.
        If CheckBoxUDDVCells.IsChecked.GetValueOrDefault Then
            ' Cell times are compared as minutes of the day, so 8*60 = 480 and 12*60 = 720 bound
            ' the 8:00 to 12:00 window. Column 2 is the same index LoadCustomAreas passes to
            ' Locations for the carpet-cleaning area. VB's And does not short-circuit, so
            ' cellInCustomArea runs for every cell that reaches this test, even outside column 2.
            If CheckBoxCustomAreas.IsChecked.GetValueOrDefault Then
                'Check that the cell to draw occurs within the custom area we defined
                If e.Column = 2 And e.Start >= 8 * 60 And e.End <= 12 * 60 _
                   And cellInCustomArea(e.Start, dbiCalendarSL1.Date) Then
                    ' The label is drawn half transparent (alpha 128), 2 pixels right of and 6
                    ' pixels below the cell's corner.
                    Dim _tb1 = New TextBlock

                    'Set the formatting parameters
                    With _tb1
                        .Foreground =
                            New SolidColorBrush(Color.FromArgb(128, 0, 0, 0))
                        .Text = "UNAVAILABLE - Carpet Cleaning"
                        'Locate the text block at the user defined cell
                        Canvas.SetTop(_tb1, e.Rect.Top + 6)
                        Canvas.SetLeft(_tb1, e.Rect.Left + 2)
                        e.Canvas.Children.Add(_tb1)
                    End With
                End If
            End If

            'Check that the cell to draw occurs within the lunch time
            If e.Start >= 12 * 60 And e.End <= 13 * 60 Then
                ' Cells from 720 to 780 minutes, 12:00 to 13:00, match the daily lunch area in
                ' LoadCustomAreas. This test reads only the cell's times, so the label appears in
                ' every column whether or not custom areas are loaded.
                Dim _tb2 = New TextBlock
                'Set the formatting parameters
                With _tb2
                    .Foreground =
                        New SolidColorBrush(Color.FromArgb(128, 0, 0, 0))
                    .Text = "Locked during Lunch"
                    'Locate the text block at the user defined cell
                    Canvas.SetTop(_tb2, e.Rect.Top + 6)
                    Canvas.SetLeft(_tb2, e.Rect.Left + 2)
                    e.Canvas.Children.Add(_tb2)
                End With
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shows the displayed date range in the navigation area
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_BeforeUserDrawnNavigationArea(
        sender As Object, e As BeforeUserDrawnNavigationAreaEventArgs) _
        Handles _
            dbiCalendarSL1.BeforeUserDrawnNavigationArea
        ' Replaces the navigation text with the shown range, read from DateStart and DateEnd as
        ' set by navigation or the view buttons. In day view both ends are the same day.
        If CheckBoxUDNavigation.IsChecked.GetValueOrDefault Then ' want user drawn navigation?
            e.Text = "From " & Format(dbiCalendarSL1.DateStart, "dddd MMMM dd, yyyy") &
                         " to " & Format(dbiCalendarSL1.DateEnd, "dddd MMMM dd, yyyy")
        End If
    End Sub


    ''' <summary>
    ''' In this sample a stackpanel is created and three images were add to show the user draw date cells
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_AfterUserDrawnDate(sender As Object, e As AfterUserDrawnDateEventArgs) _
        Handles dbiCalendarSL1.AfterUserDrawnDate
        ' Adds three clickable 16-pixel icons to each date cell. The checkbox is enabled only by
        ' the week and month buttons.
        If CheckBoxUDDates.IsChecked.GetValueOrDefault Then ' is user draw reminders on?
            ' A new panel, three images and three handler hookups are created every time the
            ' control draws a date cell.
            Dim _userDrawnDates As New StackPanel 'Create a new stack panel to save the images

            'Check if the width of the cell is at least 54
            If e.Rect.Width >= 54 Then
                'Set the graphical parameters of the stack panel
                With _userDrawnDates
                    ' 54 pixels is three icons of 16 each plus a 1-pixel margin on both sides (3 x
                    ' 18). Cells at least that wide get a horizontal strip 18 high whose top is 16
                    ' pixels above the cell's bottom edge.
                    .Height = 18
                    .Width = 54
                    .Orientation = Windows.Controls.Orientation.Horizontal
                    Canvas.SetLeft(_userDrawnDates, e.Rect.Left)
                    Canvas.SetTop(_userDrawnDates, e.Rect.Top + e.Rect.Height - 16)
                End With
            Else
                'Set the graphical parameters of the stack panel
                With _userDrawnDates
                    ' Narrower cells get an 18-wide column that keeps StackPanel's default
                    ' vertical orientation. It is placed at the cell's left edge, ending on its
                    ' bottom edge.
                    .Height = 54
                    .Width = 18
                    Canvas.SetLeft(_userDrawnDates, e.Rect.Left)
                    Canvas.SetTop(_userDrawnDates, e.Rect.Top + e.Rect.Height - 54)
                End With
            End If

            'Define the image margin
            Dim _imgMargin As New Thickness(1)

            'Create the first image
            Dim _imgMeet As New Controls.Image

            'Set the graphical parameters for the first image
            With _imgMeet
                ' The Tag string is what imgUDDates_MouseLeftButtonDown shows in its message, so
                ' each icon's Tag names it for the user.
                .Tag = "Meetings"
                .Width = 16
                .Height = 16
                .Margin = _imgMargin
                .Source =
                    New BitmapImage(
                        New Uri(
                            "/dbiCalendarSLUserDrawn;component/Conference16B.png",
                            UriKind.RelativeOrAbsolute))
            End With

            'Add the event to the image
            AddHandler _imgMeet.MouseLeftButtonDown, _
                       New System.Windows.Input.MouseButtonEventHandler(
                           AddressOf imgUDDates_MouseLeftButtonDown)

            'Add the first image to the stack panel
            _userDrawnDates.Children.Add(_imgMeet)


            'Create the second image
            Dim _imgNotes As New Controls.Image

            'Set the graphical parameters for the second image
            With _imgNotes
                ' Same size and margin as the first icon, so each takes 18 of the 54 pixels along
                ' the panel.
                .Tag = "Notes"
                .Width = 16
                .Height = 16
                .Margin = _imgMargin
                .Source =
                    New BitmapImage(
                        New Uri(
                            "/dbiCalendarSLUserDrawn;component/doc_edit16B.png",
                            UriKind.RelativeOrAbsolute))
            End With

            'Add the event to the image
            AddHandler _imgNotes.MouseLeftButtonDown, _
                       New System.Windows.Input.MouseButtonEventHandler(
                           AddressOf imgUDDates_MouseLeftButtonDown)

            'Add the second image to the stack panel
            _userDrawnDates.Children.Add(_imgNotes)


            'Create the third image
            Dim _imgReminders As New Controls.Image

            'Set the graphical parameters for the third image
            With _imgReminders
                ' Last of the three icons; it uses the same image file as the appointment marker
                ' icon in AfterUserDrawnAppointment.
                .Tag = "Reminders"
                .Width = 16
                .Height = 16
                .Margin = _imgMargin
                .Source =
                    New BitmapImage(
                        New Uri(
                            "/dbiCalendarSLUserDrawn;component/AppointmentEdit.png",
                            UriKind.RelativeOrAbsolute))
            End With

            'Add the event to the image
            AddHandler _imgReminders.MouseLeftButtonDown, _
                       New System.Windows.Input.MouseButtonEventHandler(
                           AddressOf imgUDDates_MouseLeftButtonDown)

            'Add the third image to the stack panel
            _userDrawnDates.Children.Add(_imgReminders)


            'Add the stack panel with the 3 images to the canvas
            e.Canvas.Children.Add(_userDrawnDates)
        End If
    End Sub


    ''' <summary>
    ''' Shows whether clicking the week summary selects or unselects the week
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_BeforeUserDrawnWeekSummary(sender As Object, e As BeforeUserDrawnWeekSummaryEventArgs) _
        Handles dbiCalendarSL1.BeforeUserDrawnWeekSummary
        ' A week counts as selected when both its first day e.Date and the day after are in
        ' SelectedDates; one selected day alone still reads as unselected. WeekSummaryClick uses
        ' the same test, so the label predicts what a click will do.
        If CheckBoxUDWeekSummary.IsChecked.GetValueOrDefault Then ' want user drawn week summary?
            If dbiCalendarSL1.SelectedDates.Contains(e.Date) Then
                With dbiCalendarSL1
                    If .SelectedDates.Contains(e.Date.AddDays(1)) Then
                        e.Text = "Click to Unselect"
                    Else
                        e.Text = "Click to Select"
                    End If
                End With
            Else
                e.Text = "Click to Select"
            End If
        End If
    End Sub


    ''' <summary>
    ''' Selects the date in the week Summary if pressed
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub dbiCalendarSL1_WeekSummaryClick(sender As Object, e As WeekSummaryClickEventArgs) _
        Handles dbiCalendarSL1.WeekSummaryClick
        ' A click adds or removes every day from e.DateStart to e.DateEnd in SelectedDates,
        ' depending on the label's state.
        If CheckBoxUDWeekSummary.IsChecked.GetValueOrDefault Then ' want user drawn week summary?
            Dim _dayWalker As Date = e.DateStart
            Dim _op = "Add"
            ' _op becomes Remove only when the first two days of the week are both selected; any
            ' other mix of selected days leads to Add.
            If dbiCalendarSL1.SelectedDates.Contains(e.DateStart) Then
                If dbiCalendarSL1.SelectedDates.Contains(e.DateStart.AddDays(1)) Then
                    _op = "Remove"
                End If
            End If


            ' The walk includes e.DateEnd, so a Monday-to-Sunday summary touches seven days.
            Do While _dayWalker <= e.DateEnd
                If _op = "Add" Then
                    dbiCalendarSL1.SelectedDates.Add(_dayWalker)
                Else
                    dbiCalendarSL1.SelectedDates.Remove(_dayWalker)
                End If
                _dayWalker = _dayWalker.AddDays(1)
            Loop

            ' Invalidate redraws the calendar so the highlighted days and the week labels match
            ' the new selection.
            dbiCalendarSL1.Invalidate()
        End If
    End Sub


#End Region

    '  C L I C K   E V E N T S --------------------------------------------------------------------------


#Region "Click Events"

    ''' <summary>
    ''' One handler serves the three view buttons, told apart by the button's Name. Each case sets
    ''' the view, appointment and grouping modes, snaps the range to the day, week or month
    ''' containing Date, and enables only the options that view draws.
    ''' </summary>
    Private Sub calendarBy_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) _
        Handles calendarByWeek.Click, calendarByMonth.Click, calendarByDay.Click
        Dim _button As Button = CType(sender, Button)

        Select Case _button.Name
            Case "calendarByDay"
                dbiCalendarSL1.ViewType = enumViewType.Daily
                ' Switching back to day view scrolls to 7:00 again, as the first load does.
                dbiCalendarSL1.SetScrollToTime(Today().AddHours(7))

                ' Day view groups by location, giving one column per room, and shows all
                ' appointments. Week and month views group into a single calendar and use
                ' OnlyFirst.
                dbiCalendarSL1.AppointmentType = enumAppointmentType.All
                dbiCalendarSL1.GroupType = enumGroupType.Location

                ' Both edges become Date. Writing the edge on the side where Date lies first keeps
                ' DateStart no later than DateEnd between the two writes, the same ordering used
                ' in NavigationButtonClick.
                If dbiCalendarSL1.Date > dbiCalendarSL1.DateEnd Then
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.Date
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.Date
                Else
                    dbiCalendarSL1.DateStart = dbiCalendarSL1.Date
                    dbiCalendarSL1.DateEnd = dbiCalendarSL1.Date
                End If

                CheckBoxCustomAreas.IsEnabled = True
                CheckBoxUDDates.IsEnabled = False
                CheckBoxUDAppointments.IsEnabled = True
                CheckBoxUDDVCells.IsEnabled = True
                CheckBoxUDDVHeaders.IsEnabled = True
                CheckBoxUDNavigation.IsEnabled = True
                CheckBoxUDWeekSummary.IsEnabled = False
                CheckBoxWeekendColor.IsEnabled = False

                CheckBoxSingleCalendarView.Visibility = Windows.Visibility.Collapsed

            Case "calendarByWeek"
                dbiCalendarSL1.ViewType = enumViewType.Weekly

                dbiCalendarSL1.AppointmentType = enumAppointmentType.OnlyFirst
                dbiCalendarSL1.GroupType = enumGroupType.Single

                ' getFirstMonday snaps Date to the Monday of its week, or to the following Monday
                ' when Date is a Sunday. The range then runs seven days, from that Monday through
                ' AddDays(6).
                Dim _firstMonday As Date = getFirstMonday(dbiCalendarSL1.Date)
                If _firstMonday > dbiCalendarSL1.DateEnd Then
                    dbiCalendarSL1.DateEnd = _firstMonday.AddDays(6)
                    dbiCalendarSL1.DateStart = _firstMonday
                Else
                    dbiCalendarSL1.DateStart = _firstMonday
                    dbiCalendarSL1.DateEnd = _firstMonday.AddDays(6)
                End If

                CheckBoxCustomAreas.IsEnabled = True
                CheckBoxUDDates.IsEnabled = True
                CheckBoxUDAppointments.IsEnabled = True
                CheckBoxUDDVCells.IsEnabled = False
                CheckBoxUDDVHeaders.IsEnabled = False
                CheckBoxUDNavigation.IsEnabled = True
                CheckBoxUDWeekSummary.IsEnabled = False
                CheckBoxWeekendColor.IsEnabled = True

                CheckBoxSingleCalendarView.Visibility = Windows.Visibility.Visible

            Case "calendarByMonth"
                dbiCalendarSL1.ViewType = enumViewType.Monthly

                dbiCalendarSL1.AppointmentType = enumAppointmentType.OnlyFirst
                dbiCalendarSL1.GroupType = enumGroupType.Single

                ' Going back Day - 1 days lands on the 1st of the month; day 17, for example,
                ' moves back 16 days to day 1.
                Dim _firstOfMonth As Date = dbiCalendarSL1.Date.AddDays((dbiCalendarSL1.Date.Day * -1) + 1)

                If _firstOfMonth > dbiCalendarSL1.DateEnd Then
                    ' The end is the last day of that month, one month on from the 1st less a day.
                    dbiCalendarSL1.DateEnd = _firstOfMonth.AddMonths(1).
                        AddDays(-1)
                    dbiCalendarSL1.DateStart = _firstOfMonth
                Else
                    dbiCalendarSL1.DateStart = _firstOfMonth
                    dbiCalendarSL1.DateEnd = _firstOfMonth.AddMonths(1).
                        AddDays(-1)
                End If

                CheckBoxCustomAreas.IsEnabled = True
                CheckBoxUDDates.IsEnabled = True
                CheckBoxUDAppointments.IsEnabled = True
                CheckBoxUDDVCells.IsEnabled = False
                CheckBoxUDDVHeaders.IsEnabled = False
                CheckBoxUDNavigation.IsEnabled = True
                CheckBoxUDWeekSummary.IsEnabled = True
                CheckBoxWeekendColor.IsEnabled = True

                CheckBoxSingleCalendarView.Visibility = Windows.Visibility.Visible
        End Select
    End Sub


    ''' <summary>
    ''' Redraws the calendar when a user drawn option is checked
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub CheckBoxUD_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs) _
        Handles CheckBoxUDDates.Checked, CheckBoxUDDVHeaders.Checked,
                CheckBoxUDDVCells.Checked, CheckBoxUDNavigation.Checked,
                CheckBoxUDAppointments.Checked, _
                CheckBoxUDWeekSummary.Checked

        ' Checking the appointments option also turns off the control's time display in
        ' appointment info, and the Unchecked handler turns it back on. Invalidate then has the
        ' control raise its draw events again, so the handlers above read the new checkbox states.
        Dim _cb As CheckBox = CType(sender, CheckBox)

        If _cb.Name = "CheckBoxUDAppointments" Then
            dbiCalendarSL1.AppInfoDisplayTime = False
        End If

        dbiCalendarSL1.Invalidate()
    End Sub


    ''' <summary>
    ''' Redraws the calendar when a user drawn option is unchecked
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub CheckBoxUD_Unchecked(sender As System.Object, e As System.Windows.RoutedEventArgs) _
        Handles CheckBoxUDDates.Unchecked, CheckBoxUDDVHeaders.Unchecked,
                CheckBoxUDDVCells.Unchecked, CheckBoxUDNavigation.Unchecked,
                CheckBoxUDAppointments.Unchecked, _
                CheckBoxUDWeekSummary.Unchecked

        ' Mirrors CheckBoxUD_Checked: the time display returns only for the appointments box, and
        ' every box triggers a redraw.
        Dim _cb As CheckBox = CType(sender, CheckBox)

        If _cb.Name = "CheckBoxUDAppointments" Then
            dbiCalendarSL1.AppInfoDisplayTime = True
        End If

        dbiCalendarSL1.Invalidate()
    End Sub


    ''' <summary>
    ''' Loads the custom cell areas on the current calendar date
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub CheckBoxCustomAreas_Checked(sender As Object,
                                            e As System.Windows.RoutedEventArgs) _
        Handles CheckBoxCustomAreas.Checked
        ' draw two custom areas
        LoadCustomAreas()
    End Sub


    ''' <summary>
    ''' Clear custom areas collection
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub CheckBoxCustomAreas_Unchecked(sender As Object,
                                              e As System.Windows.RoutedEventArgs) _
        Handles CheckBoxCustomAreas.Unchecked
        ' clear custom areas collection
        dbiCalendarSL1.CustomAreas.Clear()
    End Sub


    ''' <summary>
    ''' Add the days on the weekend to be paint with opaque color
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub CheckBoxWeekendColor_Checked(sender As Object, _
                                             e As System.Windows.RoutedEventArgs) _
        Handles CheckBoxWeekendColor.Checked
        ' show the days on the weekend 
        dbiCalendarSL1.WeekendDays.Add(DayOfWeek.Saturday)
        ' Saturday and Sunday are added every time the box is checked. Unchecked clears the whole
        ' list, so alternating check and uncheck does not pile up entries.
        dbiCalendarSL1.WeekendDays.Add(DayOfWeek.Sunday)

        ' Redraws so the new weekend days are shaded right away.
        dbiCalendarSL1.Invalidate()
    End Sub


    ''' <summary>
    ''' Clear the days on the weekend and remove the opaque color
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub CheckBoxWeekendColor_Unchecked(sender As Object,
                                               e As System.Windows.RoutedEventArgs) _
        Handles CheckBoxWeekendColor.Unchecked
        ' clear weekend days
        dbiCalendarSL1.WeekendDays.Clear()

        ' Redraws without shading once the weekend list is empty.
        dbiCalendarSL1.Invalidate()
    End Sub


    ''' <summary>
    ''' Hide location columns in View type weekly and monthly
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub CheckBoxSingleCalendarView_Checked(sender As Object, _
                                                   e As System.Windows.RoutedEventArgs) _
        Handles CheckBoxSingleCalendarView.Checked
        ' show just one column
        dbiCalendarSL1.CalendarColumns = 1
    End Sub


    ''' <summary>
    ''' Shows the calendar columns equals to the number of locations
    ''' </summary>
    ''' <param name="sender">control that fired the click event</param>
    ''' <param name="e">arguments for the event</param>
    Private Sub CheckBoxSingleCalendarView_Unchecked(sender As Object,
                                                     e As System.Windows.RoutedEventArgs) _
        Handles CheckBoxSingleCalendarView.Unchecked
        ' show calendar columns equal to location count
        dbiCalendarSL1.CalendarColumns =
            dbiCalendarSL1.Locations.Count
    End Sub


    ''' <summary>
    ''' Show a small message if the User Draw Date Images clicked
    ''' </summary>
    Private Sub imgUDDates_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        ' The sender is always one of the icons, since this handler is attached only to Image
        ' controls in AfterUserDrawnDate. Its Tag supplies the name shown.
        Dim _img As Controls.Image = CType(sender, Controls.Image)
        Dim _imgName As String = CStr(_img.Tag)

        ' A plain OK-only message box names the clicked icon.
        System.Windows.MessageBox.Show("The " & _imgName & " image was clicked", "User Drawn Dates Image", MessageBoxButton.OK)
    End Sub

#End Region


    ' F U N C T I O N S -----------------------------------------------------------------------------

#Region " Load CalendarSL Items "

    ''' <summary>
    ''' Loads 4 calendar tracks - with alternating backgrounds, and custom colored titles
    ''' </summary>
    Private Sub LoadLocations()
        ' Rooms 200 and 400 reuse the control's title brush as their track background, with white
        ' titles, so the four tracks alternate. CType throws if TitleForeground is not a
        ' SolidColorBrush.
        Dim _brushDarkSlateBlue As SolidColorBrush =
            CType(dbiCalendarSL1.TitleForeground, SolidColorBrush)

        Dim _brushWhite As New SolidColorBrush(Color.FromArgb(255, 255, 255,
                                                              255))

        ' The order of the Add calls fixes the indexes: 0 is room 100, 1 is room 200, 2 is room
        ' 300 and 3 is room 400. LoadAppointments and LoadCustomAreas depend on these indexes.
        Dim _mr100 As _
                New dbiLocationItem("Meeting Room 100")

        dbiCalendarSL1.Locations.Add(_mr100)

        Dim _mr200 As _
                New dbiLocationItem("Meeting Room 200")

        ' The same brush instance is assigned to both alternate tracks.
        _mr200.CalendarBackground = _brushDarkSlateBlue
        _mr200.TitleForeground = _brushWhite

        dbiCalendarSL1.Locations.Add(_mr200)

        Dim _mr300 As _
                New dbiLocationItem("Meeting Room 300")

        dbiCalendarSL1.Locations.Add(_mr300)

        ' Room 400 takes the same alternate colours as room 200.
        Dim _mr400 As New dbiLocationItem("Meeting Room 400")

        _mr400.CalendarBackground = _brushDarkSlateBlue
        _mr400.TitleForeground = _brushWhite

        dbiCalendarSL1.Locations.Add(_mr400)
    End Sub


    ''' <summary>
    ''' Adds a daily lunch area (12:00 - 13:00) and a carpet cleaning area on the third track
    ''' </summary>
    Private Sub LoadCustomAreas()
        'create a brush for our custom area
        Dim _yellowTransparent As _
                New SolidColorBrush(Color.FromArgb(60, 255, 255, 0))

        ' Both area brushes use alpha 60 of 255, so the booked slots beneath stay visible.
        Dim _blackTransparent As _
                New SolidColorBrush(Color.FromArgb(60, 0, 0, 0))

        ' the custom areas are placed on the current calendar date
        Dim _currentDate As _
                Date = dbiCalendarSL1.Date

        'Lunch - repeats daily
        Dim _lunch As New dbiCustomArea(_currentDate.AddHours(12),
                                        _currentDate.AddHours(13),
                                        _yellowTransparent, False)

        ' Daily is set on lunch only. cellInCustomArea skips Daily areas, so only the
        ' carpet-cleaning area can bring up the unavailable text.
        _lunch.Daily = True

        ' Each call adds two new areas; the Unchecked handler clears the collection, which keeps
        ' repeated toggling from stacking copies.
        dbiCalendarSL1.CustomAreas.Add(_lunch)


        'carpet cleaning
        Dim carpetCleaning As _
                New dbiCustomArea(_currentDate.AddHours(8),
                                  _currentDate.AddHours(12),
                                  _blackTransparent, True)

        ' Locations(2) is the third track. The index fails if fewer than three locations exist,
        ' which cannot happen once LoadLocations has run.
        carpetCleaning.Location = dbiCalendarSL1.Locations(2)

        dbiCalendarSL1.CustomAreas.Add(carpetCleaning)
    End Sub


    ''' <summary>
    ''' Loads a few one-time appointments into the control
    ''' </summary>
    Private Sub LoadAppointments()
        ' Date is today at midnight when this runs from Loaded, so each AddHours offset becomes a
        ' time of day.
        Dim _currentDate As Date = dbiCalendarSL1.Date

        ' 1st track
        Dim _appt As _
                New dbiAppointmentItem(
                    _currentDate.AddHours(8),
                    _currentDate.AddHours(9), "Weekly Accounting Meeting")

        'add appointment to meeting room 100 track
        _appt.Locations.Add(dbiCalendarSL1.Locations(0))

        ' Room 100 holds an 8:00 to 9:00 booking.
        dbiCalendarSL1.Appointments.Add(_appt)

        ' 2nd track
        _appt = New dbiAppointmentItem(_currentDate.AddHours(10),
                                       _currentDate.AddHours(11).AddMinutes(
                                           30),
                                       "Weekly Accounting Meeting")

        'add appointment to meeting room 200 track
        _appt.Locations.Add(dbiCalendarSL1.Locations(1))

        ' Room 200 holds a booking from 10:00 to 11:30.
        dbiCalendarSL1.Appointments.Add(_appt)


        ' 3rd track
        _appt =
            New dbiAppointmentItem(
                _currentDate.AddHours(15).AddMinutes(30),
                _currentDate.AddHours(16).AddMinutes(30),
                "Johnson Industries Project Meeting")

        'add appointment to meeting room 300 track
        _appt.Locations.Add(dbiCalendarSL1.Locations(2))

        ' Room 300 holds a booking from 15:30 to 16:30, outside both custom areas.
        dbiCalendarSL1.Appointments.Add(_appt)


        ' 4th track - last track
        _appt = _
                New dbiAppointmentItem(_currentDate.AddHours(8),
                                       _currentDate.AddHours(9),
                                       "Finance Committee Meeting")

        'add appointment to meeting room 400 track
        _appt.Locations.Add(dbiCalendarSL1.Locations(3))

        ' Room 400 gets two bookings, 8:00 to 9:00 here and 14:00 to 15:00 below.
        dbiCalendarSL1.Appointments.Add(_appt)


        ' 4th track
        _appt = _
                New dbiAppointmentItem(_currentDate.AddHours(14),
                                       _currentDate.AddHours(15),
                                       "Social Committee Meeting")

        'add appointment to meeting room 400 track
        _appt.Locations.Add(dbiCalendarSL1.Locations(3))

        dbiCalendarSL1.Appointments.Add(_appt)
    End Sub

#End Region

#Region "Utilities"

    ''' <summary>
    ''' Given a start time and a date will validate if any of the cells is in the custom area
    ''' </summary>
    ''' <param name="cellStartTime">start time of a cell in absolute minutes</param>
    ''' <param name="cellDate">This is a reservation day as a date</param>
    ''' <returns>True if the cell is in a custom area, otherwise false.</returns>
    Private Function cellInCustomArea(cellStartTime As Integer, cellDate As Date) As Boolean
        ' Reports True for the first area that is not Daily, falls on cellDate, and whose time
        ' span holds cellStartTime, with the start inclusive and the end exclusive. With no such
        ' area, or an empty collection, the result stays False.
        Dim _cellInArea As Boolean = False

        'Verify that the cell to validate occurs within the custom area
        For Each _customA As dbiCustomArea In dbiCalendarSL1.CustomAreas
            ' Daily areas are skipped, so the lunch area never counts here. A non-daily area
            ' counts only when its start date equals cellDate, which is why carpet-cleaning text
            ' appears only on the date that was current when the areas were loaded.
            If Not _customA.Daily And _customA.Start.Date = cellDate Then 'this custom area does not repeat daily
                ' Times are compared as minutes of the day. The 8:00 to 12:00 area spans 480 to
                ' 720, so a cell starting at 600 is inside and one starting at 720 is not.
                If cellStartTime >= _customA.Start.TimeOfDay.TotalMinutes And _
                   cellStartTime < _customA.End.TimeOfDay.TotalMinutes Then
                    _cellInArea = True
                    Exit For
                End If
            End If
        Next


        ' The loop exits at the first match, so the result does not depend on how many areas
        ' overlap.
        Return _cellInArea
    End Function


    ''' <summary>
    ''' Returns the first Monday of the week given any day in the week.
    ''' </summary>
    ''' <param name="dateInWeek">This is the given day used to get the first Monday of a week.</param>
    Public Function getFirstMonday(dateInWeek As Date) As Date
        ' A Sunday moves forward one day; any other day walks back to Monday. A Monday returns
        ' itself and a Saturday goes back five days, so a Sunday maps to the Monday after it, not
        ' the one before.
        Dim _firstMonday As Date = dateInWeek
        Select Case _firstMonday.DayOfWeek
            Case DayOfWeek.Sunday
                _firstMonday = dateInWeek.AddDays(1)
            Case Else
                ' The loop runs at most five times, for a Saturday, because Sunday is handled
                ' above.
                Do Until _firstMonday.DayOfWeek = DayOfWeek.Monday
                    _firstMonday = _firstMonday.AddDays(-1)
                Loop
        End Select
        ' The returned date keeps the time part of dateInWeek, since only whole days are added or
        ' subtracted.
        Return _firstMonday
    End Function

#End Region
End Class
