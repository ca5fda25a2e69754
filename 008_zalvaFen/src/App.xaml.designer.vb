'''<summary>
'''App
'''</summary>
Partial Public Class App
    Inherits System.Windows.Application

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        System.Windows.Application.LoadComponent(Me, New System.Uri("/zalvaFen;component/App.xaml", System.UriKind.Relative))
    End Sub

    Private _contentLoaded As Boolean
End Class
