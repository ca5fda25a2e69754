' Stand-in for the calendar control the samples use (assembly dbiCalendarSL), which cannot be had.
' A small working replacement written from its callers, on the Silverlight stand-in: it keeps the
' calendar's state, and after a change of view, range or data (or Invalidate) the next look at it
' redraws it: it raises the draw events the samples handle, with arguments computed from its state
' and fixed sizes (there is no layout engine), and keeps what the handlers put on each canvas.
' Render gives the drawing as text, the gesture methods do what the user's mouse would, and Print
' writes the report to the standard output (the printer is a stand-in).
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Namespace Dbi.SLControl.dbiCalendar

    Public Class dbiCalendarSL
        Inherits Control

        Private Const ColumnWidth As Double = 150
        Private Const HeaderHeight As Double = 40
        Private Const SlotHeight As Double = 20
        Private Const DateCellHeight As Double = 100

        Private _date, _dateStart, _dateEnd As Date
        Private _viewType As enumViewType
        Private _appointmentType As enumAppointmentType
        Private _groupType As enumGroupType
        Private _timeStart As Integer
        Private _timeEnd As Integer = 24 * 60
        Private _slotMinutes As Integer = 30
        Private _dayColumns As Integer = 1
        Private _calendarColumns As Integer = 1
        Private _navigationArea As Boolean = True
        Private _appButton, _appointmentShadows, _appInfoDisplayLocation As Boolean
        Private _appInfoDisplayTime As Boolean = True
        Private _taskBarWidth, _appointmentRightMargin As Integer
        Private _printTitle As String = ""
        Private _printSubTitle As String = ""
        Private _printTitleAlign As TextAlignment = TextAlignment.Center
        Private _printReportType As enumPrintReportType
        Private _appointments As dbiAppointmentItemCollection
        Private _contacts As dbiContactItemCollection
        Private _locations As dbiLocationItemCollection
        Private _tasks As dbiTaskItemCollection
        Private _customAreas As dbiCustomAreaCollection
        Private selection As (Day As Date, Column As Integer, Start As Integer, [End] As Integer)?
        Private selected As dbiAppointmentItem
        Private scrollTime As Date?
        Private dirty As Boolean = True
        Private drawing As New List(Of (Line As String, Canvas As Canvas))

        Public Event NavigationButtonClick As EventHandler(Of NavigationButtonClickEventArgs)
        Public Event BeforeTimeSelect As EventHandler(Of BeforeTimeSelectEventArgs)
        Public Event AfterTimeBlockSelect As EventHandler(Of AfterTimeBlockSelectEventArgs)
        Public Event BeforeAppointmentAdd As EventHandler(Of BeforeAppointmentAddEventArgs)
        Public Event BeforeAppointmentChange As EventHandler(Of BeforeAppointmentChangeEventArgs)
        Public Event AfterAppointmentChange As EventHandler(Of AfterAppointmentChangeEventArgs)
        Public Event AfterAppointmentUnselect As EventHandler(Of AfterAppointmentUnselectEventArgs)
        Public Event AppButtonClick As EventHandler(Of AppButtonClickEventArgs)
        Public Event AppointmentClick As EventHandler(Of AppointmentClickEventArgs)
        Public Event WeekSummaryClick As EventHandler(Of WeekSummaryClickEventArgs)
        Public Event BeforeUserDrawnAppointment As EventHandler(Of BeforeUserDrawnAppointmentEventArgs)
        Public Event AfterUserDrawnAppointment As EventHandler(Of AfterUserDrawnAppointmentEventArgs)
        Public Event BeforeUserDrawnDayHeader As EventHandler(Of BeforeUserDrawnDayHeaderEventArgs)
        Public Event AfterUserDrawnDayHeader As EventHandler(Of AfterUserDrawnDayHeaderEventArgs)
        Public Event AfterUserDrawnDayViewCell As EventHandler(Of AfterUserDrawnDayViewCellEventArgs)
        Public Event BeforeUserDrawnNavigationArea As EventHandler(Of BeforeUserDrawnNavigationAreaEventArgs)
        Public Event AfterUserDrawnDate As EventHandler(Of AfterUserDrawnDateEventArgs)
        Public Event BeforeUserDrawnWeekSummary As EventHandler(Of BeforeUserDrawnWeekSummaryEventArgs)

        Public Sub New()
            _date = Date.Today
            _dateStart = Date.Today
            _dateEnd = Date.Today
            Appointments = New dbiAppointmentItemCollection
            Contacts = New dbiContactItemCollection
            Locations = New dbiLocationItemCollection
            Tasks = New dbiTaskItemCollection
            CustomAreas = New dbiCustomAreaCollection
            Watch(SelectedDates)
            Watch(ColumnTypes)
            Watch(WeekendDays)
            Watch(Images)
            TitleForeground = New SolidColorBrush(Color.FromArgb(255, 72, 61, 139))
        End Sub

