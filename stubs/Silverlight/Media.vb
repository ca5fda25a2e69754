' Silverlight stand-in: brushes, colours, images and transforms, kept as values (see Core.vb).
Imports System.ComponentModel
Imports System.Globalization
Imports Portable.Xaml.Markup

Namespace System.Windows.Media

    Public Structure Color
        Public Property A As Byte
        Public Property R As Byte
        Public Property G As Byte
        Public Property B As Byte
        Public Shared Function FromArgb(a As Byte, r As Byte, g As Byte, b As Byte) As Color
            Return New Color With {.A = a, .R = r, .G = g, .B = b}
        End Function
        Public Overrides Function ToString() As String
            Return String.Format("#{0:X2}{1:X2}{2:X2}{3:X2}", A, R, G, B)
        End Function
    End Structure

    Public NotInheritable Class Colors
        Public Shared ReadOnly Property Black As Color = Color.FromArgb(255, 0, 0, 0)
    End Class

    <TypeConverter(GetType(BrushConverter))>
    Public MustInherit Class Brush
        Inherits DependencyObject
    End Class

    Public Class SolidColorBrush
        Inherits Brush
        Public Sub New()
        End Sub
        Public Sub New(color As Color)
            Me.Color = color
        End Sub
        Public Property Color As Color
        Public Overrides Function ToString() As String
            Return Color.ToString()
        End Function
    End Class

    ''' <summary>"#AARRGGBB", "#RRGGBB" or a colour name.</summary>
    Public Class BrushConverter
        Inherits TextConverter
        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            Dim text As String = CStr(value).Trim()
            If text.StartsWith("#") Then
                Dim argb As UInteger = UInteger.Parse(text.Substring(1), NumberStyles.HexNumber)
                If text.Length = 7 Then argb = argb Or &HFF000000UI
                Return New SolidColorBrush(Color.FromArgb(CByte(argb >> 24), CByte((argb >> 16) And 255), CByte((argb >> 8) And 255), CByte(argb And 255)))
            End If
            ' An unknown name gives a brush whose colour is fully transparent here, while
            ' Silverlight rejects an unknown colour name when it parses XAML.
            Dim named As Drawing.Color = Drawing.Color.FromName(text)
            Return New SolidColorBrush(Color.FromArgb(named.A, named.R, named.G, named.B))
        End Function
    End Class

    <TypeConverter(GetType(ImageSourceConverter))>
    Public MustInherit Class ImageSource
        Inherits DependencyObject
    End Class

    Public Class ImageSourceConverter
        Inherits TextConverter
        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            Return New Imaging.BitmapImage(New Uri(CStr(value), UriKind.RelativeOrAbsolute))
        End Function
    End Class

    Public Enum Stretch
        None
        Fill
        Uniform
        UniformToFill
    End Enum

    Public MustInherit Class Transform
        Inherits DependencyObject
    End Class

    Public Class RotateTransform
        Inherits Transform
        Public Property Angle As Double
    End Class

    Public Class TranslateTransform
        Inherits Transform
    End Class

    <ContentProperty("Children")>
    Public Class TransformGroup
        Inherits Transform
        Public ReadOnly Property Children As New List(Of Transform)
    End Class

End Namespace

Namespace System.Windows.Media.Imaging

    ''' <summary>An image read from a resource of the application package.</summary>
    Public Class BitmapImage
        Inherits ImageSource
        Public Sub New()
        End Sub
        Public Sub New(uriSource As Uri)
            Me.UriSource = uriSource
        End Sub
        ''' <summary>
        ''' The URI is only stored; no image is fetched or decoded, so nothing reports success or
        ''' failure as Silverlight's BitmapImage does.
        ''' </summary>
        Public Property UriSource As Uri
        Public Overrides Function ToString() As String
            Return UriSource?.OriginalString
        End Function
    End Class

End Namespace
