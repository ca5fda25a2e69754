Imports System.Windows

Partial Public Class App
    Inherits Application

    Public Sub New()

        ' Standardinitialisierung
        InitializeComponent()

    End Sub

    ' Code, der beim Start der Application ausgeführt wird
    Private Sub Application_Startup(ByVal o As Object, ByVal e As StartupEventArgs) Handles Me.Startup
        ' The zalvaFen control becomes the whole visible page; this handler runs once when the
        ' application starts.
        Me.RootVisual = New zalvaFen()
    End Sub

    ' Code, der beim Beenden der Application ausgeführt wird
    Private Sub Application_Exit(ByVal o As Object, ByVal e As EventArgs) Handles Me.Exit

    End Sub

    ' Code, der bei unbehandelten Fehlern in der Application ausgeführt wird
    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As ApplicationUnhandledExceptionEventArgs) Handles Me.UnhandledException
        ' Outside a debugger, the exception is marked handled so the plugin keeps running.
        ' Reporting is queued on the dispatcher rather than done inside the handler.
        If Not System.Diagnostics.Debugger.IsAttached Then
            ' Nicht unbehandelte Ausnahmen behandeln, die von Silverlight
            ' durchgereicht werden
            e.Handled = True
            Deployment.Current.Dispatcher.BeginInvoke(New Action(Of ApplicationUnhandledExceptionEventArgs)(AddressOf ReportErrorToDOM), e)
        End If
    End Sub
    Private Sub ReportErrorToDOM(ByVal e As ApplicationUnhandledExceptionEventArgs)
        Try
            Dim errorMsg As String = e.ExceptionObject.Message + e.ExceptionObject.StackTrace
            ' Double quotes become single quotes and CRLF pairs become a literal backslash-n, so
            ' the text fits inside the double-quoted JavaScript string below.
            errorMsg = errorMsg.Replace(""""c, "'"c).Replace(vbCrLf, "\n")

            ' Throwing from script hands the error to the browser's own error reporting; any
            ' failure while doing so is swallowed by the empty Catch.
            System.Windows.Browser.HtmlPage.Window.Eval("throw new Error(""Unhandled Error in Silverlight Application " + errorMsg + """);")
        Catch

        End Try
    End Sub

End Class
