Option Strict On
Option Explicit On


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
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
    '''Label4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label

    '''<summary>
    '''TextBlockGuide control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TextBlockGuide As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''HyperlinkButton1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents HyperlinkButton1 As Global.System.Windows.Controls.HyperlinkButton

    '''<summary>
    '''DbiCalendarSL1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents DbiCalendarSL1 As Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/dbiCalendarSLNonHourlyTime;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.TabItemDescription = CType(Me.FindName("TabItemDescription"), Global.System.Windows.Controls.TabItem)
        Me.DescriptionImage = CType(Me.FindName("DescriptionImage"), Global.System.Windows.Controls.Image)
        Me.TabSampleApplication = CType(Me.FindName("TabSampleApplication"), Global.System.Windows.Controls.TabItem)
        Me.Label4 = CType(Me.FindName("Label4"), Global.System.Windows.Controls.Label)
        Me.TextBlockGuide = CType(Me.FindName("TextBlockGuide"), Global.System.Windows.Controls.TextBlock)
        Me.HyperlinkButton1 = CType(Me.FindName("HyperlinkButton1"), Global.System.Windows.Controls.HyperlinkButton)
        Me.DbiCalendarSL1 = CType(Me.FindName("DbiCalendarSL1"), Global.Dbi.SLControl.dbiCalendar.dbiCalendarSL)
    End Sub
End Class