#Region "State"
        Public Property [Date] As Date
            Get
                Return _date
            End Get
            Set(value As Date)
                [Set](_date, value, "Date")
            End Set
        End Property
        Public Property DateStart As Date
            Get
                Return _dateStart
            End Get
            Set(value As Date)
                [Set](_dateStart, value, "DateStart")
            End Set
        End Property
        Public Property DateEnd As Date
            Get
                Return _dateEnd
            End Get
            Set(value As Date)
                [Set](_dateEnd, value, "DateEnd")
            End Set
        End Property
        Public Property ViewType As enumViewType
            Get
                Return _viewType
            End Get
            Set(value As enumViewType)
                [Set](_viewType, value, "ViewType")
            End Set
        End Property
        Public Property AppointmentType As enumAppointmentType
            Get
                Return _appointmentType
            End Get
            Set(value As enumAppointmentType)
                [Set](_appointmentType, value, "AppointmentType")
            End Set
        End Property
        Public Property GroupType As enumGroupType
            Get
                Return _groupType
            End Get
            Set(value As enumGroupType)
                [Set](_groupType, value, "GroupType")
            End Set
        End Property
        ''' <summary>Minutes from midnight.</summary>
        Public Property TimeStart As Integer
            Get
                Return _timeStart
            End Get
            Set(value As Integer)
                [Set](_timeStart, value, "TimeStart")
            End Set
        End Property
        Public Property TimeEnd As Integer
            Get
                Return _timeEnd
            End Get
            Set(value As Integer)
                [Set](_timeEnd, value, "TimeEnd")
            End Set
        End Property
        ''' <summary>The length of a day-view slot in minutes.</summary>
        Public Property SlotMinutes As Integer
            Get
                Return _slotMinutes
            End Get
            Set(value As Integer)
                [Set](_slotMinutes, value, "SlotMinutes")
            End Set
        End Property
        Public Property DayColumns As Integer
            Get
                Return _dayColumns
            End Get
            Set(value As Integer)
                [Set](_dayColumns, value, "DayColumns")
            End Set
        End Property
        ''' <summary>Calendar columns of the week and month views: 1, or one per location.</summary>
        Public Property CalendarColumns As Integer
            Get
                Return _calendarColumns
            End Get
            Set(value As Integer)
                [Set](_calendarColumns, value, "CalendarColumns")
            End Set
        End Property
        ''' <summary>True: the arrows leave the paging to NavigationButtonClick; False: the control
        ''' pages by itself.</summary>
        Public Property NavigationArea As Boolean
            Get
                Return _navigationArea
            End Get
            Set(value As Boolean)
                [Set](_navigationArea, value, "NavigationArea")
            End Set
        End Property
        Public Property AppButton As Boolean
            Get
                Return _appButton
            End Get
            Set(value As Boolean)
                [Set](_appButton, value, "AppButton")
            End Set
        End Property
        Public Property AppointmentShadows As Boolean
            Get
                Return _appointmentShadows
            End Get
            Set(value As Boolean)
                [Set](_appointmentShadows, value, "AppointmentShadows")
            End Set
        End Property
        Public Property AppInfoDisplayTime As Boolean
            Get
                Return _appInfoDisplayTime
            End Get
            Set(value As Boolean)
                [Set](_appInfoDisplayTime, value, "AppInfoDisplayTime")
            End Set
        End Property
        Public Property AppInfoDisplayLocation As Boolean
            Get
                Return _appInfoDisplayLocation
            End Get
            Set(value As Boolean)
                [Set](_appInfoDisplayLocation, value, "AppInfoDisplayLocation")
            End Set
        End Property
        Public Property TaskBarWidth As Integer
            Get
                Return _taskBarWidth
            End Get
            Set(value As Integer)
                [Set](_taskBarWidth, value, "TaskBarWidth")
            End Set
        End Property
        Public Property AppointmentRightMargin As Integer
            Get
                Return _appointmentRightMargin
            End Get
            Set(value As Integer)
                [Set](_appointmentRightMargin, value, "AppointmentRightMargin")
            End Set
        End Property
        Public Property PrintTitle As String
            Get
                Return _printTitle
            End Get
            Set(value As String)
                [Set](_printTitle, value, "PrintTitle")
            End Set
        End Property
        Public Property PrintSubTitle As String
            Get
                Return _printSubTitle
            End Get
            Set(value As String)
                [Set](_printSubTitle, value, "PrintSubTitle")
            End Set
        End Property
        Public Property PrintTitleAlign As TextAlignment
            Get
                Return _printTitleAlign
            End Get
            Set(value As TextAlignment)
                [Set](_printTitleAlign, value, "PrintTitleAlign")
            End Set
        End Property
        Public Property PrintReportType As enumPrintReportType
            Get
                Return _printReportType
            End Get
            Set(value As enumPrintReportType)
                [Set](_printReportType, value, "PrintReportType")
            End Set
        End Property
        Public Property TitleForeground As Brush
        Public Property AddAppointmentPrompt As Boolean = True
        Public Property AreDaySlotsLocked As Boolean
        Public Property EnableSearch As Boolean
        Public Property DayColumnHeader As String

        Public ReadOnly Property SelectedDates As New ObservableCollection(Of Date)
        Public ReadOnly Property ColumnTypes As New dbiColumnTypeCollection
        Public ReadOnly Property WeekendDays As New ObservableCollection(Of DayOfWeek)
        Public ReadOnly Property Images As New ObservableCollection(Of ImageSource)

        Public Property Appointments As dbiAppointmentItemCollection
            Get
                Return _appointments
            End Get
            Set(value As dbiAppointmentItemCollection)
                Replace(_appointments, value, "Appointments")
            End Set
        End Property
        Public Property Contacts As dbiContactItemCollection
            Get
                Return _contacts
            End Get
            Set(value As dbiContactItemCollection)
                Replace(_contacts, value, "Contacts")
            End Set
        End Property
        Public Property Locations As dbiLocationItemCollection
            Get
                Return _locations
            End Get
            Set(value As dbiLocationItemCollection)
                Replace(_locations, value, "Locations")
            End Set
        End Property
        Public Property Tasks As dbiTaskItemCollection
            Get
                Return _tasks
            End Get
            Set(value As dbiTaskItemCollection)
                Replace(_tasks, value, "Tasks")
            End Set
        End Property
        Public Property CustomAreas As dbiCustomAreaCollection
            Get
                Return _customAreas
            End Get
            Set(value As dbiCustomAreaCollection)
                Replace(_customAreas, value, "CustomAreas")
            End Set
        End Property

        Private Sub [Set](Of T)(ByRef field As T, value As T, name As String)
            If SetField(field, value, name) Then Invalidate()
        End Sub

        Private Sub Replace(Of T)(ByRef field As T, value As T, name As String)
            If field IsNot Nothing Then Watch(field, False)
            field = value
            If value IsNot Nothing Then Watch(value)
            OnChanged(name)
            Invalidate()
        End Sub

        ''' <summary>A change of a collection, or of an item in it, redraws.</summary>
        Private Sub Watch(collection As Object, Optional start As Boolean = True)
            Dim notifier As INotifyCollectionChanged = DirectCast(collection, INotifyCollectionChanged)
            If start Then AddHandler notifier.CollectionChanged, AddressOf CollectionChanged Else RemoveHandler notifier.CollectionChanged, AddressOf CollectionChanged
            Follow(DirectCast(collection, IEnumerable), start)
        End Sub

        Private Sub Follow(items As IEnumerable, start As Boolean)
            For Each item As INotifyPropertyChanged In items.OfType(Of INotifyPropertyChanged)()
                If start Then AddHandler item.PropertyChanged, AddressOf ItemChanged Else RemoveHandler item.PropertyChanged, AddressOf ItemChanged
            Next
        End Sub

        Private Sub CollectionChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
            If e.OldItems IsNot Nothing Then Follow(e.OldItems, False)
            If e.NewItems IsNot Nothing Then Follow(e.NewItems, True)
            If sender Is _appointments AndAlso selected IsNot Nothing AndAlso Not _appointments.Contains(selected) Then selected = Nothing
            Invalidate()
        End Sub

        Private Sub ItemChanged(sender As Object, e As PropertyChangedEventArgs)
            Invalidate()
        End Sub

        ''' <summary>The next look at the calendar (Render, Press) redraws it first.</summary>
        Public Sub Invalidate()
            dirty = True
        End Sub

        Public Sub SetScrollToTime(time As Date)
            scrollTime = time
            Invalidate()
        End Sub

        Public Sub UnSelectAppointments(clearAll As Boolean)
            selected = Nothing
            selection = Nothing
            Invalidate()
        End Sub

        Public Sub ReleaseMouse()
        End Sub
#End Region

#Region "Columns"
        ''' <summary>The dates of the day view: the ColumnTypes' dates, else DateStart to DateEnd.</summary>
        Private Function DayDates() As List(Of Date)
            If ColumnTypes.Count > 0 Then Return ColumnTypes.Select(Function(c) c.Date.Date).ToList()
            Return RangeDates()
        End Function

        Private Function RangeDates() As List(Of Date)
            Dim dates As New List(Of Date)
            Dim day As Date = _dateStart.Date
            Do While day <= _dateEnd.Date
                dates.Add(day)
                day = day.AddDays(1)
            Loop
            Return dates
        End Function

        ''' <summary>The resource columns of each day: contacts, locations, or one column.</summary>
        Private Function ColumnResources() As List(Of Object)
            If _appointmentType = enumAppointmentType.Contact AndAlso _contacts.Count > 0 Then Return _contacts.Cast(Of Object)().ToList()
            If (_appointmentType = enumAppointmentType.Location OrElse _groupType = enumGroupType.Location) AndAlso _locations.Count > 0 Then
                Return _locations.Cast(Of Object)().ToList()
            End If
            Return New List(Of Object) From {Nothing}
        End Function

        ''' <summary>Whether the appointment shows in the column of this resource.</summary>
        Private Function InColumn(appointment As dbiAppointmentItem, resource As Object, columns As List(Of Object)) As Boolean
            If resource Is Nothing Then Return True
            Dim own As IList = If(TypeOf resource Is dbiContactItem, DirectCast(appointment.Contacts, IList), appointment.Locations)
            If own.Count = 0 Then Return resource Is columns(0)
            If _appointmentType = enumAppointmentType.OnlyFirst Then Return own(0) Is resource
            Return own.Contains(resource)
        End Function

        Private Function ColumnOf(appointment As dbiAppointmentItem) As Integer
            Dim columns As List(Of Object) = ColumnResources()
            Return Math.Max(0, columns.FindIndex(Function(c) InColumn(appointment, c, columns)))
        End Function

        Private Shared Function ResourceTitle(resource As Object) As String
            Return DirectCast(resource, dbiResourceItem).Title
        End Function

        Private Function InDeadZone(day As Date, startMinute As Integer, endMinute As Integer, column As Integer) As Boolean
            Dim location As dbiLocationItem = TryCast(ColumnResources()(column), dbiLocationItem)
            Return _customAreas.Any(Function(a) a.DeadZone AndAlso a.Covers(day, startMinute, endMinute, location))
        End Function
