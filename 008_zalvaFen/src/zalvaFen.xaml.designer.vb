'''<summary>
'''zalvaFen
'''</summary>
Partial Public Class zalvaFen
    Inherits System.Windows.Controls.UserControl

    '''<summary>
    '''LayoutRoot-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''myDate-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents myDate As Global.System.Windows.Controls.DatePicker

    '''<summary>
    '''myTime-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents myTime As Global.System.Windows.Controls.TimePicker


    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        System.Windows.Application.LoadComponent(Me, New System.Uri("/zalvaFen;component/zalvaFen.xaml", System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), System.Windows.Controls.Grid)
        Me.myDate = CType(Me.FindName("myDate"), System.Windows.Controls.DatePicker)
        Me.myTime = CType(Me.FindName("myTime"), System.Windows.Controls.TimePicker)
    End Sub

    Private _contentLoaded As Boolean
End Class
