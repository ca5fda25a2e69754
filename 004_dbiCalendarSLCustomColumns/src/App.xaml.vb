Imports System.Windows
Imports System.Windows.Browser

''' <summary>
''' Provides application-specific behavior to supplement the default Application class.
''' </summary>
Partial Public Class App
    Inherits Application

	''' <summary>
	''' Initializes the singleton application object.  This is the first line of authored code
	''' executed, and as such is the logical equivalent of main() or WinMain().
	''' </summary>
	Public Sub New()
		Me.InitializeComponent()
	End Sub

	''' <summary>
	''' Handles the startup event.
	''' </summary>
	''' <param name="o">The source of the event.</param>
	''' <param name="e">The <see cref="StartupEventArgs"/>
	''' instance containing the event data.</param>
	Private Sub Application_Startup(ByVal o As Object, ByVal e As StartupEventArgs) Handles Me.Startup
		' The root visual is assigned when the Startup event fires; MainPage becomes the whole
		' visible tree of the application.
		Me.RootVisual = New MainPage
	End Sub

	''' <summary>
	''' Handles the exit event.
	''' </summary>
	''' <param name="o">The source of the event.</param>
	''' <param name="e">The <see cref="EventArgs"/>
	''' instance containing the event data.</param>
	Private Sub Application_Exit(ByVal o As Object, ByVal e As System.EventArgs) Handles Me.Exit
	End Sub

	''' <summary>
	''' Handles the un-handled exception event.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="ApplicationUnhandledExceptionEventArgs"/>
	''' instance containing the event data.</param>
	Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As ApplicationUnhandledExceptionEventArgs) Handles Me.UnhandledException
		' With a debugger attached, the exception stays unhandled so the debugger can stop on it.
		' Otherwise it is marked handled, which keeps the plug-in from shutting down, and is
		' reported to the hosting page.
		If Not Debugger.IsAttached Then
			e.Handled = True
			' Reporting is queued on the dispatcher instead of done inline, so the browser call
			' runs after this handler has returned.
			Deployment.Current.Dispatcher.BeginInvoke(New Action(Of ApplicationUnhandledExceptionEventArgs)(AddressOf ReportErrorToDOM), e)
		End If
	End Sub

	''' <summary>
	''' If the app is running outside of the debugger then report the exception using
	''' the browser's exception mechanism. On IE this will display it a yellow alert 
	''' icon in the status bar and Firefox will display a script error.
	''' </summary>
	''' <param name="e"></param>
	Private Sub ReportErrorToDOM(ByVal e As ApplicationUnhandledExceptionEventArgs)
		Try
			Dim errorMsg As String = e.ExceptionObject.Message + e.ExceptionObject.StackTrace
			' The message is spliced into a JavaScript string literal that is delimited by double
			' quotes, so a raw quote would end the literal early and break the script. Double
			' quotes therefore become single quotes, and CRLF pairs become the two characters
			' backslash and n. For example, "at A()" CRLF "at B()" becomes at A()\nat B().
			errorMsg = errorMsg.Replace(ControlChars.Quote, "'"c).Replace(ControlChars.CrLf, "\n")

			' The script throws a JavaScript Error, so the browser shows it as a page script
			' error. The empty Catch discards any failure here, so a failed report does not raise
			' another exception from this handler.
			System.Windows.Browser.HtmlPage.Window.Eval("throw new Error(""Unhandled Error in Silverlight Application " + errorMsg + """);")
		Catch
		End Try
	End Sub
End Class