#End Region

#Region "Drawing"
        Private Sub Draw(line As String, Optional canvas As Canvas = Nothing)
            drawing.Add((line, canvas))
        End Sub

        ''' <summary>Raises the draw events of the current view and keeps what they give.</summary>
        Private Sub Redraw()
            dirty = False
            drawing = New List(Of (Line As String, Canvas As Canvas))
            Draw(String.Format("{0}: {1} view {2:yyyy-MM-dd} to {3:yyyy-MM-dd}, date {4:yyyy-MM-dd}", Name, _viewType, _dateStart, _dateEnd, _date))
            Dim navigation As New BeforeUserDrawnNavigationAreaEventArgs With {
                .Text = _dateStart.ToString("MMMM dd, yyyy") & " - " & _dateEnd.ToString("MMMM dd, yyyy")}
            RaiseEvent BeforeUserDrawnNavigationArea(Me, navigation)
            Draw("navigation: " & navigation.Text)
            If _viewType = enumViewType.Day Then DrawDays() Else DrawDates()
            For Each area As dbiCustomArea In _customAreas
                Draw(String.Format("custom area {0}{1:HH:mm}-{2:HH:mm} {3}{4}", If(area.Daily, "daily ", area.Start.ToString("yyyy-MM-dd ")), area.Start, area.End,
                                   If(area.Location Is Nothing, "all columns", "column of " & area.Location.Title), If(area.DeadZone, ", dead zone", "")))
            Next
        End Sub

        Private Sub DrawDays()
            Dim dates As List(Of Date) = DayDates()
            Dim columns As List(Of Object) = ColumnResources()
            Draw(String.Format("day view {0:00}:{1:00} to {2:00}:{3:00} in {4} minute slots, {5} day columns{6}", _timeStart \ 60, _timeStart Mod 60, _timeEnd \ 60, _timeEnd Mod 60,
                               _slotMinutes, _dayColumns, If(scrollTime.HasValue, ", scrolled to " & scrollTime.Value.ToString("HH:mm"), "")))
            For d As Integer = 0 To dates.Count - 1
                Dim day As Date = dates(d)
                Dim dayLeft As Double = d * columns.Count * ColumnWidth
                Dim column As dbiColumnType = ColumnTypes.FirstOrDefault(Function(c) c.Date.Date = day)
                DrawHeader(day, Nothing, If(column IsNot Nothing, column.ColumnText, day.ToString("dddd, MMMM dd, yyyy")), New Rect(dayLeft, 0, columns.Count * ColumnWidth, HeaderHeight), "day " & day.ToString("yyyy-MM-dd"))
                For c As Integer = 0 To columns.Count - 1
                    Dim left As Double = dayLeft + c * ColumnWidth
                    If columns(c) IsNot Nothing Then
                        Dim brushes As String = ColumnBrushes(columns(c))
                        DrawHeader(day, columns(c), ResourceTitle(columns(c)), New Rect(left, HeaderHeight, ColumnWidth, HeaderHeight), "  column " & c & brushes)
                    End If
                    For slot As Integer = _timeStart To _timeEnd - 1 Step _slotMinutes
                        Dim cell As New AfterUserDrawnDayViewCellEventArgs With {.Column = c, .Start = slot, .End = slot + _slotMinutes,
                            .Rect = New Rect(left, 2 * HeaderHeight + (slot - _timeStart) / _slotMinutes * SlotHeight, ColumnWidth, SlotHeight), .Canvas = New Canvas}
                        RaiseEvent AfterUserDrawnDayViewCell(Me, cell)
                        If cell.Canvas.Children.Count > 0 Then Draw(String.Format("  cell column {0} {1:00}:{2:00}", c, slot \ 60, slot Mod 60), cell.Canvas)
                    Next
                    Dim resource As Object = columns(c)
                    For Each appointment As dbiAppointmentItem In _appointments.Where(Function(a) a.Start.Date = day AndAlso InColumn(a, resource, columns)).OrderBy(Function(a) a.Start).ToList()
                        Dim top As Double = 2 * HeaderHeight + (appointment.Start.TimeOfDay.TotalMinutes - _timeStart) / _slotMinutes * SlotHeight
                        Dim height As Double = (appointment.End - appointment.Start).TotalMinutes / _slotMinutes * SlotHeight
                        DrawAppointment(appointment, "column " & c, New Rect(left, top, ColumnWidth - _appointmentRightMargin, height))
                    Next
                Next
            Next
        End Sub

        Private Shared Function ColumnBrushes(resource As Object) As String
            Dim item As dbiResourceItem = DirectCast(resource, dbiResourceItem)
            Return If(item.CalendarBackground Is Nothing, "", " background " & item.CalendarBackground.ToString()) &
                   If(item.TitleForeground Is Nothing, "", " title " & item.TitleForeground.ToString())
        End Function

        Private Sub DrawHeader(day As Date, resource As Object, text As String, rect As Rect, label As String)
            Dim before As New BeforeUserDrawnDayHeaderEventArgs With {.Date = day, .Text = text, .Location = TryCast(resource, dbiLocationItem)}
            RaiseEvent BeforeUserDrawnDayHeader(Me, before)
            Dim after As New AfterUserDrawnDayHeaderEventArgs With {.Location = before.Location, .Rect = rect, .Canvas = New Canvas}
            RaiseEvent AfterUserDrawnDayHeader(Me, after)
            Draw(label & ": """ & before.Text & """" & If(before.PaintBackground, "", " (no background)"), after.Canvas)
        End Sub

        Private Sub DrawAppointment(appointment As dbiAppointmentItem, where As String, rect As Rect)
            Dim before As New BeforeUserDrawnAppointmentEventArgs With {.Appointment = appointment, .Text = appointment.Text}
            RaiseEvent BeforeUserDrawnAppointment(Me, before)
            Dim after As New AfterUserDrawnAppointmentEventArgs With {.Appointment = appointment, .Rect = rect, .Canvas = New Canvas, .Selected = appointment Is selected}
            RaiseEvent AfterUserDrawnAppointment(Me, after)
            Dim text As New StringBuilder(String.Format("  appointment {0}: {1:yyyy-MM-dd HH:mm}-{2:HH:mm}{3}", _appointments.IndexOf(appointment), appointment.Start, appointment.End, If(where = "", "", " " & where)))
            If Not before.PaintAppointment Then text.Append(" (user drawn)")
            If _appInfoDisplayTime Then text.AppendFormat(" {0:HH:mm}-{1:HH:mm}", appointment.Start, appointment.End)
            If before.Text <> "" Then text.Append(" """ & before.Text.Replace(vbCrLf, " / ").Replace(vbLf, " / ") & """")
            If before.Foreground IsNot Nothing Then text.Append(" foreground " & before.Foreground.ToString())
            Dim imageCount As Integer = Images.Count
            Dim shownImages As Integer() = {appointment.Image1, appointment.Image2, appointment.Image3}.Where(Function(i) i >= 0 AndAlso i < imageCount).ToArray()
            If shownImages.Length > 0 Then text.Append(" [images " & String.Join(",", shownImages) & "]")
            If _appButton Then text.Append(" [button]")
            If _appointmentShadows Then text.Append(" [shadow]")
            If _taskBarWidth > 0 Then text.Append(" [task bar " & _taskBarWidth & "]")
            If _appointmentRightMargin > 0 Then text.Append(" [margin " & _appointmentRightMargin & "]")
            If _appInfoDisplayLocation AndAlso appointment.Location <> "" Then text.Append(" [location " & appointment.Location & "]")
            If appointment.Tag IsNot Nothing Then text.Append(" tag " & CStr(appointment.Tag))
            If appointment.AllDayEvent Then text.Append(" (all day)")
            If appointment.ReadOnly Then text.Append(" (read only)")
            If appointment.Locked Then text.Append(" (locked)")
            If after.Selected Then text.Append(" (selected)")
            Draw(text.ToString(), after.Canvas)
        End Sub

        ''' <summary>Week and month views: a cell per date and calendar column, and in month view a
        ''' summary per week.</summary>
        Private Sub DrawDates()
            Dim dates As List(Of Date) = RangeDates()
            Dim columns As List(Of Object) = If(_calendarColumns > 1 AndAlso _locations.Count > 0, _locations.Take(_calendarColumns).Cast(Of Object)().ToList(), New List(Of Object) From {Nothing})
            Dim width As Double = If(_viewType = enumViewType.Month, 100, ColumnWidth)
            For c As Integer = 0 To columns.Count - 1
                If columns(c) IsNot Nothing Then Draw("calendar column " & c & ": " & ResourceTitle(columns(c)))
                Dim resource As Object = columns(c)
                For Each day As Date In dates
                    Dim index As Integer = (day - FirstMonday(dates(0))).Days
                    Dim cell As New AfterUserDrawnDateEventArgs With {.Date = day, .Canvas = New Canvas,
                        .Rect = New Rect(c * 7 * width + (index Mod 7) * width, HeaderHeight + (index \ 7) * DateCellHeight, width, DateCellHeight)}
                    RaiseEvent AfterUserDrawnDate(Me, cell)
                    Draw(String.Format("  date {0:yyyy-MM-dd ddd}{1}{2}", day, If(WeekendDays.Contains(day.DayOfWeek), " (weekend)", ""),
                                       If(SelectedDates.Contains(day), " (selected)", "")), cell.Canvas)
                    Dim cellDay As Date = day
                    For Each appointment As dbiAppointmentItem In _appointments.Where(Function(a) a.Start.Date = cellDay AndAlso InColumn(a, resource, columns)).OrderBy(Function(a) a.Start).ToList()
                        DrawAppointment(appointment, "", New Rect(cell.Rect.Left, cell.Rect.Top + 20, width - _appointmentRightMargin, 16))
                    Next
                Next
            Next
            If _viewType <> enumViewType.Month Then Return
            Dim week As Date = FirstMonday(dates(0))
            Do While week <= _dateEnd.Date
                Dim summary As New BeforeUserDrawnWeekSummaryEventArgs With {.Date = week, .Text = "Week " & CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(week, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)}
                RaiseEvent BeforeUserDrawnWeekSummary(Me, summary)
                Draw(String.Format("week summary {0:yyyy-MM-dd}: ""{1}""", week, summary.Text))
                week = week.AddDays(7)
            Loop
        End Sub

        Private Shared Function FirstMonday(day As Date) As Date
            Return day.AddDays(-((CInt(day.DayOfWeek) + 6) Mod 7))
        End Function

        ''' <summary>The drawing as text; what handlers drew is numbered for Press.</summary>
        Public Function Render() As String
            If dirty Then Redraw()
            Dim text As New StringBuilder
            Dim number As Integer = 0
            For Each item In drawing
                text.AppendLine(item.Line)
                If item.Canvas Is Nothing Then Continue For
                For Each element As UIElement In Drawn(item.Canvas)
                    number += 1
                    text.AppendLine(New String(" "c, 4) & "[" & number & "] " & Describe(element))
                Next
            Next
            Return text.ToString()
        End Function

        Private Shared Function Drawn(canvas As Canvas) As IEnumerable(Of UIElement)
            Return canvas.Children.SelectMany(Function(c) Flatten(c))
        End Function

        Private Shared Function Flatten(element As UIElement) As IEnumerable(Of UIElement)
            Dim panel As Panel = TryCast(element, Panel)
            Return {element}.Concat(If(panel Is Nothing, Enumerable.Empty(Of UIElement)(), panel.Children.SelectMany(Function(c) Flatten(c))))
        End Function

        Private Shared Function Describe(element As UIElement) As String
            Dim text As String = element.GetType().Name
            If TypeOf element Is TextBlock Then text &= " """ & DirectCast(element, TextBlock).Text & """"
            If TypeOf element Is Image Then text &= " " & DirectCast(element, Image).Source?.ToString()
            If TypeOf element Is Shapes.Rectangle Then
                Dim shape As Shapes.Rectangle = DirectCast(element, Shapes.Rectangle)
                text &= " fill " & shape.Fill?.ToString() & If(shape.RadiusX > 0, " rounded", "")
            End If
            If TypeOf element Is FrameworkElement AndAlso DirectCast(element, FrameworkElement).Tag IsNot Nothing Then text &= " tag " & CStr(DirectCast(element, FrameworkElement).Tag)
            Return text & String.Format(CultureInfo.InvariantCulture, " at {0},{1}", Canvas.GetLeft(element), Canvas.GetTop(element))
        End Function
#End Region

#Region "Gestures"
        Private Function Appointment(index As Integer) As dbiAppointmentItem
            Return _appointments(index)
        End Function

        ''' <summary>The user drags over a time range in a day-view column (0-based) of a date.</summary>
        Public Function SelectTime(column As Integer, startMinute As Integer, endMinute As Integer, Optional day As Date? = Nothing) As String
            Dim onDay As Date = If(day, If(DayDates().Contains(_date.Date), _date.Date, DayDates()(0)))
            If AreDaySlotsLocked Then Return "the day slots are locked"
            Dim before As New BeforeTimeSelectEventArgs With {.Start = startMinute, .End = endMinute}
            RaiseEvent BeforeTimeSelect(Me, before)
            If Not before.AllowSelect Then Return "selection refused"
            selection = (onDay, column, startMinute, endMinute)
            Me.Date = onDay
            RaiseEvent AfterTimeBlockSelect(Me, New AfterTimeBlockSelectEventArgs With {.Start = startMinute, .End = endMinute, .Column = column + 1})
            Return "selected"
        End Function

        ''' <summary>The user adds an appointment in the selected time range.</summary>
        Public Function AddAppointment(text As String) As String
            If Not selection.HasValue Then Return "nothing selected"
            Dim range = selection.Value
            If InDeadZone(range.Day, range.Start, range.End, range.Column) Then Return "refused: dead zone"
            Dim item As New dbiAppointmentItem(range.Day.AddMinutes(range.Start), range.Day.AddMinutes(range.End), If(text, ""))
            Dim resource As Object = ColumnResources()(range.Column)
            If TypeOf resource Is dbiLocationItem Then item.Locations.Add(DirectCast(resource, dbiLocationItem))
            If TypeOf resource Is dbiContactItem Then item.Contacts.Add(DirectCast(resource, dbiContactItem))
            RaiseEvent BeforeAppointmentAdd(Me, New BeforeAppointmentAddEventArgs With {.Appointment = item})
            _appointments.Add(item)
            selected = item
            Return "added appointment " & _appointments.IndexOf(item)
        End Function

        ''' <summary>The user types a new text into an appointment.</summary>
        Public Function EditText(index As Integer, text As String) As String
            Dim item As dbiAppointmentItem = Appointment(index)
            If item.ReadOnly Then Return "read only"
            Return Change(item, Sub() item.Text = text)
        End Function

        ''' <summary>The user drags an appointment to new times, and to another column or date.</summary>
        Public Function MoveAppointment(index As Integer, startMinute As Integer, endMinute As Integer, Optional column As Integer? = Nothing, Optional day As Date? = Nothing) As String
            Dim item As dbiAppointmentItem = Appointment(index)
            If item.Locked Then Return "locked"
            Dim onDay As Date = If(day, item.Start.Date)
            Dim fromColumn As Integer = ColumnOf(item)
            Dim toColumn As Integer = If(column, fromColumn)
            If InDeadZone(onDay, startMinute, endMinute, toColumn) Then Return "refused: dead zone"
            Return Change(item, Sub()
                                    item.Start = onDay.AddMinutes(startMinute)
                                    item.End = onDay.AddMinutes(endMinute)
                                    If toColumn <> fromColumn Then SwapResource(item, ColumnResources()(fromColumn), ColumnResources()(toColumn))
                                End Sub)
        End Function

        Private Shared Sub SwapResource(item As dbiAppointmentItem, old As Object, [new] As Object)
            If TypeOf [new] Is dbiLocationItem Then
                Swap(item.Locations, TryCast(old, dbiLocationItem), DirectCast([new], dbiLocationItem))
            ElseIf TypeOf [new] Is dbiContactItem Then
                Swap(item.Contacts, TryCast(old, dbiContactItem), DirectCast([new], dbiContactItem))
            End If
        End Sub

        ''' <summary>The old column's item gives way to the new column's; an item already there
        ''' is not added twice.</summary>
        Private Shared Sub Swap(Of T)(items As IList(Of T), old As T, [new] As T)
            Dim at As Integer = items.IndexOf(old)
            If items.Contains([new]) Then
                If at >= 0 Then items.RemoveAt(at)
            ElseIf at >= 0 Then
                items(at) = [new]
            Else
                items.Add([new])
            End If
        End Sub

        ''' <summary>The live item changes; BeforeAppointmentChange may refuse it, which puts it
        ''' back; else AfterAppointmentChange follows.</summary>
        Private Function Change(item As dbiAppointmentItem, apply As Action) As String
            Dim original As dbiAppointmentItem = item.Snapshot()
            apply()
            Dim before As New BeforeAppointmentChangeEventArgs With {.Appointment = item, .OriginalAppointment = original}
            RaiseEvent BeforeAppointmentChange(Me, before)
            If Not before.AllowChange Then
                item.CopyFrom(original)
                Return "change refused"
            End If
            RaiseEvent AfterAppointmentChange(Me, New AfterAppointmentChangeEventArgs With {.Appointment = item, .OriginalAppointment = original})
            Return "changed"
        End Function

        ''' <summary>The user clicks an appointment (left button, once or twice); another one
        ''' selected before is unselected.</summary>
        Public Function ClickAppointment(index As Integer, clickCount As Integer) As String
            Dim item As dbiAppointmentItem = Appointment(index)
            If selected IsNot Nothing AndAlso selected IsNot item Then Unselect(selected)
            selected = item
            Invalidate()
            RaiseEvent AppointmentClick(Me, New AppointmentClickEventArgs With {.Appointment = item, .Button = MouseButtons.Left, .MouseEvent = New MouseButtonEventArgs(clickCount)})
            Return "clicked"
        End Function

        Public Function PressButton(index As Integer) As String
            If Not _appButton Then Return "no appointment buttons"
            RaiseEvent AppButtonClick(Me, New AppButtonClickEventArgs With {.Appointment = Appointment(index)})
            Return "pressed"
        End Function

        Public Function UnselectAppointment(index As Integer) As String
            Unselect(Appointment(index))
            Return "unselected"
        End Function

        Private Sub Unselect(item As dbiAppointmentItem)
            If selected Is item Then selected = Nothing
            Invalidate()
            RaiseEvent AfterAppointmentUnselect(Me, New AfterAppointmentUnselectEventArgs With {.Appointment = item})
        End Sub

        ''' <summary>The user clicks the next or previous arrow.</summary>
        Public Function Navigate(forward As Boolean) As String
            RaiseEvent NavigationButtonClick(Me, New NavigationButtonClickEventArgs With {.Button = If(forward, enumNavigationButton.Next, enumNavigationButton.Previous)})
            If _navigationArea Then Return "navigated"
            Dim sign As Integer = If(forward, 1, -1)
            Select Case _viewType
                Case enumViewType.Day
                    Page(Function(d) d.AddDays(sign))
                Case enumViewType.Week
                    Page(Function(d) d.AddDays(7 * sign))
                Case Else
                    Page(Function(d) d.AddMonths(sign))
            End Select
            Return "navigated"
        End Function

        Private Sub Page(move As Func(Of Date, Date))
            Dim start As Date = move(_dateStart)
            Dim [end] As Date = move(_dateEnd)
            If start > _dateEnd Then
                DateEnd = [end]
                DateStart = start
            Else
                DateStart = start
                DateEnd = [end]
            End If
            Me.Date = start
        End Sub

        ''' <summary>The user clicks the summary of the week that holds the date (month view).</summary>
        Public Function ClickWeekSummary(day As Date) As String
            Dim first As Date = FirstMonday(day.Date)
            RaiseEvent WeekSummaryClick(Me, New WeekSummaryClickEventArgs With {.DateStart = first, .DateEnd = first.AddDays(6)})
            Return "clicked week " & first.ToString("yyyy-MM-dd")
        End Function

        ''' <summary>The user presses the mouse on the k-th element the handlers drew (1-based, as
        ''' Render numbers them).</summary>
        Public Function Press(number As Integer) As String
            If dirty Then Redraw()
            Dim element As UIElement = drawing.Where(Function(d) d.Canvas IsNot Nothing).SelectMany(Function(d) Drawn(d.Canvas)).ElementAt(number - 1)
            element.RaiseMouseLeftButtonDown(New MouseButtonEventArgs(1))
            Return "pressed " & Describe(element)
        End Function
#End Region

        ''' <summary>Prints the report: title and subtitle placed per PrintTitleAlign on the page
        ''' width, then the appointments (all, or those from DateStart to DateEnd).</summary>
        Public Sub Print()
            Const PageWidth As Integer = 80
            Console.Out.WriteLine("[printer] " & New String("-"c, PageWidth - 10))
            Console.Out.WriteLine(Place(_printTitle, PageWidth))
            Console.Out.WriteLine(Place(_printSubTitle, PageWidth))
            Dim shown = _appointments.Where(Function(a) _printReportType = enumPrintReportType.All OrElse (a.Start.Date >= _dateStart.Date AndAlso a.Start.Date <= _dateEnd.Date))
            For Each item As dbiAppointmentItem In shown.OrderBy(Function(a) a.Start)
                Console.Out.WriteLine(String.Format("{0:yyyy-MM-dd HH:mm}-{1:HH:mm}  {2}", item.Start, item.End, item.Text))
            Next
            Console.Out.WriteLine("[printer] " & New String("-"c, PageWidth - 10))
        End Sub

        Private Function Place(text As String, width As Integer) As String
            Select Case _printTitleAlign
                Case TextAlignment.Right
                    Return text.PadLeft(width)
                Case TextAlignment.Center
                    Return New String(" "c, Math.Max(0, (width - text.Length) \ 2)) & text
                Case TextAlignment.Justify
                    Dim words As String() = text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    If words.Length < 2 Then Return text
                    Dim gaps As Integer = words.Length - 1
                    Dim spaces As Integer = Math.Max(gaps, width - words.Sum(Function(w) w.Length))
                    Dim line As New StringBuilder(words(0))
                    For i As Integer = 1 To gaps
                        line.Append(New String(" "c, spaces \ gaps + If(i <= spaces Mod gaps, 1, 0))).Append(words(i))
                    Next
                    Return line.ToString()
                Case Else
                    Return text
            End Select
        End Function
    End Class

End Namespace
