' Silverlight stand-in: the element tree (see Core.vb).
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media
Imports Portable.Xaml.Markup

Namespace System.Windows

    Public Class UIElement
        Inherits DependencyObject

        Private _visibility As Visibility
        Public Property Visibility As Visibility
            Get
                Return _visibility
            End Get
            Set(value As Visibility)
                SetField(_visibility, value, "Visibility")
            End Set
        End Property
        Public Property RenderTransform As Object
        Public Property RenderTransformOrigin As Object

        Public Event GotFocus As RoutedEventHandler
        Public Event KeyDown As KeyEventHandler
        Public Event MouseLeftButtonDown As MouseButtonEventHandler

        Friend Sub RaiseGotFocus(e As RoutedEventArgs)
            RaiseEvent GotFocus(Me, e)
        End Sub
        Friend Sub RaiseKeyDown(e As KeyEventArgs)
            RaiseEvent KeyDown(Me, e)
        End Sub
        Friend Sub RaiseMouseLeftButtonDown(e As MouseButtonEventArgs)
            RaiseEvent MouseLeftButtonDown(Me, e)
        End Sub
    End Class

    ''' <summary>An element of the tree: name, tag, DataContext inherited from the parent, Loaded
    ''' once when it enters a shown tree, FindName in its XAML's name scope.</summary>
    <RuntimeNameProperty("Name")>
    Public Class FrameworkElement
        Inherits UIElement

        Private _tag As Object
        Private _dataContext As Object
        Private _hasDataContext As Boolean
        Private _style As Style
        Private _resources As ResourceDictionary

        Friend ParentElement As FrameworkElement
        Friend IsShown As Boolean
        Friend IsLoaded As Boolean
        ''' <summary>The names of the XAML (or generated item) whose root this is.</summary>
        Friend NameScope As Dictionary(Of String, Object)
        Friend ReadOnly Bindings As New List(Of BindingExpression)

        Public Event Loaded As RoutedEventHandler

        Public Property Name As String
        Public Property Tag As Object
            Get
                Return _tag
            End Get
            Set(value As Object)
                SetField(_tag, value, "Tag")
            End Set
        End Property
        <TypeConverter(GetType(LengthConverter))> Public Property Width As Double = Double.NaN
        <TypeConverter(GetType(LengthConverter))> Public Property Height As Double = Double.NaN
        Public Property MinWidth As Double
        Public Property MinHeight As Double
        Public Property Margin As Thickness
        Public Property HorizontalAlignment As HorizontalAlignment = HorizontalAlignment.Stretch
        Public Property VerticalAlignment As VerticalAlignment = VerticalAlignment.Stretch

        Public Property Style As Style
            Get
                Return _style
            End Get
            Set(value As Style)
                _style = value
                ' Setters are written straight to the element's properties when the style is
                ' assigned, so they overwrite values already set on the element, and assigning
                ' another style later does not undo them. In Silverlight a local value takes
                ' precedence over a style setter.
                value?.Apply(Me)
            End Set
        End Property

        <Ambient>
        Public Property Resources As ResourceDictionary
            Get
                If _resources Is Nothing Then _resources = New ResourceDictionary
                Return _resources
            End Get
            Set(value As ResourceDictionary)
                _resources = value
            End Set
        End Property

        Public Property DataContext As Object
            Get
                If _hasDataContext Then Return _dataContext
                Return ParentElement?.DataContext
            End Get
            Set(value As Object)
                _dataContext = value
                _hasDataContext = True
                BindingExpression.RefreshTree(Me)
            End Set
        End Property

        Public ReadOnly Property Parent As DependencyObject
            Get
                Return ParentElement
            End Get
        End Property

        Public Function FindName(name As String) As Object
            Dim element As FrameworkElement = Me
            Do Until element Is Nothing
                If element.NameScope IsNot Nothing Then
                    Dim found As Object = Nothing
                    element.NameScope.TryGetValue(name, found)
                    Return found
                End If
                element = element.ParentElement
            Loop
            Return Nothing
        End Function

        ''' <summary>The elements this one holds (content, children, items, generated items).</summary>
        Friend Overridable Function LogicalChildren() As IEnumerable(Of FrameworkElement)
            Return Array.Empty(Of FrameworkElement)()
        End Function

        Friend Function Descendants() As IEnumerable(Of FrameworkElement)
            Return LogicalChildren().SelectMany(Function(c) {c}.Concat(c.Descendants()))
        End Function

        Friend Sub Adopt(child As Object)
            Dim element As FrameworkElement = TryCast(child, FrameworkElement)
            If element Is Nothing Then Return
            ' The child is reparented without checking whether it already has a parent.
            ' Silverlight throws when an element that is already the child of another element is
            ' added.
            element.ParentElement = Me
            BindingExpression.RefreshTree(element)
            If IsShown Then element.EnterShownTree()
        End Sub

        Friend Sub Release(child As Object)
            Dim element As FrameworkElement = TryCast(child, FrameworkElement)
            If element Is Nothing OrElse element.ParentElement IsNot Me Then Return
            element.ParentElement = Nothing
            element.Hide()
        End Sub

        ''' <summary>Enters a shown tree: Loaded is raised once, parents before children.</summary>
        Friend Sub EnterShownTree()
            IsShown = True
            ' IsLoaded is never cleared, so an element that is removed and added again gets no
            ' second Loaded. Silverlight raises Loaded again each time an element re-enters the
            ' tree.
            If Not IsLoaded Then
                IsLoaded = True
                Application.Guard(Sub() RaiseEvent Loaded(Me, New RoutedEventArgs))
            End If
            For Each child As FrameworkElement In LogicalChildren().ToList()
                If child.ParentElement Is Me OrElse child.ParentElement Is Nothing Then child.EnterShownTree()
            Next
        End Sub

        ''' <summary>
        ''' Hiding only clears IsShown down the subtree and raises no event, whereas Silverlight
        ''' raises Unloaded when an element leaves the tree.
        ''' </summary>
        Friend Sub Hide()
            IsShown = False
            For Each child As FrameworkElement In LogicalChildren().ToList()
                child.Hide()
            Next
        End Sub
    End Class

    <ContentProperty("Setters")>
    Public Class Style
        Public Property TargetType As Type
        Public ReadOnly Property Setters As New SetterBaseCollection

        Friend Sub Apply(element As FrameworkElement)
            ' TargetType is never compared with the element here. Silverlight throws when a
            ' style's TargetType does not match the element it is applied to.
            For Each setter As Setter In Setters
                Dim [property] = element.GetType().GetProperty(setter.Property)
                Dim value As Object = setter.Value
                If TypeOf value Is String AndAlso [property].PropertyType IsNot GetType(String) Then
                    value = TypeDescriptor.GetConverter([property].PropertyType).ConvertFromInvariantString(CStr(value))
                End If
                [property].SetValue(element, value)
            Next
        End Sub
    End Class

    Public Class SetterBaseCollection
        Inherits Collection(Of Setter)
    End Class

    Public Class Setter
        Public Property [Property] As String
        Public Property Value As Object
    End Class

    Public Class ResourceDictionary
        Inherits Dictionary(Of Object, Object)
    End Class

End Namespace

Namespace System.Windows.Controls

    Public Enum Orientation
        Vertical
        Horizontal
    End Enum

    Public Class Control
        Inherits FrameworkElement

        Private _isEnabled As Boolean = True
        Friend Shared FocusedElement As UIElement

        Public Property IsEnabled As Boolean
            Get
                Return _isEnabled
            End Get
            Set(value As Boolean)
                SetField(_isEnabled, value, "IsEnabled")
            End Set
        End Property
        Public Property Background As Brush
        Public Property Foreground As Brush
        Public Property FontSize As Double = 11
        Public Property FontWeight As Object
        Public Property FontFamily As Object

        ''' <summary>Gives this control the focus; GotFocus goes to it and then to its ancestors.</summary>
        Public Function Focus() As Boolean
            If FocusedElement Is Me Then Return True
            FocusedElement = Me
            Dim args As New RoutedEventArgs
            Dim element As FrameworkElement = Me
            Do Until element Is Nothing OrElse FocusedElement IsNot Me
                element.RaiseGotFocus(args)
                element = element.ParentElement
            Loop
            Return True
        End Function
    End Class

    <ContentProperty("Content")>
    Public Class ContentControl
        Inherits Control

        Private _content As Object
        Public Property Content As Object
            Get
                Return _content
            End Get
            Set(value As Object)
                If Equals(_content, value) Then Return
                Release(_content)
                _content = value
                OnChanged("Content")
                Adopt(value)
            End Set
        End Property

        Friend Overrides Function LogicalChildren() As IEnumerable(Of FrameworkElement)
            Return If(TypeOf _content Is FrameworkElement, {DirectCast(_content, FrameworkElement)}, MyBase.LogicalChildren())
        End Function
    End Class

    Public Class UserControl
        Inherits ContentControl
    End Class

    ''' <summary>Children of a panel; adding one makes the panel its parent.</summary>
    Public Class UIElementCollection
        Inherits Collection(Of UIElement)
        Private ReadOnly owner As FrameworkElement
        Friend Sub New(owner As FrameworkElement)
            Me.owner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As UIElement)
            MyBase.InsertItem(index, item)
            owner.Adopt(item)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim item As UIElement = Me(index)
            MyBase.RemoveItem(index)
            owner.Release(item)
        End Sub
        Protected Overrides Sub ClearItems()
            Dim items As List(Of UIElement) = Me.ToList()
            MyBase.ClearItems()
            items.ForEach(AddressOf owner.Release)
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As UIElement)
            owner.Release(Me(index))
            MyBase.SetItem(index, item)
            owner.Adopt(item)
        End Sub
    End Class

    <ContentProperty("Children")>
    Public Class Panel
        Inherits FrameworkElement
        Public Sub New()
            Children = New UIElementCollection(Me)
        End Sub
        Public ReadOnly Property Children As UIElementCollection
        Public Property Background As Brush

        Friend Overrides Function LogicalChildren() As IEnumerable(Of FrameworkElement)
            Return Me.Children.OfType(Of FrameworkElement)()
        End Function
    End Class

    Public Class Grid
        Inherits Panel
        Public ReadOnly Property RowDefinitions As New Collection(Of RowDefinition)
        Public ReadOnly Property ColumnDefinitions As New Collection(Of ColumnDefinition)

        Public Shared Sub SetRow(element As FrameworkElement, value As Integer)
            element.Attached("Grid.Row") = value
        End Sub
        Public Shared Sub SetColumn(element As FrameworkElement, value As Integer)
            element.Attached("Grid.Column") = value
        End Sub
        Public Shared Sub SetRowSpan(element As FrameworkElement, value As Integer)
            element.Attached("Grid.RowSpan") = value
        End Sub
        Public Shared Sub SetColumnSpan(element As FrameworkElement, value As Integer)
            element.Attached("Grid.ColumnSpan") = value
        End Sub
    End Class

    Public Class RowDefinition
        Inherits DependencyObject
        Public Property Height As New GridLength(1, GridUnitType.Star)
    End Class

    Public Class ColumnDefinition
        Inherits DependencyObject
        Public Property Width As New GridLength(1, GridUnitType.Star)
    End Class

    Public Class StackPanel
        Inherits Panel
        Public Property Orientation As Orientation
    End Class

    Public Class Canvas
        Inherits Panel
        Public Shared Function GetLeft(element As UIElement) As Double
            Return element.GetAttached(Of Double)("Canvas.Left")
        End Function
        Public Shared Sub SetLeft(element As UIElement, length As Double)
            element.Attached("Canvas.Left") = length
        End Sub
        Public Shared Function GetTop(element As UIElement) As Double
            Return element.GetAttached(Of Double)("Canvas.Top")
        End Function
        Public Shared Sub SetTop(element As UIElement, length As Double)
            element.Attached("Canvas.Top") = length
        End Sub
    End Class

    <ContentProperty("Text")>
    Public Class TextBlock
        Inherits FrameworkElement
        Private _text As String = ""
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                SetField(_text, value, "Text")
            End Set
        End Property
        Public Property Foreground As Brush
        Public Property FontSize As Double = 11
        Public Property FontWeight As Object
        Public Property FontFamily As Object
        Public Property TextWrapping As TextWrapping = TextWrapping.NoWrap
    End Class

    Public Class Image
        Inherits FrameworkElement
        Public Property Source As ImageSource
        Public Property Stretch As Stretch = Stretch.Uniform
    End Class

End Namespace

Namespace System.Windows.Shapes

    Public Class Rectangle
        Inherits FrameworkElement
        Public Property Fill As Brush
        Public Property RadiusX As Double
        Public Property RadiusY As Double
    End Class

End Namespace
