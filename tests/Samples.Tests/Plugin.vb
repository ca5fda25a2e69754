Imports System.IO
Imports System.Windows
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts a part's App in the host as ./start does, with its isolated storage in a
''' folder of its own, and runs host commands (and message box answers) as a user types them.</summary>
Public Class Plugin
    Private ReadOnly lines As New Queue(Of String)
    Private ReadOnly host As SilverlightHost.Host
    Public ReadOnly Errors As New StringWriter
    ''' <summary>What the start printed.</summary>
    Public ReadOnly Started As String

    Public Sub New(app As Type, Optional storage As String = Nothing)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", If(storage, NewStorage()))
        host = New SilverlightHost.Host(app.Assembly, New LineReader(lines))
        Console.SetError(Errors)
        Started = Run(Sub() host.Start())
    End Sub

    Public Shared Function NewStorage() As String
        Return Directory.CreateTempSubdirectory("samples").FullName
    End Function

    Public ReadOnly Property Page As FrameworkElement
        Get
            Return DirectCast(Application.Current.RootVisual, FrameworkElement)
        End Get
    End Property

    Public Function Element(Of T)(name As String) As T
        Return DirectCast(Page.FindName(name), T)
    End Function

    ''' <summary>Runs the lines as the host reads them and returns what it printed.</summary>
    Public Function Send(ParamArray commands As String()) As String
        For Each command As String In commands
            lines.Enqueue(command)
        Next
        Return Run(Sub()
                       Do While lines.Count > 0
                           host.Execute(lines.Dequeue())
                       Loop
                   End Sub)
    End Function

    Private Shared Function Run(action As Action) As String
        Dim output As New StringWriter
        Dim saved As TextWriter = Console.Out
        Console.SetOut(output)
        Try
            action()
        Finally
            Console.SetOut(saved)
        End Try
        Return output.ToString()
    End Function

    Private Class LineReader
        Inherits TextReader
        Private ReadOnly lines As Queue(Of String)
        Public Sub New(lines As Queue(Of String))
            Me.lines = lines
        End Sub
        Public Overrides Function ReadLine() As String
            Return If(lines.Count > 0, lines.Dequeue(), Nothing)
        End Function
    End Class
End Class
