'''<summary>
'''ApptDetail
'''</summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ApptDetail
    Inherits System.Windows.Controls.ChildWindow

    '''<summary>
    '''Window1-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents Window1 As Global.System.Windows.Controls.ChildWindow

    '''<summary>
    '''LayoutRoot-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''Label2-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents Label2 As Global.System.Windows.Controls.Label

    '''<summary>
    '''UCDateTimeStart-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents UCDateTimeStart As Global.zalvaFen.zalvaFen

    '''<summary>
    '''Label3-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents Label3 As Global.System.Windows.Controls.Label

    '''<summary>
    '''UCDateTimeEnd-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents UCDateTimeEnd As Global.zalvaFen.zalvaFen

    '''<summary>
    '''CheckBox1-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents CheckBox1 As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBox2-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents CheckBox2 As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''DeleteAppointmentButton-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents DeleteAppointmentButton As Global.System.Windows.Controls.Button

    '''<summary>
    '''Label4-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label

    '''<summary>
    '''TextBoxAppointmentText-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents TextBoxAppointmentText As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TabControlCollections-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents TabControlCollections As Global.System.Windows.Controls.TabControl

    '''<summary>
    '''TabItem1-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents TabItem1 As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''ContactsWithCheckBox-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents ContactsWithCheckBox As Global.System.Windows.Controls.ListBox

    '''<summary>
    '''LocationsWithCheckBox-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents LocationsWithCheckBox As Global.System.Windows.Controls.ListBox

    '''<summary>
    '''TasksWithCheckBox-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents TasksWithCheckBox As Global.System.Windows.Controls.ListBox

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
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        System.Windows.Application.LoadComponent(Me, New System.Uri("/dbiCalendarSLMVVMandXMLData;component/ApptDetail.xaml", System.UriKind.Relative))
        Me.Window1 = CType(Me.FindName("Window1"), System.Windows.Controls.ChildWindow)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), System.Windows.Controls.Grid)
        Me.Label2 = CType(Me.FindName("Label2"), System.Windows.Controls.Label)
        Me.UCDateTimeStart = CType(Me.FindName("UCDateTimeStart"), zalvaFen.zalvaFen)
        Me.Label3 = CType(Me.FindName("Label3"), System.Windows.Controls.Label)
        Me.UCDateTimeEnd = CType(Me.FindName("UCDateTimeEnd"), zalvaFen.zalvaFen)
        Me.CheckBox1 = CType(Me.FindName("CheckBox1"), System.Windows.Controls.CheckBox)
        Me.CheckBox2 = CType(Me.FindName("CheckBox2"), System.Windows.Controls.CheckBox)
        Me.DeleteAppointmentButton = CType(Me.FindName("DeleteAppointmentButton"), System.Windows.Controls.Button)
        Me.Label4 = CType(Me.FindName("Label4"), System.Windows.Controls.Label)
        Me.TextBoxAppointmentText = CType(Me.FindName("TextBoxAppointmentText"), System.Windows.Controls.TextBox)
        Me.TabControlCollections = CType(Me.FindName("TabControlCollections"), System.Windows.Controls.TabControl)
        Me.TabItem1 = CType(Me.FindName("TabItem1"), System.Windows.Controls.TabItem)
        Me.ContactsWithCheckBox = CType(Me.FindName("ContactsWithCheckBox"), System.Windows.Controls.ListBox)
        Me.LocationsWithCheckBox = CType(Me.FindName("LocationsWithCheckBox"), System.Windows.Controls.ListBox)
        Me.TasksWithCheckBox = CType(Me.FindName("TasksWithCheckBox"), System.Windows.Controls.ListBox)
        Me.CancelButton = CType(Me.FindName("CancelButton"), System.Windows.Controls.Button)
        Me.OKButton = CType(Me.FindName("OKButton"), System.Windows.Controls.Button)
    End Sub

    Private _contentLoaded As Boolean
End Class
