' Silverlight stand-in: the application, the plug-in's services (dispatcher, page, message boxes,
' resources, isolated storage settings) and input event arguments (see Core.vb).
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Controls
Imports System.Windows.Resources
Imports System.Xml.Linq
Imports Portable.Xaml.Markup

Namespace System.Windows

    Public Delegate Sub StartupEventHandler(sender As Object, e As StartupEventArgs)

    Public Class StartupEventArgs
        Inherits EventArgs
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Inherits EventArgs
        Public Sub New(ex As Exception, handled As Boolean)
            ExceptionObject = ex
            Me.Handled = handled
        End Sub
        Public Property ExceptionObject As Exception
        Public Property Handled As Boolean
    End Class

    ''' <summary>An error no handler of UnhandledException marked handled: the plug-in stops.</summary>
    Friend Class ApplicationStoppedException
        Inherits Exception
        Public Sub New(inner As Exception)
            MyBase.New("Unhandled error: " & inner.Message, inner)
        End Sub
    End Class

    Public Class Application
        Private Shared _current As Application

        Public Sub New()
            _current = Me
            ChildWindow.OpenWindows.Clear()
            Control.FocusedElement = Nothing
        End Sub

        Public Shared ReadOnly Property Current As Application
            Get
                Return _current
            End Get
        End Property

        Public Event Startup As StartupEventHandler
        Public Event [Exit] As EventHandler
        Public Event UnhandledException As EventHandler(Of ApplicationUnhandledExceptionEventArgs)

        <Ambient>
        Public Property Resources As New ResourceDictionary

        Public Property RootVisual As UIElement

        ''' <summary>Reads the XAML at "/Assembly;component/Path" into the given object.</summary>
        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Dim info As StreamResourceInfo = GetResourceStream(resourceLocator)
            If info Is Nothing Then Throw New IOException("No resource " & resourceLocator.OriginalString)
            Using info.Stream
                XamlLoading.Load(component, info.Stream)
            End Using
        End Sub

        ''' <summary>A file of the application package: "/Assembly;component/Path" is the resource
        ''' of that assembly whose name is the path.</summary>
        Public Shared Function GetResourceStream(uriResource As Uri) As StreamResourceInfo
            Dim text As String = uriResource.OriginalString.TrimStart("/"c)
            Dim split As Integer = text.IndexOf(";component/", StringComparison.OrdinalIgnoreCase)
            If split < 0 Then Return Nothing
            Dim assemblyName As String = text.Substring(0, split)
            Dim path As String = text.Substring(split + ";component/".Length)
            Dim owner As Assembly = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(a) a.GetName().Name = assemblyName)
            If owner Is Nothing Then owner = Assembly.Load(assemblyName)
            Dim name As String = owner.GetManifestResourceNames().FirstOrDefault(Function(n) n.Equals(path, StringComparison.OrdinalIgnoreCase))
            If name Is Nothing Then Return Nothing
            Return New StreamResourceInfo(owner.GetManifestResourceStream(name))
        End Function

        ''' <summary>The plug-in starts the application: Startup, then the root visual is shown.</summary>
        Friend Sub Start()
            Guard(Sub() RaiseEvent Startup(Me, New StartupEventArgs))
            Dim root As FrameworkElement = TryCast(RootVisual, FrameworkElement)
            root?.EnterShownTree()
        End Sub

        Friend Sub Quit()
            Guard(Sub() RaiseEvent [Exit](Me, EventArgs.Empty))
            IO.IsolatedStorage.IsolatedStorageSettings.SaveLoaded()
        End Sub

        ''' <summary>Runs what the user or the plug-in set off; an exception goes to
        ''' UnhandledException, and one left unhandled stops the application.</summary>
        Friend Shared Sub Guard(action As Action)
            Try
                action()
            Catch ex As ApplicationStoppedException
                Throw
            Catch ex As Exception
                Dim thrown As Exception = If(TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
                Dim args As New ApplicationUnhandledExceptionEventArgs(thrown, False)
                If _current IsNot Nothing Then _current.RaiseUnhandled(args)
                If Not args.Handled Then Throw New ApplicationStoppedException(thrown)
            End Try
        End Sub

        Private Sub RaiseUnhandled(args As ApplicationUnhandledExceptionEventArgs)
            RaiseEvent UnhandledException(Me, args)
        End Sub
    End Class

    Public Class Deployment
        Public Shared ReadOnly Property Current As New Deployment
        Public ReadOnly Property Dispatcher As New Threading.Dispatcher
    End Class

    Public Enum MessageBoxButton
        OK
        OKCancel
    End Enum

    Public Enum MessageBoxResult
        None
        OK
        Cancel
    End Enum

    ''' <summary>Writes the box to the output; an OK/Cancel box takes the user's answer ("ok" or
    ''' "cancel") from the host.</summary>
    Public NotInheritable Class MessageBox
        Friend Shared ReadAnswer As Func(Of String)

        Public Shared Function Show(messageBoxText As String) As MessageBoxResult
            Return Show(messageBoxText, "", MessageBoxButton.OK)
        End Function

        ''' <summary>
        ''' With no ReadAnswer set, or with any answer other than ok, an OKCancel box returns
        ''' Cancel. Silverlight's modal box has neither a reader nor a printed caption line.
        ''' </summary>
        Public Shared Function Show(messageBoxText As String, caption As String, button As MessageBoxButton) As MessageBoxResult
            Console.Out.WriteLine("MessageBox [" & caption & "]")
            For Each line As String In messageBoxText.Replace(vbCrLf, vbLf).Split(vbLf(0))
                Console.Out.WriteLine("  " & line)
            Next
            If button = MessageBoxButton.OK Then Return MessageBoxResult.OK
            Console.Out.WriteLine("  [ok / cancel]")
            Dim answer As String = ReadAnswer?.Invoke()
            Return If(answer IsNot Nothing AndAlso answer.Trim().Equals("ok", StringComparison.OrdinalIgnoreCase), MessageBoxResult.OK, MessageBoxResult.Cancel)
        End Function
    End Class

End Namespace

Namespace System.Windows.Threading

    ''' <summary>Queues work; the host runs it after each thing it does.</summary>
    Public Class Dispatcher
        Private ReadOnly queue As New Queue(Of Action)

        ''' <summary>
        ''' This Sub returns nothing, unlike Silverlight, whose BeginInvoke returns a
        ''' DispatcherOperation. The action runs only when the host calls RunQueued, not on its own.
        ''' </summary>
        Public Sub BeginInvoke(a As Action)
            queue.Enqueue(a)
        End Sub

        Public Sub BeginInvoke(d As [Delegate], ParamArray args As Object())
            queue.Enqueue(Sub() d.DynamicInvoke(args))
        End Sub

        Friend Sub RunQueued()
            Do While queue.Count > 0
                Application.Guard(queue.Dequeue())
            Loop
        End Sub
    End Class

