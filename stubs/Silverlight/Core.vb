' Stand-in for Silverlight (the System.Windows assemblies of the browser plug-in), which cannot
' be had here. It is headless: no layout and no drawing. It holds the types and members the parts
' call and what their XAML declares, and does the real work behind them: dependency properties,
' the element tree with its names, DataContext and Loaded, XAML loading (handed to Portable.Xaml),
' bindings, the controls' state and events, child windows, message boxes, the dispatcher queue and
' isolated storage settings. The host (stubs/SilverlightHost) plays the plug-in.
Imports System.ComponentModel
Imports System.Globalization
Imports Portable.Xaml.Markup

<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Controls")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Controls.Primitives")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Data")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Media")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Media.Imaging")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Shapes")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation/sdk", "System.Windows.Controls")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation/toolkit", "System.Windows.Controls")>

Namespace System.Windows

    Public Delegate Sub PropertyChangedCallback(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
    Public Delegate Sub RoutedEventHandler(sender As Object, e As RoutedEventArgs)

    Public Class DependencyPropertyChangedEventArgs
        Public Sub New([property] As DependencyProperty)
            Me.Property = [property]
        End Sub
        Public ReadOnly Property [Property] As DependencyProperty
    End Class

    Public Class PropertyMetadata
        Public Sub New(defaultValue As Object)
            Me.DefaultValue = defaultValue
        End Sub
        Public Sub New(defaultValue As Object, propertyChangedCallback As PropertyChangedCallback)
            Me.DefaultValue = defaultValue
            Me.PropertyChangedCallback = propertyChangedCallback
        End Sub
        Public ReadOnly Property DefaultValue As Object
        Public ReadOnly Property PropertyChangedCallback As PropertyChangedCallback
    End Class

    ''' <summary>A registered property; a name can be registered once per owner type (a second
    ''' Register throws).</summary>
    Public NotInheritable Class DependencyProperty
        Private Shared ReadOnly registered As New Dictionary(Of (Type, String), DependencyProperty)
        Private Sub New()
        End Sub
        Public Shared Function Register(name As String, propertyType As Type, ownerType As Type, typeMetadata As PropertyMetadata) As DependencyProperty
            ' The propertyType is not kept, so no value is checked against it. Silverlight rejects
            ' a value of the wrong type.
            Dim dp As New DependencyProperty With {.Name = name, .Metadata = If(typeMetadata, New PropertyMetadata(Nothing))}
            registered.Add((ownerType, name), dp)
            Return dp
        End Function
        ''' <summary>The property registered under the name for the type or a base type, or Nothing.</summary>
        Friend Shared Function Find(type As Type, name As String) As DependencyProperty
            Do While type IsNot Nothing
                If registered.ContainsKey((type, name)) Then Return registered((type, name))
                type = type.BaseType
            Loop
            Return Nothing
        End Function
        Friend Property Name As String
        Friend Property Metadata As PropertyMetadata
    End Class

    Public Class DependencyObject
        Private ReadOnly values As New Dictionary(Of DependencyProperty, Object)
        Friend ReadOnly Attached As New Dictionary(Of String, Object)

        ''' <summary>Raised with the property name whenever a property of this object changes; the
        ''' bindings listen to it.</summary>
        Friend Event Changed(sender As DependencyObject, name As String)

        Public Function GetValue(dp As DependencyProperty) As Object
            Dim value As Object = Nothing
            If values.TryGetValue(dp, value) Then Return value
            Return dp.Metadata.DefaultValue
        End Function

        Public Sub SetValue(dp As DependencyProperty, value As Object)
            Dim old As Object = GetValue(dp)
            values(dp) = value
            If Equals(old, value) Then Return
            ' The callback's arguments carry only the property and no OldValue or NewValue, unlike
            ' Silverlight.
            dp.Metadata.PropertyChangedCallback?.Invoke(Me, New DependencyPropertyChangedEventArgs(dp))
            OnChanged(dp.Name)
        End Sub

        '''<summary>The properties set on this object, by name.</summary>
        Friend Function LocalValues() As IEnumerable(Of KeyValuePair(Of String, Object))
            Return values.Select(Function(v) New KeyValuePair(Of String, Object)(v.Key.Name, v.Value))
        End Function

        Friend Sub OnChanged(name As String)
            RaiseEvent Changed(Me, name)
        End Sub

        ''' <summary>Stores a property value and reports the change; True when it changed.</summary>
        Friend Function SetField(Of T)(ByRef field As T, value As T, name As String) As Boolean
            If Equals(field, value) Then Return False
            field = value
            OnChanged(name)
            Return True
        End Function

        Friend Function GetAttached(Of T)(name As String) As T
            Dim value As Object = Nothing
            Return If(Attached.TryGetValue(name, value), CType(value, T), Nothing)
        End Function
    End Class

    Public Class RoutedEventArgs
        Inherits EventArgs
    End Class

    Public Enum Visibility
        Visible
        Collapsed
    End Enum

    Public Enum HorizontalAlignment
        Left
        Center
        Right
        Stretch
    End Enum

    Public Enum VerticalAlignment
        Top
        Center
        Bottom
        Stretch
    End Enum

    Public Enum TextWrapping
        Wrap
        NoWrap
    End Enum

    Public Enum TextAlignment
        Center
        Left
        Right
        Justify
    End Enum

    ''' <summary>Base of the converters of XAML attribute text.</summary>
    Public MustInherit Class TextConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String)
        End Function
    End Class

    <TypeConverter(GetType(ThicknessConverter))>
    Public Structure Thickness
        Public Sub New(uniformLength As Double)
            Me.New(uniformLength, uniformLength, uniformLength, uniformLength)
        End Sub
        Public Sub New(left As Double, top As Double, right As Double, bottom As Double)
            Me.Left = left
            Me.Top = top
            Me.Right = right
            Me.Bottom = bottom
        End Sub
        Public Property Left As Double
        Public Property Top As Double
        Public Property Right As Double
        Public Property Bottom As Double
    End Structure

    Public Class ThicknessConverter
        Inherits TextConverter
        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            ' Only one or four comma-separated numbers are handled here. Silverlight also accepts
            ' the two-value left,top form.
            Dim parts As Double() = CStr(value).Split(","c).Select(Function(p) Double.Parse(p, CultureInfo.InvariantCulture)).ToArray()
            If parts.Length = 1 Then Return New Thickness(parts(0))
            Return New Thickness(parts(0), parts(1), parts(2), parts(3))
        End Function
    End Class

    Public Enum GridUnitType
        Auto
        Pixel
        Star
    End Enum

    <TypeConverter(GetType(GridLengthConverter))>
    Public Structure GridLength
        Public Sub New(value As Double, type As GridUnitType)
            Me.Value = value
            GridUnitType = type
        End Sub
        Public ReadOnly Property Value As Double
        Public ReadOnly Property GridUnitType As GridUnitType
    End Structure

    Public Class GridLengthConverter
        Inherits TextConverter
        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            Dim text As String = CStr(value).Trim()
            If text.Equals("Auto", StringComparison.OrdinalIgnoreCase) Then Return New GridLength(1, GridUnitType.Auto)
            If text.EndsWith("*") Then
                Return New GridLength(If(text = "*", 1, Double.Parse(text.TrimEnd("*"c), CultureInfo.InvariantCulture)), GridUnitType.Star)
            End If
            Return New GridLength(Double.Parse(text, CultureInfo.InvariantCulture), GridUnitType.Pixel)
        End Function
    End Class

    ''' <summary>A length that may be written "Auto" (not a number).</summary>
    Public Class LengthConverter
        Inherits TextConverter
        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            Dim text As String = CStr(value)
            Return If(text.Equals("Auto", StringComparison.OrdinalIgnoreCase), Double.NaN, Double.Parse(text, CultureInfo.InvariantCulture))
        End Function
    End Class

    ''' <summary>
    ''' This Rect offers Left and Top but no X or Y, unlike Silverlight's Rect.
    ''' </summary>
    Public Structure Rect
        Public Sub New(left As Double, top As Double, width As Double, height As Double)
            Me.Left = left
            Me.Top = top
            Me.Width = width
            Me.Height = height
        End Sub
        Public ReadOnly Property Left As Double
        Public ReadOnly Property Top As Double
        Public ReadOnly Property Width As Double
        Public ReadOnly Property Height As Double
    End Structure

End Namespace
