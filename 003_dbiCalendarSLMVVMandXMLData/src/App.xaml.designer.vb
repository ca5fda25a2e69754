Option Strict On
Option Explicit On


Partial Public Class App
    Inherits Global.System.Windows.Application

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/dbiCalendarSLMVVMandXMLData;component/App.xaml", Global.System.UriKind.Relative))
    End Sub
End Class