End Namespace

Namespace System.Windows.Browser

    Public Enum MouseButtons
        Left
        Right
    End Enum

    Public NotInheritable Class HtmlPage
        Public Shared ReadOnly Property Window As New HtmlWindow
    End Class

    ''' <summary>The page hosting the plug-in: a script it is given goes to the page console
    ''' (standard error).</summary>
    Public Class HtmlWindow
        ''' <summary>
        ''' The script is never run and Nothing is always returned, unlike Silverlight, which
        ''' evaluates the code in the page. An Error that the code throws therefore never reaches
        ''' the page.
        ''' </summary>
        Public Function Eval(code As String) As Object
            Console.Error.WriteLine("[page script] " & code)
            Return Nothing
        End Function
    End Class

End Namespace

Namespace System.Windows.Resources

    Public Class StreamResourceInfo
        Public Sub New(stream As Stream)
            Me.Stream = stream
        End Sub
        Public ReadOnly Property Stream As Stream
    End Class

End Namespace

Namespace System.Windows.Input

    Public Enum Key
        None
        Enter
    End Enum

    Public Delegate Sub KeyEventHandler(sender As Object, e As KeyEventArgs)
    Public Delegate Sub MouseButtonEventHandler(sender As Object, e As MouseButtonEventArgs)

    Public Class KeyEventArgs
        Inherits RoutedEventArgs
        Public Sub New(key As Key)
            Me.Key = key
        End Sub
        Public ReadOnly Property Key As Key
    End Class

    Public Class MouseButtonEventArgs
        Inherits RoutedEventArgs
        Public Sub New(clickCount As Integer)
            Me.ClickCount = clickCount
        End Sub
        Public ReadOnly Property ClickCount As Integer
    End Class

End Namespace

Namespace System.IO.IsolatedStorage

    ''' <summary>Settings of the application, kept in its isolated storage (a folder per
    ''' application under the user's local data) and written by Save or when the application
    ''' exits.</summary>
    Public NotInheritable Class IsolatedStorageSettings
        Inherits Dictionary(Of String, Object)
        Private Shared loaded As IsolatedStorageSettings
        Private Shared loadedFor As String

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property ApplicationSettings As IsolatedStorageSettings
            Get
                Dim folder As String = StoreFolder()
                If loaded Is Nothing OrElse loadedFor <> folder Then
                    loaded = New IsolatedStorageSettings
                    loadedFor = folder
                    Dim file As String = Path.Combine(folder, "settings.xml")
                    If IO.File.Exists(file) Then
                        For Each setting As XElement In XDocument.Load(file).Root.Elements("setting")
                            ' Each value is rebuilt from its text with Convert.ChangeType, so only
                            ' types that convert from a string come back. Silverlight serializes
                            ' the stored objects themselves.
                            loaded.Add(setting.@key, Convert.ChangeType(setting.Value, Type.GetType(setting.@type), CultureInfo.InvariantCulture))
                        Next
                    End If
                End If
                Return loaded
            End Get
        End Property

        ''' <summary>The isolated storage folder of the running application.</summary>
        Friend Shared Function StoreFolder() As String
            Dim name As String = Windows.Application.Current.GetType().Assembly.GetName().Name
            Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData, Environment.SpecialFolderOption.Create), "SilverlightIsolatedStorage", name)
            Directory.CreateDirectory(folder)
            Return folder
        End Function

        Public Sub Save()
            Dim document As New XElement("settings", From pair In Me
                                                     Select <setting key=<%= pair.Key %> type=<%= pair.Value.GetType().FullName %>><%= Convert.ToString(pair.Value, CultureInfo.InvariantCulture) %></setting>)
            document.Save(Path.Combine(loadedFor, "settings.xml"))
        End Sub

        Friend Shared Sub SaveLoaded()
            loaded?.Save()
        End Sub
    End Class

End Namespace
