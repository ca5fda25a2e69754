Option Strict On
Option Explicit On


Partial Public Class MainPage
    Inherits Global.System.Windows.Controls.UserControl

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''TabItemDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TabItemDescription As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''DescriptionImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents DescriptionImage As Global.System.Windows.Controls.Image

    '''<summary>
    '''TabSampleApplication control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TabSampleApplication As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''calendarByDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents calendarByDay As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBD control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgCBD As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblDay As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''calendarByWeek control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents calendarByWeek As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlWkButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlWkButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBW control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgCBW As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblWeek control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblWeek As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''calendarByMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents calendarByMonth As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlMnthButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlMnthButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgCBM As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblMonth As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''dbiCalendarSL1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents dbiCalendarSL1 As Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL

    '''<summary>
    '''StackPanel1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents StackPanel1 As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''CheckBoxUDAppointments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxUDAppointments As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxUDDVHeaders control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxUDDVHeaders As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxUDDVCells control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxUDDVCells As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxUDWeekSummary control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxUDWeekSummary As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxUDNavigation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxUDNavigation As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxUDDates control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxUDDates As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxCustomAreas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxCustomAreas As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxWeekendColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxWeekendColor As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBoxSingleCalendarView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CheckBoxSingleCalendarView As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''Label4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label

    '''<summary>
    '''HyperlinkButton1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents HyperlinkButton1 As Global.System.Windows.Controls.HyperlinkButton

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/dbiCalendarSLUserDrawn;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.TabItemDescription = CType(Me.FindName("TabItemDescription"), Global.System.Windows.Controls.TabItem)
        Me.DescriptionImage = CType(Me.FindName("DescriptionImage"), Global.System.Windows.Controls.Image)
        Me.TabSampleApplication = CType(Me.FindName("TabSampleApplication"), Global.System.Windows.Controls.TabItem)
        Me.calendarByDay = CType(Me.FindName("calendarByDay"), Global.System.Windows.Controls.Button)
        Me.spnlButtonContent = CType(Me.FindName("spnlButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgCBD = CType(Me.FindName("imgCBD"), Global.System.Windows.Controls.Image)
        Me.tblDay = CType(Me.FindName("tblDay"), Global.System.Windows.Controls.TextBlock)
        Me.calendarByWeek = CType(Me.FindName("calendarByWeek"), Global.System.Windows.Controls.Button)
        Me.spnlWkButtonContent = CType(Me.FindName("spnlWkButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgCBW = CType(Me.FindName("imgCBW"), Global.System.Windows.Controls.Image)
        Me.tblWeek = CType(Me.FindName("tblWeek"), Global.System.Windows.Controls.TextBlock)
        Me.calendarByMonth = CType(Me.FindName("calendarByMonth"), Global.System.Windows.Controls.Button)
        Me.spnlMnthButtonContent = CType(Me.FindName("spnlMnthButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgCBM = CType(Me.FindName("imgCBM"), Global.System.Windows.Controls.Image)
        Me.tblMonth = CType(Me.FindName("tblMonth"), Global.System.Windows.Controls.TextBlock)
        Me.dbiCalendarSL1 = CType(Me.FindName("dbiCalendarSL1"), Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL)
        Me.StackPanel1 = CType(Me.FindName("StackPanel1"), Global.System.Windows.Controls.StackPanel)
        Me.CheckBoxUDAppointments = CType(Me.FindName("CheckBoxUDAppointments"), Global.System.Windows.Controls.CheckBox)
        Me.CheckBoxUDDVHeaders = CType(Me.FindName("CheckBoxUDDVHeaders"), Global.System.Windows.Controls.CheckBox)
        Me.CheckBoxUDDVCells = CType(Me.FindName("CheckBoxUDDVCells"), Global.System.Windows.Controls.CheckBox)
        Me.CheckBoxUDWeekSummary = CType(Me.FindName("CheckBoxUDWeekSummary"), Global.System.Windows.Controls.CheckBox)
        Me.CheckBoxUDNavigation = CType(Me.FindName("CheckBoxUDNavigation"), Global.System.Windows.Controls.CheckBox)
        Me.CheckBoxUDDates = CType(Me.FindName("CheckBoxUDDates"), Global.System.Windows.Controls.CheckBox)
        Me.CheckBoxCustomAreas = CType(Me.FindName("CheckBoxCustomAreas"), Global.System.Windows.Controls.CheckBox)
        Me.CheckBoxWeekendColor = CType(Me.FindName("CheckBoxWeekendColor"), Global.System.Windows.Controls.CheckBox)
        Me.CheckBoxSingleCalendarView = CType(Me.FindName("CheckBoxSingleCalendarView"), Global.System.Windows.Controls.CheckBox)
        Me.Label4 = CType(Me.FindName("Label4"), Global.System.Windows.Controls.Label)
        Me.HyperlinkButton1 = CType(Me.FindName("HyperlinkButton1"), Global.System.Windows.Controls.HyperlinkButton)
    End Sub
End Class
