' Stand-in for the browser plug-in that runs a Silverlight application (with the Silverlight
' stand-in in stubs/Silverlight). It creates the application's Application subclass, raises
' Startup, shows the root visual, runs queued dispatcher work, then reads commands, one a line,
' runs queued dispatcher work after each, and prints what they do:
'   tree | click N | check N | uncheck N | type N text | key N Enter | select N index
'   date N [yyyy-MM-dd] | time N [HH:mm] | focus N | cal N ... | quit
' N is an element name, looked up in the open child windows first, then the page; N[i] acts
' inside the i-th generated item of list N. An OK/Cancel message box reads the next line (ok or
' cancel) as the user's answer.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Public Class Host
    Private ReadOnly input As TextReader
    Private ReadOnly appType As Type
    Private app As Application

    Public Sub New(appAssembly As Assembly, input As TextReader)
        Me.input = input
        ' Silverlight creates the Application type named as EntryPointType in the application
        ' manifest, but this host takes the first subclass of Application that GetTypes returns,
        ' and First throws when the assembly holds none.
        appType = appAssembly.GetTypes().First(Function(t) t.IsSubclassOf(GetType(Application)))
    End Sub

    ''' <summary>Starts the application as the plug-in does.</summary>
    Public Sub Start()
        MessageBox.ReadAnswer = AddressOf NextLine
        Application.Guard(Sub() app = DirectCast(Activator.CreateInstance(appType), Application))
        Deployment.Current.Dispatcher.RunQueued()
        If app Is Nothing Then Throw New ApplicationStoppedException(New InvalidOperationException(appType.Name & " could not be created"))
        app.Start()
        Deployment.Current.Dispatcher.RunQueued()
    End Sub

    ''' <summary>Starts, then runs commands until quit or the end of input; False when the
    ''' application stopped on an unhandled error.</summary>
    Public Function Run() As Boolean
        Try
            Start()
            Do
                Dim line As String = NextLine()
                If line Is Nothing Then line = "quit"
                If Not Execute(line) Then Return True
            Loop
        Catch ex As ApplicationStoppedException
            ' Here the failure goes to standard error and Run returns False, whereas in a browser
            ' Silverlight hands an unhandled error to the hosting page's onError handler.
            Console.Error.WriteLine("[plug-in] " & ex.Message & vbLf & ex.InnerException.ToString())
            Return False
        End Try
    End Function

    Public Function NextLine() As String
        Return input.ReadLine()
    End Function

    ''' <summary>Runs one command; False after quit.</summary>
    Public Function Execute(line As String) As Boolean
        Dim words As String() = line.Trim().Split({" "c}, 3, StringSplitOptions.RemoveEmptyEntries)
        If words.Length = 0 Then Return True
        If words(0) = "quit" Then
            app.Quit()
            Return False
        End If
        Try
            Application.Guard(Prepare(words))
        Catch ex As InputException
            Console.WriteLine(ex.Message)
        End Try
        Deployment.Current.Dispatcher.RunQueued()
        Return True
    End Function

    ''' <summary>What the command does, once its element is found.</summary>
    Private Function Prepare(words As String()) As Action
        Dim rest As String = If(words.Length > 2, words(2), Nothing)
        Select Case words(0)
            Case "tree"
                Return Sub()
                           Print(DirectCast(app.RootVisual, FrameworkElement), 0)
                           For Each window As ChildWindow In ChildWindow.OpenWindows.ToList()
                               Print(window, 0)
                           Next
                       End Sub
            Case "click"
                Dim button As ButtonBase = Find(Of ButtonBase)(words(1))
                Return Sub() If IsEnabled(button) Then button.OnClick() Else Console.WriteLine(words(1) & " is disabled")
            Case "check", "uncheck"
                Dim box As ToggleButton = Find(Of ToggleButton)(words(1))
                Return Sub()
                           If Not IsEnabled(box) Then
                               Console.WriteLine(words(1) & " is disabled")
                           ElseIf (box.IsChecked = True) <> (words(0) = "check") Then
                               box.OnClick()
                           End If
                       End Sub
            Case "type"
                Dim box As TextBox = Find(Of TextBox)(words(1))
                ' The whole text is replaced in one assignment, whereas a user typing into a
                ' Silverlight TextBox changes it key by key, with a TextChanged for each change.
                Return Sub() box.Text = If(rest, "")
            Case "key"
                Dim box As TextBox = Find(Of TextBox)(words(1))
                Return Sub() box.RaiseKeyDown(New KeyEventArgs(DirectCast([Enum].Parse(GetType(Key), rest, True), Key)))
            Case "select"
                Dim list As Selector = Find(Of Selector)(words(1))
                Return Sub() list.SelectedIndex = Integer.Parse(rest)
            Case "date"
                Dim picker As DatePicker = Find(Of DatePicker)(words(1))
                Return Sub() picker.SelectedDate = If(rest Is Nothing, Nothing, CType(Day(rest), Date?))
            Case "time"
                Dim picker As TimePicker = Find(Of TimePicker)(words(1))
                Return Sub() picker.Value = If(rest Is Nothing, Nothing, CType(If(picker.Value, Date.Today).Date.AddMinutes(Minutes(rest)), Date?))
            Case "focus"
                Dim control As Control = Find(Of Control)(words(1))
                Return Sub() control.Focus()
            Case "cal"
                Dim control As Control = Find(Of Control)(words(1))
                Return Sub() Console.WriteLine(Calendar(control, If(rest, "show")))
        End Select
        Throw New InputException("unknown command: " & words(0))
    End Function

    ''' <summary>A command that names no element, or no command at all.</summary>
    Private Class InputException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The calendar's text rendering, or one of its gestures (the calendar stand-in).</summary>
    Private Shared Function Calendar(control As Object, gesture As String) As String
        Dim args As String() = gesture.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim textAfter = Function(count As Integer) If(gesture.Split({" "c}, count + 1, StringSplitOptions.RemoveEmptyEntries).ElementAtOrDefault(count), "")
        Select Case args(0)
            Case "show"
                Return control.Render()
            Case "select"
                If args.Length > 4 Then Return control.SelectTime(CInt(args(1)), Minutes(args(2)), Minutes(args(3)), Day(args(4)))
                Return control.SelectTime(CInt(args(1)), Minutes(args(2)), Minutes(args(3)))
            Case "add"
                Return control.AddAppointment(textAfter(1))
            Case "text"
                Return control.EditText(CInt(args(1)), textAfter(2))
            Case "move"
                Dim column As Integer? = args.Skip(4).Where(Function(a) Not a.Contains("-")).Select(Function(a) CType(CInt(a), Integer?)).FirstOrDefault()
                Dim onDay As Date? = args.Skip(4).Where(Function(a) a.Contains("-")).Select(Function(a) CType(Day(a), Date?)).FirstOrDefault()
                Return control.MoveAppointment(CInt(args(1)), Minutes(args(2)), Minutes(args(3)), column, onDay)
            Case "click"
                Return control.ClickAppointment(CInt(args(1)), If(args.Length > 2, CInt(args(2)), 1))
            Case "button"
                Return control.PressButton(CInt(args(1)))
            Case "unselect"
                Return control.UnselectAppointment(CInt(args(1)))
            Case "next", "prev"
                Return control.Navigate(args(0) = "next")
            Case "week"
                Return control.ClickWeekSummary(Day(args(1)))
            Case "press"
                Return control.Press(CInt(args(1)))
        End Select
        Return "unknown calendar gesture: " & args(0)
    End Function

    Private Shared Function Minutes(time As String) As Integer
        Return CInt(TimeSpan.ParseExact(time, "h\:mm", CultureInfo.InvariantCulture).TotalMinutes)
    End Function

    Private Shared Function Day(text As String) As Date
        Return Date.ParseExact(text, "yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function IsEnabled(element As FrameworkElement) As Boolean
        Do Until element Is Nothing
            If TypeOf element Is Control AndAlso Not DirectCast(element, Control).IsEnabled Then Return False
            element = element.ParentElement
        Loop
        Return True
    End Function

    ''' <summary>The element named N (or N[i], the i-th generated item of list N), or the first
    ''' element of the wanted kind inside it.</summary>
    Private Function Find(Of T As FrameworkElement)(name As String) As T
        Dim index As Integer = -1
        If name.EndsWith("]") Then
            index = Integer.Parse(name.Substring(name.IndexOf("["c) + 1).TrimEnd("]"c))
            name = name.Substring(0, name.IndexOf("["c))
        End If
        Dim roots As List(Of FrameworkElement) = ChildWindow.OpenWindows.AsEnumerable().Reverse().Cast(Of FrameworkElement)().ToList()
        roots.Add(DirectCast(app.RootVisual, FrameworkElement))
        Dim found As FrameworkElement = roots.Select(Function(r) TryCast(r.FindName(name), FrameworkElement)).FirstOrDefault(Function(f) f IsNot Nothing)
        If found Is Nothing Then found = roots.SelectMany(Function(r) {r}.Concat(r.Descendants())).FirstOrDefault(Function(e) e.Name = name)
        If found Is Nothing Then Throw New InputException("no element " & name)
        If index >= 0 Then found = DirectCast(found, ItemsControl).Generated(index)
        Dim wanted As T = If(TryCast(found, T), found.Descendants().OfType(Of T)().FirstOrDefault())
        If wanted Is Nothing Then Throw New InputException(name & " holds no " & GetType(T).Name)
        Return wanted
    End Function

    Private Shared Sub Print(element As FrameworkElement, depth As Integer)
        Console.WriteLine(New String(" "c, depth * 2) & Describe(element))
        For Each child As FrameworkElement In element.LogicalChildren()
            Print(child, depth + 1)
        Next
    End Sub

    Private Shared Function Describe(element As FrameworkElement) As String
        Dim text As String = element.GetType().Name & If(String.IsNullOrEmpty(element.Name), "", "#" & element.Name)
        Select Case True
            Case TypeOf element Is TextBlock
                text &= " """ & DirectCast(element, TextBlock).Text & """"
            Case TypeOf element Is TextBox
                text &= " text=""" & DirectCast(element, TextBox).Text & """"
            Case TypeOf element Is ChildWindow
                text &= " title=""" & CStr(DirectCast(element, ChildWindow).Title) & """"
            Case TypeOf element Is TabItem
                text &= " header=""" & CStr(DirectCast(element, TabItem).Header) & """"
            Case TypeOf element Is ContentControl AndAlso TypeOf DirectCast(element, ContentControl).Content Is String
                text &= " """ & CStr(DirectCast(element, ContentControl).Content) & """"
            Case TypeOf element Is DatePicker
                text &= " date=" & If(DirectCast(element, DatePicker).SelectedDate?.ToString("yyyy-MM-dd"), "(none)")
            Case TypeOf element Is TimePicker
                text &= " time=" & If(DirectCast(element, TimePicker).Value?.ToString("HH:mm"), "(none)")
            Case TypeOf element Is Image
                text &= " source=" & DirectCast(element, Image).Source?.ToString()
        End Select
        For Each value As KeyValuePair(Of String, Object) In element.LocalValues()
            text &= " " & value.Key & "=" & If(TypeOf value.Value Is Date, CDate(value.Value).ToString("yyyy-MM-dd HH:mm"), CStr(value.Value))
        Next
        If TypeOf element Is ToggleButton Then text &= If(DirectCast(element, ToggleButton).IsChecked = True, " [x]", " [ ]")
        If TypeOf element Is Selector Then text &= " selected=" & DirectCast(element, Selector).SelectedIndex
        If TypeOf element Is ItemsControl AndAlso DirectCast(element, ItemsControl).Generated.All(Function(g) g Is Nothing) Then
            text &= " items=[" & String.Join(", ", DirectCast(element, ItemsControl).ItemList()) & "]"
        End If
        If TypeOf element Is Control AndAlso Not DirectCast(element, Control).IsEnabled Then text &= " (disabled)"
        If element.Visibility = Visibility.Collapsed Then text &= " (collapsed)"
        If element Is Control.FocusedElement Then text &= " (focused)"
        Return text
    End Function
End Class
