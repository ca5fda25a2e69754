Partial Public Class appointmentDetail
    Inherits System.Windows.Controls.ChildWindow

    '''<summary>
    '''AppointmentDetail control.
    '''</summary>
    Friend WithEvents AppointmentDetail As System.Windows.Controls.ChildWindow

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As System.Windows.Controls.Grid

    '''<summary>
    '''Label2 control.
    '''</summary>
    Friend WithEvents Label2 As System.Windows.Controls.Label

    '''<summary>
    '''UCDateTimeStart control.
    '''</summary>
    Friend WithEvents UCDateTimeStart As Global.zalvaFen.zalvaFen

    '''<summary>
    '''Label3 control.
    '''</summary>
    Friend WithEvents Label3 As System.Windows.Controls.Label

    '''<summary>
    '''UCDateTimeEnd control.
    '''</summary>
    Friend WithEvents UCDateTimeEnd As Global.zalvaFen.zalvaFen

    '''<summary>
    '''CheckBoxLocked control.
    '''</summary>
    Friend WithEvents CheckBoxLocked As System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxReadOnly control.
    '''</summary>
    Friend WithEvents CheckBoxReadOnly As System.Windows.Controls.CheckBox

    '''<summary>
    '''Label4 control.
    '''</summary>
    Friend WithEvents Label4 As System.Windows.Controls.Label

    '''<summary>
    '''TextBoxDetails control.
    '''</summary>
    Friend WithEvents TextBoxDetails As System.Windows.Controls.TextBox

    '''<summary>
    '''deleteAppointment control.
    '''</summary>
    Friend WithEvents deleteAppointment As System.Windows.Controls.Button

    '''<summary>
    '''spnlDAButtonContent control.
    '''</summary>
    Friend WithEvents spnlDAButtonContent As System.Windows.Controls.StackPanel

    '''<summary>
    '''imgDA control.
    '''</summary>
    Friend WithEvents imgDA As System.Windows.Controls.Image

    '''<summary>
    '''tblDA control.
    '''</summary>
    Friend WithEvents tblDA As System.Windows.Controls.TextBlock

    '''<summary>
    '''CancelButton control.
    '''</summary>
    Friend WithEvents CancelButton As System.Windows.Controls.Button

    '''<summary>
    '''OKButton control.
    '''</summary>
    Friend WithEvents OKButton As System.Windows.Controls.Button

    '''<summary>
    '''TabControl1 control.
    '''</summary>
    Friend WithEvents TabControl1 As System.Windows.Controls.TabControl

    '''<summary>
    '''tabItemLocation control.
    '''</summary>
    Friend WithEvents tabItemLocation As System.Windows.Controls.TabItem

    '''<summary>
    '''RadioButton100 control.
    '''</summary>
    Friend WithEvents RadioButton100 As System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButton200 control.
    '''</summary>
    Friend WithEvents RadioButton200 As System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButton300 control.
    '''</summary>
    Friend WithEvents RadioButton300 As System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButton400 control.
    '''</summary>
    Friend WithEvents RadioButton400 As System.Windows.Controls.RadioButton

    '''<summary>
    '''tabItemContact control.
    '''</summary>
    Friend WithEvents tabItemContact As System.Windows.Controls.TabItem

    '''<summary>
    '''ContactsList control.
    '''</summary>
    Friend WithEvents ContactsList As System.Windows.Controls.ListBox

    '''<summary>
    '''tabItemTask control.
    '''</summary>
    Friend WithEvents tabItemTask As System.Windows.Controls.TabItem

    '''<summary>
    '''RadioButtonTask1 control.
    '''</summary>
    Friend WithEvents RadioButtonTask1 As System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonTask2 control.
    '''</summary>
    Friend WithEvents RadioButtonTask2 As System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonTask3 control.
    '''</summary>
    Friend WithEvents RadioButtonTask3 As System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonTask4 control.
    '''</summary>
    Friend WithEvents RadioButtonTask4 As System.Windows.Controls.RadioButton

    '''<summary>
    '''tabItemImages control.
    '''</summary>
    Friend WithEvents tabItemImages As System.Windows.Controls.TabItem

    '''<summary>
    '''chkBoxImage1 control.
    '''</summary>
    Friend WithEvents chkBoxImage1 As System.Windows.Controls.CheckBox

    '''<summary>
    '''Image1 control.
    '''</summary>
    Friend WithEvents Image1 As System.Windows.Controls.Image

    '''<summary>
    '''chkBoxImage2 control.
    '''</summary>
    Friend WithEvents chkBoxImage2 As System.Windows.Controls.CheckBox

    '''<summary>
    '''Image2 control.
    '''</summary>
    Friend WithEvents Image2 As System.Windows.Controls.Image

    '''<summary>
    '''chkBoxImage3 control.
    '''</summary>
    Friend WithEvents chkBoxImage3 As System.Windows.Controls.CheckBox

    '''<summary>
    '''Image3 control.
    '''</summary>
    Friend WithEvents Image3 As System.Windows.Controls.Image

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        System.Windows.Application.LoadComponent(Me, New System.Uri("/dbiCalendarSLAppointmentOptions;component/appointmentDetail.xaml", System.UriKind.Relative))
        Me.AppointmentDetail = CType(Me.FindName("AppointmentDetail"), System.Windows.Controls.ChildWindow)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), System.Windows.Controls.Grid)
        Me.Label2 = CType(Me.FindName("Label2"), System.Windows.Controls.Label)
        Me.UCDateTimeStart = CType(Me.FindName("UCDateTimeStart"), Global.zalvaFen.zalvaFen)
        Me.Label3 = CType(Me.FindName("Label3"), System.Windows.Controls.Label)
        Me.UCDateTimeEnd = CType(Me.FindName("UCDateTimeEnd"), Global.zalvaFen.zalvaFen)
        Me.CheckBoxLocked = CType(Me.FindName("CheckBoxLocked"), System.Windows.Controls.CheckBox)
        Me.CheckBoxReadOnly = CType(Me.FindName("CheckBoxReadOnly"), System.Windows.Controls.CheckBox)
        Me.Label4 = CType(Me.FindName("Label4"), System.Windows.Controls.Label)
        Me.TextBoxDetails = CType(Me.FindName("TextBoxDetails"), System.Windows.Controls.TextBox)
        Me.deleteAppointment = CType(Me.FindName("deleteAppointment"), System.Windows.Controls.Button)
        Me.spnlDAButtonContent = CType(Me.FindName("spnlDAButtonContent"), System.Windows.Controls.StackPanel)
        Me.imgDA = CType(Me.FindName("imgDA"), System.Windows.Controls.Image)
        Me.tblDA = CType(Me.FindName("tblDA"), System.Windows.Controls.TextBlock)
        Me.CancelButton = CType(Me.FindName("CancelButton"), System.Windows.Controls.Button)
        Me.OKButton = CType(Me.FindName("OKButton"), System.Windows.Controls.Button)
        Me.TabControl1 = CType(Me.FindName("TabControl1"), System.Windows.Controls.TabControl)
        Me.tabItemLocation = CType(Me.FindName("tabItemLocation"), System.Windows.Controls.TabItem)
        Me.RadioButton100 = CType(Me.FindName("RadioButton100"), System.Windows.Controls.RadioButton)
        Me.RadioButton200 = CType(Me.FindName("RadioButton200"), System.Windows.Controls.RadioButton)
        Me.RadioButton300 = CType(Me.FindName("RadioButton300"), System.Windows.Controls.RadioButton)
        Me.RadioButton400 = CType(Me.FindName("RadioButton400"), System.Windows.Controls.RadioButton)
        Me.tabItemContact = CType(Me.FindName("tabItemContact"), System.Windows.Controls.TabItem)
        Me.ContactsList = CType(Me.FindName("ContactsList"), System.Windows.Controls.ListBox)
        Me.tabItemTask = CType(Me.FindName("tabItemTask"), System.Windows.Controls.TabItem)
        Me.RadioButtonTask1 = CType(Me.FindName("RadioButtonTask1"), System.Windows.Controls.RadioButton)
        Me.RadioButtonTask2 = CType(Me.FindName("RadioButtonTask2"), System.Windows.Controls.RadioButton)
        Me.RadioButtonTask3 = CType(Me.FindName("RadioButtonTask3"), System.Windows.Controls.RadioButton)
        Me.RadioButtonTask4 = CType(Me.FindName("RadioButtonTask4"), System.Windows.Controls.RadioButton)
        Me.tabItemImages = CType(Me.FindName("tabItemImages"), System.Windows.Controls.TabItem)
        Me.chkBoxImage1 = CType(Me.FindName("chkBoxImage1"), System.Windows.Controls.CheckBox)
        Me.Image1 = CType(Me.FindName("Image1"), System.Windows.Controls.Image)
        Me.chkBoxImage2 = CType(Me.FindName("chkBoxImage2"), System.Windows.Controls.CheckBox)
        Me.Image2 = CType(Me.FindName("Image2"), System.Windows.Controls.Image)
        Me.chkBoxImage3 = CType(Me.FindName("chkBoxImage3"), System.Windows.Controls.CheckBox)
        Me.Image3 = CType(Me.FindName("Image3"), System.Windows.Controls.Image)
    End Sub
End Class
