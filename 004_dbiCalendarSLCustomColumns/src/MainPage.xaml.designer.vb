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
    '''HyperlinkButton1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents HyperlinkButton1 As Global.System.Windows.Controls.HyperlinkButton

    '''<summary>
    '''TabSampleApplication control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TabSampleApplication As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''dbiCalendarSL1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents dbiCalendarSL1 As Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL

    '''<summary>
    '''buttonDayView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents buttonDayView As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlDVButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlDVButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBDV control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgCBDV As Global.System.Windows.Controls.Image

    '''<summary>
    '''tbDayView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tbDayView As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ButtonWeekView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ButtonWeekView As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlWVButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlWVButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBWV control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgCBWV As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblWeekView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblWeekView As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ButtonMonthView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ButtonMonthView As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlMVButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlMVButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgCBMV control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgCBMV As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblMonthView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblMonthView As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ListBoxSelectedDates control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ListBoxSelectedDates As Global.System.Windows.Controls.ListBox

    '''<summary>
    '''Label1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label1 As Global.System.Windows.Controls.Label

    '''<summary>
    '''ButtonPrint control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ButtonPrint As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlPrintButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlPrintButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgPrint control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgPrint As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblPrint control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblPrint As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''Label4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/dbiCalendarSLCustomColumns;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.TabItemDescription = CType(Me.FindName("TabItemDescription"), Global.System.Windows.Controls.TabItem)
        Me.DescriptionImage = CType(Me.FindName("DescriptionImage"), Global.System.Windows.Controls.Image)
        Me.HyperlinkButton1 = CType(Me.FindName("HyperlinkButton1"), Global.System.Windows.Controls.HyperlinkButton)
        Me.TabSampleApplication = CType(Me.FindName("TabSampleApplication"), Global.System.Windows.Controls.TabItem)
        Me.dbiCalendarSL1 = CType(Me.FindName("dbiCalendarSL1"), Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL)
        Me.buttonDayView = CType(Me.FindName("buttonDayView"), Global.System.Windows.Controls.Button)
        Me.spnlDVButtonContent = CType(Me.FindName("spnlDVButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgCBDV = CType(Me.FindName("imgCBDV"), Global.System.Windows.Controls.Image)
        Me.tbDayView = CType(Me.FindName("tbDayView"), Global.System.Windows.Controls.TextBlock)
        Me.ButtonWeekView = CType(Me.FindName("ButtonWeekView"), Global.System.Windows.Controls.Button)
        Me.spnlWVButtonContent = CType(Me.FindName("spnlWVButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgCBWV = CType(Me.FindName("imgCBWV"), Global.System.Windows.Controls.Image)
        Me.tblWeekView = CType(Me.FindName("tblWeekView"), Global.System.Windows.Controls.TextBlock)
        Me.ButtonMonthView = CType(Me.FindName("ButtonMonthView"), Global.System.Windows.Controls.Button)
        Me.spnlMVButtonContent = CType(Me.FindName("spnlMVButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgCBMV = CType(Me.FindName("imgCBMV"), Global.System.Windows.Controls.Image)
        Me.tblMonthView = CType(Me.FindName("tblMonthView"), Global.System.Windows.Controls.TextBlock)
        Me.ListBoxSelectedDates = CType(Me.FindName("ListBoxSelectedDates"), Global.System.Windows.Controls.ListBox)
        Me.Label1 = CType(Me.FindName("Label1"), Global.System.Windows.Controls.Label)
        Me.ButtonPrint = CType(Me.FindName("ButtonPrint"), Global.System.Windows.Controls.Button)
        Me.spnlPrintButtonContent = CType(Me.FindName("spnlPrintButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgPrint = CType(Me.FindName("imgPrint"), Global.System.Windows.Controls.Image)
        Me.tblPrint = CType(Me.FindName("tblPrint"), Global.System.Windows.Controls.TextBlock)
        Me.Label4 = CType(Me.FindName("Label4"), Global.System.Windows.Controls.Label)
    End Sub
End Class
