' Silverlight stand-in: XAML loading with Portable.Xaml, item templates, bindings and static
' resources (see Core.vb).
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports Portable.Xaml
Imports Portable.Xaml.Markup
Imports Portable.Xaml.Schema

Namespace System.Windows

    ''' <summary>Reads XAML into objects: names go to the root's name scope, event attributes join
    ''' methods of the page that loads them (also inside item templates), bindings are recorded.</summary>
    Friend Module XamlLoading
        Friend ReadOnly Context As New SilverlightSchemaContext()
        Private ReadOnly eventTargets As New Stack(Of Object)

        Friend ReadOnly Property EventTarget As Object
            Get
                Return eventTargets.Peek()
            End Get
        End Property

        '''<summary>The item whose template is being read: its bindings resolve against it at once.</summary>
        Friend Property TemplateItem As Object

        Friend Sub Load(component As Object, stream As Stream)
            Dim names As New NameScope
            Using reader As New XamlXmlReader(stream, Context, New XamlXmlReaderSettings With {.LocalAssembly = component.GetType().Assembly})
                Write(component, reader, New XamlObjectWriterSettings With {.RootObjectInstance = component}, names)
            End Using
            Dim root As FrameworkElement = TryCast(component, FrameworkElement)
            If root IsNot Nothing Then
                root.NameScope = names.Names
                Data.BindingExpression.RefreshTree(root)
            End If
        End Sub

        Friend Function Write(eventTarget As Object, reader As XamlReader, settings As XamlObjectWriterSettings, names As NameScope) As Object
            settings.ExternalNameScope = names
            settings.RegisterNamesOnExternalNamescope = True
            eventTargets.Push(eventTarget)
            Try
                Using writer As New XamlObjectWriter(Context, settings)
                    XamlServices.Transform(reader, writer, False)
                    Return writer.Result
                End Using
            Finally
                eventTargets.Pop()
            End Try
        End Function
    End Module

    Friend Class NameScope
        Implements INameScope
        Friend ReadOnly Names As New Dictionary(Of String, Object)
        Public Sub RegisterName(name As String, scopedElement As Object) Implements INameScope.RegisterName
            Names(name) = scopedElement
        End Sub
        Public Sub UnregisterName(name As String) Implements INameScope.UnregisterName
            Names.Remove(name)
        End Sub
        Public Function FindName(name As String) As Object Implements INameScope.FindName
            Dim found As Object = Nothing
            Names.TryGetValue(name, found)
            Return found
        End Function
    End Class

    ''' <summary>Maps the Silverlight assembly names the XAML uses onto this stand-in, and joins
    ''' event attributes to the page's own methods.</summary>
    Friend Class SilverlightSchemaContext
        Inherits XamlSchemaContext

        Protected Overrides Function OnAssemblyResolve(assemblyName As String) As Assembly
            If assemblyName.StartsWith("System.Windows") Then Return GetType(Application).Assembly
            Return MyBase.OnAssemblyResolve(assemblyName)
        End Function

        Protected Overrides Function GetEvent(eventInfo As EventInfo) As XamlMember
            Return New EventMember(eventInfo, Me)
        End Function

        Private Class EventMember
            Inherits XamlMember
            Private ReadOnly handlerType As Type
            Public Sub New(eventInfo As EventInfo, context As XamlSchemaContext)
                MyBase.New(eventInfo, context)
                handlerType = eventInfo.EventHandlerType
            End Sub
            Protected Overrides Function LookupTypeConverter() As XamlValueConverter(Of TypeConverter)
                Return New HandlerConverterValue(handlerType)
            End Function
        End Class

        Private Class HandlerConverterValue
            Inherits XamlValueConverter(Of TypeConverter)
            Private ReadOnly handlerType As Type
            Public Sub New(handlerType As Type)
                MyBase.New(GetType(HandlerConverter), Nothing)
                Me.handlerType = handlerType
            End Sub
            Protected Overrides Function CreateInstance() As TypeConverter
                Return New HandlerConverter(handlerType)
            End Function
        End Class

        ''' <summary>A method name becomes a delegate to that method of the page being loaded.</summary>
        Private Class HandlerConverter
            Inherits TextConverter
            Private ReadOnly handlerType As Type
            Public Sub New(handlerType As Type)
                Me.handlerType = handlerType
            End Sub
            Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
                Dim target As Object = XamlLoading.EventTarget
                Dim type As Type = target.GetType()
                Do Until type Is Nothing
                    Dim method As MethodInfo = type.GetMethod(CStr(value), BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If method IsNot Nothing Then Return [Delegate].CreateDelegate(handlerType, target, method)
                    type = type.BaseType
                Loop
                Throw New XamlException("No method " & CStr(value) & " on " & target.GetType().Name)
            End Function
        End Class
    End Class

    ''' <summary>An item template: its XAML is kept and replayed for each item.</summary>
    <ContentProperty("Template")>
    Public Class DataTemplate
        <XamlDeferLoad(GetType(TemplateLoader), GetType(FrameworkElement))>
        Public Property Template As Object

        Public Function LoadContent() As DependencyObject
            ' Passing Nothing still sets the root's DataContext locally, to Nothing, so the
            ' element will not inherit a DataContext from a parent it is later added to.
            ' Silverlight's LoadContent leaves DataContext unset.
            Return LoadContent(Nothing)
        End Function

        '''<summary>The item's visual; its bindings take their values before its events are joined.</summary>
        Friend Function LoadContent(item As Object) As FrameworkElement
            Dim content As TemplateContent = DirectCast(Template, TemplateContent)
            Dim names As New NameScope
            Dim outer As Object = XamlLoading.TemplateItem
            XamlLoading.TemplateItem = item
            Try
                Dim root As FrameworkElement = DirectCast(XamlLoading.Write(content.Page, content.Nodes.GetReader(), New XamlObjectWriterSettings, names), FrameworkElement)
                root.NameScope = names.Names
                root.DataContext = item
                Return root
            Finally
                XamlLoading.TemplateItem = outer
            End Try
        End Function

        Private Class TemplateContent
            Public Nodes As XamlNodeList
            Public Page As Object
        End Class

        Private Class TemplateLoader
            Inherits XamlDeferringLoader
            Public Overrides Function Load(xamlReader As XamlReader, serviceProvider As IServiceProvider) As Object
                Dim nodes As New XamlNodeList(xamlReader.SchemaContext)
                XamlServices.Transform(xamlReader, nodes.Writer)
                Return New TemplateContent With {.Nodes = nodes, .Page = XamlLoading.EventTarget}
            End Function
            Public Overrides Function Save(value As Object, serviceProvider As IServiceProvider) As XamlReader
                Throw New NotSupportedException()
            End Function
        End Class
    End Class

    ''' <summary>{StaticResource key}: the element resources around it, then the application's.</summary>
    Public Class StaticResourceExtension
        Inherits MarkupExtension
        Public Sub New()
        End Sub
        Public Sub New(resourceKey As Object)
            Me.ResourceKey = resourceKey
        End Sub
        <ConstructorArgument("resourceKey")>
        Public Property ResourceKey As Object

        Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
            Dim ambient As IAmbientProvider = TryCast(serviceProvider.GetService(GetType(IAmbientProvider)), IAmbientProvider)
            Dim resources As XamlMember = XamlLoading.Context.GetXamlType(GetType(FrameworkElement)).GetMember("Resources")
            Dim value As Object = Nothing
            If ambient IsNot Nothing Then
                For Each found As AmbientPropertyValue In ambient.GetAllAmbientValues(Nothing, resources)
                    If DirectCast(found.Value, ResourceDictionary).TryGetValue(ResourceKey, value) Then Return value
                Next
            End If
            If Application.Current IsNot Nothing AndAlso Application.Current.Resources.TryGetValue(ResourceKey, value) Then Return value
            Throw New XamlException("Resource not found: " & CStr(ResourceKey))
        End Function
    End Class

End Namespace

Namespace System.Windows.Data

    Public Enum BindingMode
        OneWay
        OneTime
        TwoWay
    End Enum

    Public Enum UpdateSourceTrigger
        [Default]
        PropertyChanged
        Explicit
    End Enum

    Public Class Binding
        Inherits MarkupExtension
        Public Sub New()
        End Sub
        Public Sub New(path As String)
            Me.Path = path
        End Sub
        <ConstructorArgument("path")>
        Public Property Path As String
        Public Property Mode As BindingMode = BindingMode.OneWay
        Public Property ElementName As String
        ''' <summary>
        ''' UpdateSourceTrigger is kept but never read, so a TwoWay binding writes back on every
        ''' change of the target. In Silverlight, Explicit waits for UpdateSource, and TextBox.Text
        ''' by default waits for the focus to leave.
        ''' </summary>
        Public Property UpdateSourceTrigger As UpdateSourceTrigger

        '''<summary>Puts the binding in force on the element being read, and gives the property the
        '''value it has then, so that setting it changes nothing.</summary>
        Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
            Dim target As IProvideValueTarget = DirectCast(serviceProvider.GetService(GetType(IProvideValueTarget)), IProvideValueTarget)
            Dim element As FrameworkElement = DirectCast(target.TargetObject, FrameworkElement)
            Dim name As String = CObj(target.TargetProperty).Name
            Return BindingExpression.Attach(element, name, Me)
        End Function
    End Class

    ''' <summary>A binding in force on one property of one element. The path (dots allowed) is read
    ''' from the DataContext or the named element; the target follows every change of the objects
    ''' on the path (INotifyPropertyChanged, or any property of a DependencyObject), and a TwoWay
    ''' binding writes changes of the target back, except those it makes itself.</summary>
    Friend Class BindingExpression
        Private Shared transferring As Integer
        Private ReadOnly target As FrameworkElement
        Private ReadOnly targetProperty As PropertyInfo
        Private ReadOnly binding As Binding
        Private ReadOnly watched As New List(Of Object)
        Private sourceObject As Object
        Private sourceProperty As PropertyInfo

        Private Sub New(target As FrameworkElement, targetProperty As PropertyInfo, binding As Binding)
            Me.target = target
            Me.targetProperty = targetProperty
            Me.binding = binding
        End Sub

        Friend Shared Function Attach(target As FrameworkElement, propertyName As String, binding As Binding) As Object
            Dim expression As New BindingExpression(target, FindProperty(target, propertyName), binding)
            target.Bindings.Add(expression)
            If binding.Mode = BindingMode.TwoWay Then AddHandler target.Changed, AddressOf expression.OnTargetChanged
            expression.Update()
            Return expression.targetProperty.GetValue(target)
        End Function

        Friend Shared Sub RefreshTree(root As FrameworkElement)
            For Each element As FrameworkElement In {root}.Concat(root.Descendants()).ToList()
                For Each expression As BindingExpression In element.Bindings.ToList()
                    expression.Update()
                Next
            Next
        End Sub

        Private Shared Function FindProperty(owner As Object, name As String) As PropertyInfo
            Return owner.GetType().GetProperties().FirstOrDefault(Function(p) p.Name = name AndAlso p.GetIndexParameters().Length = 0)
        End Function

        Private Sub Update()
            For Each source As Object In watched
                Watch(source, False)
            Next
            watched.Clear()
            sourceObject = Nothing
            sourceProperty = Nothing
            Dim current As Object = If(binding.ElementName IsNot Nothing, target.FindName(binding.ElementName), If(target.DataContext, XamlLoading.TemplateItem))
            If current Is Nothing Then Return
            Dim steps As String() = If(String.IsNullOrEmpty(binding.Path) OrElse binding.Path = ".", {}, binding.Path.Split("."c))
            For Each [step] As String In steps
                ' Sources are watched whatever the Mode, so a OneTime binding keeps following
                ' changes as OneWay does. In Silverlight, OneTime sets the target only once.
                Watch(current, True)
                watched.Add(current)
                Dim [property] As PropertyInfo = FindProperty(current, [step])
                If [property] Is Nothing Then Return
                sourceObject = current
                sourceProperty = [property]
                current = [property].GetValue(current)
                If current Is Nothing AndAlso [step] IsNot steps.Last() Then Return
            Next
            transferring += 1
            Try
                ' As in Silverlight, a dependency property gets the value through SetValue, not its setter.
                Dim value As Object = ConvertValue(current, targetProperty.PropertyType)
                Dim dp As DependencyProperty = DependencyProperty.Find(target.GetType(), targetProperty.Name)
                If dp Is Nothing Then targetProperty.SetValue(target, value) Else target.SetValue(dp, value)
            Finally
                transferring -= 1
            End Try
        End Sub

        Private Sub Watch(source As Object, start As Boolean)
            If TypeOf source Is INotifyPropertyChanged Then
                If start Then
                    AddHandler DirectCast(source, INotifyPropertyChanged).PropertyChanged, AddressOf OnSourceChanged
                Else
                    RemoveHandler DirectCast(source, INotifyPropertyChanged).PropertyChanged, AddressOf OnSourceChanged
                End If
            ElseIf TypeOf source Is DependencyObject Then
                If start Then
                    AddHandler DirectCast(source, DependencyObject).Changed, AddressOf OnSourceObjectChanged
                Else
                    RemoveHandler DirectCast(source, DependencyObject).Changed, AddressOf OnSourceObjectChanged
                End If
            End If
        End Sub

        Private Sub OnSourceChanged(sender As Object, e As PropertyChangedEventArgs)
            Update()
        End Sub

        Private Sub OnSourceObjectChanged(sender As DependencyObject, name As String)
            Update()
        End Sub

        Private Sub OnTargetChanged(sender As DependencyObject, name As String)
            If name <> targetProperty.Name OrElse transferring > 0 OrElse sourceProperty Is Nothing Then Return
            sourceProperty.SetValue(sourceObject, ConvertValue(targetProperty.GetValue(target), sourceProperty.PropertyType))
        End Sub

        Private Shared Function ConvertValue(value As Object, type As Type) As Object
            If value Is Nothing OrElse type.IsInstanceOfType(value) Then Return value
            Dim plain As Type = If(Nullable.GetUnderlyingType(type), type)
            If plain Is GetType(String) Then Return value.ToString()
            If plain.IsInstanceOfType(value) Then Return value
            Return Convert.ChangeType(value, plain, CultureInfo.CurrentCulture)
        End Function
    End Class

End Namespace
