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
    '''tabDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tabDescription As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''tabApplication control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tabApplication As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''dbiCalendarSL1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents dbiCalendarSL1 As Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL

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
    '''viewByHospitals control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents viewByHospitals As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlVBHButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlVBHButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgVBH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgVBH As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblVBH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblVBH As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''viewByDoctors control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents viewByDoctors As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlVBDButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlVBDButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgVBD control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgVBD As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblVBD control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblVBD As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''saveChanges control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents saveChanges As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlSCButtonContent1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlSCButtonContent1 As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgSC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgSC As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblSC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblSC As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''checkCalendarColumns control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents checkCalendarColumns As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''imageHold control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imageHold As Global.System.Windows.Controls.Image

    '''<summary>
    '''lblTitleOfApp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblTitleOfApp As Global.System.Windows.Controls.Label

    '''<summary>
    '''spnlAppTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlAppTitle As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgAppTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgAppTitle As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblAppTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblAppTitle As Global.System.Windows.Controls.TextBlock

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/dbiCalendarSLApptArchitecture;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.tabDescription = CType(Me.FindName("tabDescription"), Global.System.Windows.Controls.TabItem)
        Me.tabApplication = CType(Me.FindName("tabApplication"), Global.System.Windows.Controls.TabItem)
        Me.dbiCalendarSL1 = CType(Me.FindName("dbiCalendarSL1"), Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL)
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
        Me.viewByHospitals = CType(Me.FindName("viewByHospitals"), Global.System.Windows.Controls.Button)
        Me.spnlVBHButtonContent = CType(Me.FindName("spnlVBHButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgVBH = CType(Me.FindName("imgVBH"), Global.System.Windows.Controls.Image)
        Me.tblVBH = CType(Me.FindName("tblVBH"), Global.System.Windows.Controls.TextBlock)
        Me.viewByDoctors = CType(Me.FindName("viewByDoctors"), Global.System.Windows.Controls.Button)
        Me.spnlVBDButtonContent = CType(Me.FindName("spnlVBDButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgVBD = CType(Me.FindName("imgVBD"), Global.System.Windows.Controls.Image)
        Me.tblVBD = CType(Me.FindName("tblVBD"), Global.System.Windows.Controls.TextBlock)
        Me.saveChanges = CType(Me.FindName("saveChanges"), Global.System.Windows.Controls.Button)
        Me.spnlSCButtonContent1 = CType(Me.FindName("spnlSCButtonContent1"), Global.System.Windows.Controls.StackPanel)
        Me.imgSC = CType(Me.FindName("imgSC"), Global.System.Windows.Controls.Image)
        Me.tblSC = CType(Me.FindName("tblSC"), Global.System.Windows.Controls.TextBlock)
        Me.checkCalendarColumns = CType(Me.FindName("checkCalendarColumns"), Global.System.Windows.Controls.CheckBox)
        Me.imageHold = CType(Me.FindName("imageHold"), Global.System.Windows.Controls.Image)
        Me.lblTitleOfApp = CType(Me.FindName("lblTitleOfApp"), Global.System.Windows.Controls.Label)
        Me.spnlAppTitle = CType(Me.FindName("spnlAppTitle"), Global.System.Windows.Controls.StackPanel)
        Me.imgAppTitle = CType(Me.FindName("imgAppTitle"), Global.System.Windows.Controls.Image)
        Me.tblAppTitle = CType(Me.FindName("tblAppTitle"), Global.System.Windows.Controls.TextBlock)
        Me.Label4 = CType(Me.FindName("Label4"), Global.System.Windows.Controls.Label)
        Me.HyperlinkButton1 = CType(Me.FindName("HyperlinkButton1"), Global.System.Windows.Controls.HyperlinkButton)
    End Sub
End Class
