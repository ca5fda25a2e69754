'''<summary>
'''XMLDialog
'''</summary>
Partial Public Class XMLDialog
    Inherits System.Windows.Controls.ChildWindow

    '''<summary>
    '''LayoutRoot-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''RadioButtonIsolatedStorage-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents RadioButtonIsolatedStorage As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonLocalStorage-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents RadioButtonLocalStorage As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''CancelButton-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents CancelButton As Global.System.Windows.Controls.Button

    '''<summary>
    '''OKButton-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents OKButton As Global.System.Windows.Controls.Button

    '''<summary>
    '''StackPanel1-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents StackPanel1 As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''RadioButtonSave2XML-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents RadioButtonSave2XML As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonLoadFromXML-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents RadioButtonLoadFromXML As Global.System.Windows.Controls.RadioButton


    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        System.Windows.Application.LoadComponent(Me, New System.Uri("/dbiCalendarSLMVVMandXMLData;component/XMLDialog.xaml", System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), System.Windows.Controls.Grid)
        Me.RadioButtonIsolatedStorage = CType(Me.FindName("RadioButtonIsolatedStorage"), System.Windows.Controls.RadioButton)
        Me.RadioButtonLocalStorage = CType(Me.FindName("RadioButtonLocalStorage"), System.Windows.Controls.RadioButton)
        Me.CancelButton = CType(Me.FindName("CancelButton"), System.Windows.Controls.Button)
        Me.OKButton = CType(Me.FindName("OKButton"), System.Windows.Controls.Button)
        Me.StackPanel1 = CType(Me.FindName("StackPanel1"), System.Windows.Controls.StackPanel)
        Me.RadioButtonSave2XML = CType(Me.FindName("RadioButtonSave2XML"), System.Windows.Controls.RadioButton)
        Me.RadioButtonLoadFromXML = CType(Me.FindName("RadioButtonLoadFromXML"), System.Windows.Controls.RadioButton)
    End Sub

    Private _contentLoaded As Boolean
End Class
