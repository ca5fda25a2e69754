Partial Public Class MainPage
    Inherits System.Windows.Controls.UserControl

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''TabItemDescription control.
    '''</summary>
    Friend WithEvents TabItemDescription As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''DescriptionImage control.
    '''</summary>
    Friend WithEvents DescriptionImage As Global.System.Windows.Controls.Image

    '''<summary>
    '''TabSampleApplication control.
    '''</summary>
    Friend WithEvents TabSampleApplication As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''chkAppShadows control.
    '''</summary>
    Friend WithEvents chkAppShadows As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''chkTaskBar control.
    '''</summary>
    Friend WithEvents chkTaskBar As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''chkAppButtons control.
    '''</summary>
    Friend WithEvents chkAppButtons As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''chkAppInfoLocation control.
    '''</summary>
    Friend WithEvents chkAppInfoLocation As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''chkAppImages control.
    '''</summary>
    Friend WithEvents chkAppImages As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''cmbAppMargin control.
    '''</summary>
    Friend WithEvents cmbAppMargin As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''Image1 control.
    '''</summary>
    Friend WithEvents Image1 As Global.System.Windows.Controls.Image

    '''<summary>
    '''Image2 control.
    '''</summary>
    Friend WithEvents Image2 As Global.System.Windows.Controls.Image

    '''<summary>
    '''Image3 control.
    '''</summary>
    Friend WithEvents Image3 As Global.System.Windows.Controls.Image

    '''<summary>
    '''dbiCalendarSL1 control.
    '''</summary>
    Friend WithEvents dbiCalendarSL1 As Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL

    '''<summary>
    '''Label4 control.
    '''</summary>
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label

    '''<summary>
    '''HyperlinkButton1 control.
    '''</summary>
    Friend WithEvents HyperlinkButton1 As Global.System.Windows.Controls.HyperlinkButton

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/dbiCalendarSLAppointmentOptions;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.TabItemDescription = CType(Me.FindName("TabItemDescription"), Global.System.Windows.Controls.TabItem)
        Me.DescriptionImage = CType(Me.FindName("DescriptionImage"), Global.System.Windows.Controls.Image)
        Me.TabSampleApplication = CType(Me.FindName("TabSampleApplication"), Global.System.Windows.Controls.TabItem)
        Me.chkAppShadows = CType(Me.FindName("chkAppShadows"), Global.System.Windows.Controls.CheckBox)
        Me.chkTaskBar = CType(Me.FindName("chkTaskBar"), Global.System.Windows.Controls.CheckBox)
        Me.chkAppButtons = CType(Me.FindName("chkAppButtons"), Global.System.Windows.Controls.CheckBox)
        Me.chkAppInfoLocation = CType(Me.FindName("chkAppInfoLocation"), Global.System.Windows.Controls.CheckBox)
        Me.chkAppImages = CType(Me.FindName("chkAppImages"), Global.System.Windows.Controls.CheckBox)
        Me.cmbAppMargin = CType(Me.FindName("cmbAppMargin"), Global.System.Windows.Controls.ComboBox)
        Me.Image1 = CType(Me.FindName("Image1"), Global.System.Windows.Controls.Image)
        Me.Image2 = CType(Me.FindName("Image2"), Global.System.Windows.Controls.Image)
        Me.Image3 = CType(Me.FindName("Image3"), Global.System.Windows.Controls.Image)
        Me.dbiCalendarSL1 = CType(Me.FindName("dbiCalendarSL1"), Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL)
        Me.Label4 = CType(Me.FindName("Label4"), Global.System.Windows.Controls.Label)
        Me.HyperlinkButton1 = CType(Me.FindName("HyperlinkButton1"), Global.System.Windows.Controls.HyperlinkButton)
    End Sub
End Class
