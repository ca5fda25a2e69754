' Silverlight stand-in: the controls, their state and their events (see Core.vb).
Imports System.Collections
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.Windows.Controls.Primitives
Imports Portable.Xaml.Markup

Namespace System.Windows

    Public Delegate Sub RoutedPropertyChangedEventHandler(Of T)(sender As Object, e As RoutedPropertyChangedEventArgs(Of T))

    Public Class RoutedPropertyChangedEventArgs(Of T)
        Inherits RoutedEventArgs
    End Class

End Namespace

Namespace System.Windows.Controls.Primitives

    Public Class ButtonBase
        Inherits ContentControl
        Public Event Click As RoutedEventHandler

        ''' <summary>What a click of the user does.</summary>
        Friend Overridable Sub OnClick()
            RaiseClick()
        End Sub

        Friend Sub RaiseClick()
            RaiseEvent Click(Me, New RoutedEventArgs)
        End Sub
    End Class

    Public Class ToggleButton
        Inherits ButtonBase

        Private _isChecked As Boolean? = False
        Public Event Checked As RoutedEventHandler
        Public Event Unchecked As RoutedEventHandler

        Public Property IsChecked As Boolean?
            Get
                Return _isChecked
            End Get
            Set(value As Boolean?)
                If Nullable.Equals(_isChecked, value) Then Return
                _isChecked = value
                OnChanged("IsChecked")
                Dim args As New RoutedEventArgs
                ' Setting Nothing raises neither Checked nor Unchecked, and there is no
                ' Indeterminate event, unlike Silverlight's ToggleButton.
                If value = True Then
                    OnBecameChecked()
                    RaiseEvent Checked(Me, args)
                ElseIf value = False Then
                    RaiseEvent Unchecked(Me, args)
                End If
            End Set
        End Property

        Friend Overridable Sub OnBecameChecked()
        End Sub

        Friend Overrides Sub OnClick()
            ' A click from True goes to False, and from False or Nothing it goes to True. Unlike
            ' Silverlight, there is no IsThreeState cycle through Nothing.
            IsChecked = Not (IsChecked = True)
            RaiseClick()
        End Sub
    End Class

End Namespace

Namespace System.Windows.Controls

    Public Delegate Sub SelectionChangedEventHandler(sender As Object, e As SelectionChangedEventArgs)

    Public Class SelectionChangedEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Class Button
        Inherits ButtonBase
    End Class

    Public Class HyperlinkButton
        Inherits ButtonBase
        Public Property NavigateUri As Uri
        Public Property TargetName As String

        Friend Overrides Sub OnClick()
            MyBase.OnClick()
            ' The stub only writes a line to standard error and ignores TargetName, whereas
            ' Silverlight navigates the browser to NavigateUri.
            If NavigateUri IsNot Nothing Then Console.Error.WriteLine("[browser] open " & NavigateUri.OriginalString)
        End Sub
    End Class

    Public Class CheckBox
        Inherits ToggleButton
    End Class

    ''' <summary>Checking one unchecks the others of its GroupName or, without one, of its parent.</summary>
    Public Class RadioButton
        Inherits ToggleButton
        Public Property GroupName As String

        Friend Overrides Sub OnBecameChecked()
            Dim root As FrameworkElement = Me
            Do Until root.ParentElement Is Nothing
                root = root.ParentElement
            Loop
            For Each other As RadioButton In root.Descendants().OfType(Of RadioButton)().ToList()
                Dim sameGroup As Boolean = If(String.IsNullOrEmpty(GroupName), String.IsNullOrEmpty(other.GroupName) AndAlso other.ParentElement Is ParentElement, other.GroupName = GroupName)
                If other IsNot Me AndAlso sameGroup Then other.IsChecked = False
            Next
        End Sub

        Friend Overrides Sub OnClick()
            IsChecked = True
            RaiseClick()
        End Sub
    End Class

    Public Class Label
        Inherits ContentControl
    End Class

    Public Class TextBox
        Inherits Control
        Private _text As String = ""
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                SetField(_text, If(value, ""), "Text")
            End Set
        End Property
    End Class

    Public Class ItemCollection
        Inherits ObservableCollection(Of Object)
    End Class

    ''' <summary>Items, or ItemsSource (followed when it reports changes); with an ItemTemplate
    ''' each item gets one generated visual whose DataContext is the item.</summary>
    <ContentProperty("Items")>
    Public Class ItemsControl
        Inherits Control

        Private _itemsSource As IEnumerable
        Private _itemTemplate As DataTemplate
        Friend ReadOnly Generated As New List(Of FrameworkElement)

        Public Sub New()
            ' While ItemsSource is set, changes to Items are ignored here, whereas Silverlight
            ' throws when Items is changed in that state.
            AddHandler Items.CollectionChanged, Sub() If _itemsSource Is Nothing Then Regenerate()
        End Sub

        Public ReadOnly Property Items As New ItemCollection

        Public Property ItemsSource As IEnumerable
            Get
                Return _itemsSource
            End Get
            Set(value As IEnumerable)
                If TypeOf _itemsSource Is INotifyCollectionChanged Then RemoveHandler DirectCast(_itemsSource, INotifyCollectionChanged).CollectionChanged, AddressOf SourceChanged
                _itemsSource = value
                If TypeOf value Is INotifyCollectionChanged Then AddHandler DirectCast(value, INotifyCollectionChanged).CollectionChanged, AddressOf SourceChanged
                OnChanged("ItemsSource")
                Regenerate()
            End Set
        End Property

        Public Property ItemTemplate As DataTemplate
            Get
                Return _itemTemplate
            End Get
            Set(value As DataTemplate)
                _itemTemplate = value
                Regenerate()
            End Set
        End Property

        Private Sub SourceChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
            Regenerate()
        End Sub

        Friend Function ItemList() As List(Of Object)
            Return If(_itemsSource IsNot Nothing, _itemsSource.Cast(Of Object)().ToList(), Items.ToList())
        End Function

        Private Sub Regenerate()
            For Each visual As FrameworkElement In Generated
                Release(visual)
            Next
            Generated.Clear()
            For Each item As Object In ItemList()
                Dim visual As FrameworkElement = TryCast(item, FrameworkElement)
                If visual Is Nothing AndAlso _itemTemplate IsNot Nothing Then visual = _itemTemplate.LoadContent(item)
                Generated.Add(visual)
                Adopt(visual)
            Next
            OnItemsChanged()
        End Sub

        Friend Overridable Sub OnItemsChanged()
        End Sub

        Friend Overrides Function LogicalChildren() As IEnumerable(Of FrameworkElement)
            Return Generated.Where(Function(g) g IsNot Nothing)
        End Function
    End Class

    Public Class Selector
        Inherits ItemsControl

        Private _selectedIndex As Integer = -1
        Public Event SelectionChanged As SelectionChangedEventHandler

        Public Property SelectedIndex As Integer
            Get
                Return _selectedIndex
            End Get
            Set(value As Integer)
                If value = _selectedIndex Then Return
                _selectedIndex = value
                OnChanged("SelectedIndex")
                OnChanged("SelectedItem")
                RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs)
            End Set
        End Property

        Public Property SelectedItem As Object
            Get
                Dim list As List(Of Object) = ItemList()
                Return If(_selectedIndex >= 0 AndAlso _selectedIndex < list.Count, list(_selectedIndex), Nothing)
            End Get
            Set(value As Object)
                SelectedIndex = ItemList().IndexOf(value)
            End Set
        End Property

        Friend Overrides Sub OnItemsChanged()
            If _selectedIndex >= ItemList().Count Then SelectedIndex = -1
        End Sub
    End Class

    Public Class ListBox
        Inherits Selector
    End Class

    Public Class ComboBox
        Inherits Selector
    End Class

    Public Class TabControl
        Inherits Selector
        Friend Overrides Sub OnItemsChanged()
            MyBase.OnItemsChanged()
            If SelectedIndex = -1 AndAlso ItemList().Count > 0 Then SelectedIndex = 0
        End Sub
    End Class

    Public Class TabItem
        Inherits ContentControl
        Public Property Header As Object
    End Class

    ''' <summary>Show is not modal: it opens the window (the host lists it) and raises its Loaded;
    ''' setting DialogResult, or Close, closes it.</summary>
    Public Class ChildWindow
        Inherits ContentControl

        Private _dialogResult As Boolean?
        Friend Shared ReadOnly OpenWindows As New List(Of ChildWindow)

        Public Property Title As Object

        Public Property DialogResult As Boolean?
            Get
                Return _dialogResult
            End Get
            Set(value As Boolean?)
                _dialogResult = value
                Close()
            End Set
        End Property

        Public Shadows Sub Show()
            If OpenWindows.Contains(Me) Then Return
            OpenWindows.Add(Me)
            EnterShownTree()
        End Sub

        ''' <summary>
        ''' No Closing or Closed event is raised, unlike Silverlight's ChildWindow. Calling Close on
        ''' a window that is not open does nothing.
        ''' </summary>
        Public Sub Close()
            If Not OpenWindows.Remove(Me) Then Return
            Hide()
        End Sub
    End Class

    Public Class DatePicker
        Inherits Control

        Private _selectedDate As Date?
        Private _displayDate As Date = Date.Today
        Public Event SelectedDateChanged As EventHandler(Of SelectionChangedEventArgs)

        Public Property SelectedDate As Date?
            Get
                Return _selectedDate
            End Get
            Set(value As Date?)
                If Nullable.Equals(_selectedDate, value) Then Return
                _selectedDate = value
                OnChanged("SelectedDate")
                RaiseEvent SelectedDateChanged(Me, New SelectionChangedEventArgs)
            End Set
        End Property

        Public Property DisplayDate As Date
            Get
                Return _displayDate
            End Get
            Set(value As Date)
                SetField(_displayDate, value, "DisplayDate")
            End Set
        End Property
    End Class

    ''' <summary>The time picker; it starts with no value.</summary>
    Public Class TimePicker
        Inherits Control

        Private _value As Date?
        Public Event ValueChanged As RoutedPropertyChangedEventHandler(Of Date?)

        Public Property Value As Date?
            Get
                Return _value
            End Get
            Set(value As Date?)
                If Nullable.Equals(_value, value) Then Return
                _value = value
                OnChanged("Value")
                ' The arguments carry no OldValue or NewValue, unlike Silverlight's
                ' RoutedPropertyChangedEventArgs.
                RaiseEvent ValueChanged(Me, New RoutedPropertyChangedEventArgs(Of Date?))
            End Set
        End Property
    End Class

End Namespace
