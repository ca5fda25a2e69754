Imports System.Windows
Imports System.Windows.Controls

Partial Public Class zalvaFen

    Private _myMinTime As Double
    Private _myMaxTime As Double

    ''' <summary>
    ''' myValue is registered as a dependency property so it can be bound from outside. Its default
    ''' is today at midnight, taken once when the class is first initialized. A value that a binding
    ''' or SetValue gives it goes to the pickers through myValuePropertyChanged.
    ''' </summary>
    Private Shared ReadOnly myValueProperty As System.Windows.DependencyProperty = _
                           DependencyProperty.Register("myValue", _
                           GetType(Date), GetType(zalvaFen), _
                           New PropertyMetadata(DateAndTime.Today, AddressOf myValuePropertyChanged))

    Private Shared Sub myValuePropertyChanged(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        Dim control As zalvaFen = CType(d, zalvaFen)
        control.myValue = control.GetValue(myValueProperty)
    End Sub

    Public Property myValue() As Date
        Get
            Return GetValue(myValueProperty)
        End Get
        Set(ByVal value As Date)
            ' The new value goes to both pickers: the date part to the DatePicker, and the full
            ' value to the TimePicker, which shows its time of day. A picker change here can raise
            ' its change event and re-enter setMyValue.
            myTime.Value = value
            myDate.DisplayDate = value.Date
            myDate.SelectedDate = value.Date
            SetValue(myValueProperty, value)
        End Set
    End Property

    Public Property ucDate() As Date
        Get
            Return If(myDate.SelectedDate, myValue.Date)
        End Get
        Set(ByVal value As Date)
            myDate.DisplayDate = value
            myDate.SelectedDate = value
        End Set
    End Property

    Public Property ucTime() As Date
        Get
            Return If(myTime.Value, myValue)
        End Get
        Set(ByVal value As Date)
            myTime.Value = value
        End Set
    End Property

    Public Property minTime() As Double
        Get
            Return _myMinTime
        End Get
        Set(ByVal value As Double)
            _myMinTime = value
        End Set
    End Property

    Public Property maxTime() As Double
        Get
            Return _myMaxTime
        End Get
        Set(ByVal value As Double)
            _myMaxTime = value
        End Set
    End Property

    Public Event myValueChanged()

    ''' <summary>
    ''' This runs whenever either picker changes. The selected date at midnight plus the picker's
    ''' time of day becomes myValue, so 5 March plus 14:30 gives 5 March 14:30, and then
    ''' myValueChanged is raised. An empty time picker keeps the time of day of myValue.
    ''' </summary>
    Public Sub setMyValue() Handles myDate.SelectedDateChanged, myTime.ValueChanged
        If (myDate.SelectedDate Is Nothing) Then
            ' A cleared date falls back to the displayed date. Setting it raises
            ' SelectedDateChanged, so this handler re-enters before continuing.
            myDate.SelectedDate = myDate.DisplayDate
        End If
        myValue = myDate.SelectedDate.Value.Add(If(myTime.Value, myValue).TimeOfDay)
        RaiseEvent myValueChanged()
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    Private Sub DateTime_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' On load, the pickers are filled from myValue, which is either the default or a value set
        ' or bound before loading.
        myDate.DisplayDate = myValue.Date
        myDate.SelectedDate = myValue.Date
        myTime.Value = myValue
    End Sub

End Class
