' Shows a new MainPage as the root visual at startup. When no debugger is attached, each unhandled
' exception is marked handled, so the plug-in does not stop, and is reported to the hosting page
' as a thrown script error.
Imports System.Windows
Imports System.Windows.Browser

Partial Public Class App
    Inherits Application

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub Application_Startup(o As Object, e As StartupEventArgs) Handles Me.Startup
        Me.RootVisual = New MainPage()
    End Sub

    Private Sub Application_Exit(o As Object, e As EventArgs) Handles Me.Exit

    End Sub

    Private Sub Application_UnhandledException(sender As Object, e As ApplicationUnhandledExceptionEventArgs) Handles Me.UnhandledException
        If Not System.Diagnostics.Debugger.IsAttached Then
            e.Handled = True
            ' The report is queued on the dispatcher, so it runs only after this handler has
            ' returned.
            Deployment.Current.Dispatcher.BeginInvoke(New Action(Of ApplicationUnhandledExceptionEventArgs)(AddressOf ReportErrorToDOM), e)
        End If
    End Sub

    Private Sub ReportErrorToDOM(e As ApplicationUnhandledExceptionEventArgs)
        Try
            Dim errmsg As String = e.ExceptionObject.Message & e.ExceptionObject.StackTrace
            ' Double quotes become single quotes and CRLF becomes a literal backslash-n, so the
            ' message stays inside the script's double-quoted string.
            errmsg = errmsg.Replace(""""c, "'"c).Replace(vbCrLf, "\n")

            ' A failure while reporting is swallowed by the empty Catch.
            HtmlPage.Window.Eval("throw new Error(""Unhandled Error in Silverlight Application " + errmsg + """);")
        Catch
        End Try
    End Sub

End Class
