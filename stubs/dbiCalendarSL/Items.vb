' Calendar stand-in (see Calendar.vb): the items the calendar holds, their collections, the enums
' and the event arguments, as the samples use them.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Namespace Dbi.SLControl.dbiCalendar

    ''' <summary>Names that mean the same share a value.</summary>
    Public Enum enumViewType
        Day = 0
        Daily = 0
        DayView = 0
        vs_DayView = 0
        Week = 1
        Weekly = 1
        WeekView = 1
        vs_WeekView = 1
        Month = 2
        Monthly = 2
        MonthView = 2
        vs_MonthView = 2
    End Enum

    Public Enum enumNavigationButton
        Previous = 0
        [Next] = 1
        RightArrow = 1
        vs_NextButton = 1
    End Enum

    Public Enum enumAppointmentType
        All
        OnlyFirst
        Location
        Contact
    End Enum

    Public Enum enumGroupType
        [Single]
        Location
    End Enum

    Public Enum enumPrintReportType
        All
        Current
    End Enum

    ''' <summary>Base of the items: reports its property changes.</summary>
    Public MustInherit Class dbiItem
        Implements INotifyPropertyChanged
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub SetField(Of T)(ByRef field As T, value As T, <CallerMemberName> Optional name As String = Nothing)
            If Equals(field, value) Then Return
            field = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

        Friend Sub Relay(sender As Object, e As EventArgs)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(""))
        End Sub
    End Class

    ''' <summary>A contact or a location: what a day-view column can stand for.</summary>
    Public MustInherit Class dbiResourceItem
        Inherits dbiItem
        Private _title As String = ""
        Public Property Title As String
            Get
                Return _title
            End Get
            Set(value As String)
                SetField(_title, value)
            End Set
        End Property
        Public Property Address As String = ""
        Public Property City As String = ""
        Public Property State As String = ""
        Public Property EntryID As String = ""
        Public Property CalendarBackground As Brush
        Public Property TitleForeground As Brush
        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class

    ''' <summary>A person: a day-view column when AppointmentType is Contact.</summary>
    Public Class dbiContactItem
        Inherits dbiResourceItem
        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property CompanyName As String = ""
    End Class

    ''' <summary>A place: a day-view column when grouped by location.</summary>
    Public Class dbiLocationItem
        Inherits dbiResourceItem
        Public Sub New()
        End Sub
        Public Sub New(title As String)
            Me.Title = title
        End Sub
        Public Property Address2 As String = ""
    End Class

    Public Class dbiTaskItem
        Inherits dbiItem
        Public Sub New()
        End Sub
        Public Sub New(subject As String)
            Me.Subject = subject
        End Sub
        Public Property Subject As String = ""
        Public Overrides Function ToString() As String
            Return Subject
        End Function
    End Class

    Public Class dbiAppointmentItem
        Inherits dbiItem
        Private _start As Date
        Private _end As Date
        Private _text As String = ""
        Private _location As String = ""
        Private _tag As Object
        Private _locked, _readOnly, _allDayEvent, _isRecurring As Boolean
        Private _image1, _image2, _image3 As Integer

        Public Sub New()
            Me.New(Date.Today, Date.Today)
        End Sub
        Public Sub New(start As Date, [end] As Date)
            Me.New(start, [end], "")
        End Sub
        Public Sub New(start As Date, [end] As Date, text As String)
            _start = start
            _end = [end]
            _text = text
            _image1 = -1
            _image2 = -1
            _image3 = -1
            AddHandler Locations.CollectionChanged, AddressOf Relay
            AddHandler Contacts.CollectionChanged, AddressOf Relay
            AddHandler Tasks.CollectionChanged, AddressOf Relay
        End Sub

        Public Property Start As Date
            Get
                Return _start
            End Get
            Set(value As Date)
                SetField(_start, value)
            End Set
        End Property
        Public Property [End] As Date
            Get
                Return _end
            End Get
            Set(value As Date)
                SetField(_end, value)
            End Set
        End Property
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                SetField(_text, value)
            End Set
        End Property
        ''' <summary>The location text shown with AppInfoDisplayLocation.</summary>
        Public Property Location As String
            Get
                Return _location
            End Get
            Set(value As String)
                SetField(_location, value)
            End Set
        End Property
        Public Property Tag As Object
            Get
                Return _tag
            End Get
            Set(value As Object)
                SetField(_tag, value)
            End Set
        End Property
        ''' <summary>A locked appointment cannot be moved.</summary>
        Public Property Locked As Boolean
            Get
                Return _locked
            End Get
            Set(value As Boolean)
                SetField(_locked, value)
            End Set
        End Property
        ''' <summary>The text of a read-only appointment cannot be edited.</summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                SetField(_readOnly, value)
            End Set
        End Property
        Public Property AllDayEvent As Boolean
            Get
                Return _allDayEvent
            End Get
            Set(value As Boolean)
                SetField(_allDayEvent, value)
            End Set
        End Property
        Public Property IsRecurring As Boolean
            Get
                Return _isRecurring
            End Get
            Set(value As Boolean)
                SetField(_isRecurring, value)
            End Set
        End Property
        ''' <summary>Index into the calendar's Images; -1 is none.</summary>
        Public Property Image1 As Integer
            Get
                Return _image1
            End Get
            Set(value As Integer)
                SetField(_image1, value)
            End Set
        End Property
        Public Property Image2 As Integer
            Get
                Return _image2
            End Get
            Set(value As Integer)
                SetField(_image2, value)
            End Set
        End Property
        Public Property Image3 As Integer
            Get
                Return _image3
            End Get
            Set(value As Integer)
                SetField(_image3, value)
            End Set
        End Property
        Public ReadOnly Property Locations As New dbiLocationItemCollection
        Public ReadOnly Property Contacts As New dbiContactItemCollection
        Public ReadOnly Property Tasks As New dbiTaskItemCollection

        ''' <summary>A copy with its own collections holding the same items.</summary>
        Friend Function Snapshot() As dbiAppointmentItem
            Dim copy As New dbiAppointmentItem(_start, _end, _text) With {
                ._location = _location, ._tag = _tag, ._locked = _locked, ._readOnly = _readOnly, ._allDayEvent = _allDayEvent,
                ._isRecurring = _isRecurring, ._image1 = _image1, ._image2 = _image2, ._image3 = _image3}
            copy.CopyFrom(Me)
            Return copy
        End Function

        Friend Sub CopyFrom(other As dbiAppointmentItem)
            Start = other.Start
            [End] = other.End
            Text = other.Text
            Refill(Locations, other.Locations)
            Refill(Contacts, other.Contacts)
            Refill(Tasks, other.Tasks)
        End Sub

        Private Shared Sub Refill(Of T)(target As Collection(Of T), source As Collection(Of T))
            If target.SequenceEqual(source) Then Return
            target.Clear()
            For Each item As T In source
                target.Add(item)
            Next
        End Sub
    End Class

    ''' <summary>A marked time span, every day or on its date, on all columns or one location; no
    ''' appointment can be added or moved into a dead zone.</summary>
    Public Class dbiCustomArea
        Inherits dbiItem
        Public Sub New()
        End Sub
        Public Sub New(start As Date, [end] As Date, background As Brush, deadZone As Boolean)
            Me.Start = start
            Me.End = [end]
            Me.Background = background
            Me.DeadZone = deadZone
        End Sub
        Public Property Start As Date
        Public Property [End] As Date
        Public Property Background As Brush
        Public Property DeadZone As Boolean
        Public Property Daily As Boolean
        Public Property Location As dbiLocationItem

        Friend Function Covers([date] As Date, startMinute As Integer, endMinute As Integer, location As dbiLocationItem) As Boolean
            If Not Daily AndAlso Start.Date <> [date] Then Return False
            If Me.Location IsNot Nothing AndAlso Me.Location IsNot location Then Return False
            Return startMinute < Me.End.TimeOfDay.TotalMinutes AndAlso endMinute > Start.TimeOfDay.TotalMinutes
        End Function
    End Class

    ''' <summary>A day-view column for a date, headed by its ColumnText.</summary>
    Public Class dbiColumnType
        Inherits dbiItem
        Private _columnText As String
        Public Sub New()
        End Sub
        Public Sub New([date] As Date)
            Me.Date = [date]
            _columnText = [date].ToString("dddd, MMMM dd")
        End Sub
        Public Property [Date] As Date
        Public Property ColumnText As String
            Get
                Return _columnText
            End Get
            Set(value As String)
                SetField(_columnText, value)
            End Set
        End Property
    End Class

    Public Class dbiAppointmentItemCollection
        Inherits ObservableCollection(Of dbiAppointmentItem)
    End Class

    Public Class dbiContactItemCollection
        Inherits ObservableCollection(Of dbiContactItem)
    End Class

    Public Class dbiLocationItemCollection
        Inherits ObservableCollection(Of dbiLocationItem)
    End Class

    Public Class dbiTaskItemCollection
        Inherits ObservableCollection(Of dbiTaskItem)
    End Class

    Public Class dbiCustomAreaCollection
        Inherits ObservableCollection(Of dbiCustomArea)
    End Class

    Public Class dbiColumnTypeCollection
        Inherits ObservableCollection(Of dbiColumnType)
        Public Overloads Sub Add([date] As Date)
            Add(New dbiColumnType([date]))
        End Sub
    End Class

    Public Class NavigationButtonClickEventArgs
        Inherits EventArgs
        Public Property Button As enumNavigationButton
    End Class

    Public Class BeforeTimeSelectEventArgs
        Inherits EventArgs
        Public Property Start As Integer
        Public Property [End] As Integer
        Public Property AllowSelect As Boolean = True
    End Class

    Public Class AfterTimeBlockSelectEventArgs
        Inherits EventArgs
        Public Property Start As Integer
        Public Property [End] As Integer
        ''' <summary>1-based.</summary>
        Public Property Column As Integer
    End Class

    Public Class BeforeAppointmentAddEventArgs
        Inherits EventArgs
        Public Property Appointment As dbiAppointmentItem
    End Class

    Public Class BeforeAppointmentChangeEventArgs
        Inherits EventArgs
        Public Property Appointment As dbiAppointmentItem
        Public Property OriginalAppointment As dbiAppointmentItem
        Public Property AllowChange As Boolean = True
    End Class

    Public Class AfterAppointmentChangeEventArgs
        Inherits EventArgs
        Public Property Appointment As dbiAppointmentItem
        Public Property OriginalAppointment As dbiAppointmentItem
    End Class

    Public Class AfterAppointmentUnselectEventArgs
        Inherits EventArgs
        Public Property Appointment As dbiAppointmentItem
    End Class

    Public Class AppButtonClickEventArgs
        Inherits EventArgs
        Public Property Appointment As dbiAppointmentItem
    End Class

    Public Class AppointmentClickEventArgs
        Inherits EventArgs
        Public Property Appointment As dbiAppointmentItem
        Public Property Button As MouseButtons
        Public Property MouseEvent As MouseButtonEventArgs
    End Class

    Public Class WeekSummaryClickEventArgs
        Inherits EventArgs
        Public Property DateStart As Date
        Public Property DateEnd As Date
    End Class

    ''' <summary>Base of the draw events' arguments: where it is drawn, and the canvas that keeps
    ''' what a handler puts on it.</summary>
    Public Class DrawEventArgs
        Inherits EventArgs
        Public Property Rect As Rect
        Public Property Canvas As Canvas
    End Class

    Public Class BeforeUserDrawnAppointmentEventArgs
        Inherits EventArgs
        Public Property Appointment As dbiAppointmentItem
        Public Property Text As String
        Public Property PaintAppointment As Boolean = True
        Public Property Foreground As Brush
    End Class

    Public Class AfterUserDrawnAppointmentEventArgs
        Inherits DrawEventArgs
        Public Property Appointment As dbiAppointmentItem
        Public Property Selected As Boolean
    End Class

    Public Class BeforeUserDrawnDayHeaderEventArgs
        Inherits EventArgs
        Public Property [Date] As Date
        ''' <summary>Nothing on the date header; the column's location on a location header.</summary>
        Public Property Location As dbiLocationItem
        Public Property Text As String
        Public Property PaintBackground As Boolean = True
    End Class

    Public Class AfterUserDrawnDayHeaderEventArgs
        Inherits DrawEventArgs
        Public Property Location As dbiLocationItem
    End Class

    Public Class AfterUserDrawnDayViewCellEventArgs
        Inherits DrawEventArgs
        ''' <summary>0-based.</summary>
        Public Property Column As Integer
        ''' <summary>Minutes from midnight.</summary>
        Public Property Start As Integer
        Public Property [End] As Integer
    End Class

    Public Class BeforeUserDrawnNavigationAreaEventArgs
        Inherits EventArgs
        Public Property Text As String
    End Class

    Public Class AfterUserDrawnDateEventArgs
        Inherits DrawEventArgs
        Public Property [Date] As Date
    End Class

    Public Class BeforeUserDrawnWeekSummaryEventArgs
        Inherits EventArgs
        Public Property [Date] As Date
        Public Property Text As String
    End Class

End Namespace
