'''<summary>
'''MainPage
'''</summary>
Partial Public Class MainPage
    Inherits System.Windows.Controls.UserControl

    '''<summary>
    '''LayoutRoot-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''MainTab-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents MainTab As Global.System.Windows.Controls.TabControl

    '''<summary>
    '''TabItemDescription-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents TabItemDescription As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''DescriptionImage-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents DescriptionImage As Global.System.Windows.Controls.Image

    '''<summary>
    '''TabSampleApplication-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents TabSampleApplication As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''buttonDayView-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents buttonDayView As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlDVButtonContent-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents spnlDVButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBDV-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents imgCBDV As Global.System.Windows.Controls.Image

    '''<summary>
    '''tbDayView-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents tbDayView As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ButtonWorkWeekView-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents ButtonWorkWeekView As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlWWButtonContent-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents spnlWWButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBWW-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents imgCBWW As Global.System.Windows.Controls.Image

    '''<summary>
    '''tbWorkWeek-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents tbWorkWeek As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ButtonWeek-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents ButtonWeek As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlWButtonContent-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents spnlWButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBW-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents imgCBW As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblWeek-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents tblWeek As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ButtonWeekView-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents ButtonWeekView As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlWVButtonContent-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents spnlWVButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBWV-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents imgCBWV As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblWeekView-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents tblWeekView As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ButtonMonthView-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents ButtonMonthView As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlMVButtonContent-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents spnlMVButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBMV-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents imgCBMV As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblMonthView-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents tblMonthView As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''buttonXMLDatabase-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents buttonXMLDatabase As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlXMLDBButtonContent-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents spnlXMLDBButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgXMLDB-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents imgXMLDB As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblXMLDB-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents tblXMLDB As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''dbiCalendarSL1-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents dbiCalendarSL1 As Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL

    '''<summary>
    '''imageHold-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents imageHold As Global.System.Windows.Controls.Image

    '''<summary>
    '''LabelAllDay-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents LabelAllDay As Global.System.Windows.Controls.Label

    '''<summary>
    '''Label4-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label

    '''<summary>
    '''HyperlinkButton1-Objekt.
    '''</summary>
    '''<remarks>Automatisch generierte Variable</remarks>
    Friend WithEvents HyperlinkButton1 As Global.System.Windows.Controls.HyperlinkButton


    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        System.Windows.Application.LoadComponent(Me, New System.Uri("/dbiCalendarSLMVVMandXMLData;component/MainPage.xaml", System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), System.Windows.Controls.Grid)
        Me.MainTab = CType(Me.FindName("MainTab"), System.Windows.Controls.TabControl)
        Me.TabItemDescription = CType(Me.FindName("TabItemDescription"), System.Windows.Controls.TabItem)
        Me.DescriptionImage = CType(Me.FindName("DescriptionImage"), System.Windows.Controls.Image)
        Me.TabSampleApplication = CType(Me.FindName("TabSampleApplication"), System.Windows.Controls.TabItem)
        Me.buttonDayView = CType(Me.FindName("buttonDayView"), System.Windows.Controls.Button)
        Me.spnlDVButtonContent = CType(Me.FindName("spnlDVButtonContent"), System.Windows.Controls.StackPanel)
        Me.imgCBDV = CType(Me.FindName("imgCBDV"), System.Windows.Controls.Image)
        Me.tbDayView = CType(Me.FindName("tbDayView"), System.Windows.Controls.TextBlock)
        Me.ButtonWorkWeekView = CType(Me.FindName("ButtonWorkWeekView"), System.Windows.Controls.Button)
        Me.spnlWWButtonContent = CType(Me.FindName("spnlWWButtonContent"), System.Windows.Controls.StackPanel)
        Me.imgCBWW = CType(Me.FindName("imgCBWW"), System.Windows.Controls.Image)
        Me.tbWorkWeek = CType(Me.FindName("tbWorkWeek"), System.Windows.Controls.TextBlock)
        Me.ButtonWeek = CType(Me.FindName("ButtonWeek"), System.Windows.Controls.Button)
        Me.spnlWButtonContent = CType(Me.FindName("spnlWButtonContent"), System.Windows.Controls.StackPanel)
        Me.imgCBW = CType(Me.FindName("imgCBW"), System.Windows.Controls.Image)
        Me.tblWeek = CType(Me.FindName("tblWeek"), System.Windows.Controls.TextBlock)
        Me.ButtonWeekView = CType(Me.FindName("ButtonWeekView"), System.Windows.Controls.Button)
        Me.spnlWVButtonContent = CType(Me.FindName("spnlWVButtonContent"), System.Windows.Controls.StackPanel)
        Me.imgCBWV = CType(Me.FindName("imgCBWV"), System.Windows.Controls.Image)
        Me.tblWeekView = CType(Me.FindName("tblWeekView"), System.Windows.Controls.TextBlock)
        Me.ButtonMonthView = CType(Me.FindName("ButtonMonthView"), System.Windows.Controls.Button)
        Me.spnlMVButtonContent = CType(Me.FindName("spnlMVButtonContent"), System.Windows.Controls.StackPanel)
        Me.imgCBMV = CType(Me.FindName("imgCBMV"), System.Windows.Controls.Image)
        Me.tblMonthView = CType(Me.FindName("tblMonthView"), System.Windows.Controls.TextBlock)
        Me.buttonXMLDatabase = CType(Me.FindName("buttonXMLDatabase"), System.Windows.Controls.Button)
        Me.spnlXMLDBButtonContent = CType(Me.FindName("spnlXMLDBButtonContent"), System.Windows.Controls.StackPanel)
        Me.imgXMLDB = CType(Me.FindName("imgXMLDB"), System.Windows.Controls.Image)
        Me.tblXMLDB = CType(Me.FindName("tblXMLDB"), System.Windows.Controls.TextBlock)
        Me.dbiCalendarSL1 = CType(Me.FindName("dbiCalendarSL1"), Dbi.SLControl.dbiCalendar.dbiCalendarSL)
        Me.imageHold = CType(Me.FindName("imageHold"), System.Windows.Controls.Image)
        Me.LabelAllDay = CType(Me.FindName("LabelAllDay"), System.Windows.Controls.Label)
        Me.Label4 = CType(Me.FindName("Label4"), System.Windows.Controls.Label)
        Me.HyperlinkButton1 = CType(Me.FindName("HyperlinkButton1"), System.Windows.Controls.HyperlinkButton)
    End Sub

    Private _contentLoaded As Boolean
End Class
