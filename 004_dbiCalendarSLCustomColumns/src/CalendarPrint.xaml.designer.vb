Option Strict On
Option Explicit On


Partial Public Class CalendarPrint
    Inherits Global.System.Windows.Controls.ChildWindow

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''Label1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label1 As Global.System.Windows.Controls.Label

    '''<summary>
    '''TextBlockPrintTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TextBlockPrintTitle As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''Label2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label2 As Global.System.Windows.Controls.Label

    '''<summary>
    '''TextBlockPrintSubTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TextBlockPrintSubTitle As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''Label3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label3 As Global.System.Windows.Controls.Label

    '''<summary>
    '''StackPanel1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents StackPanel1 As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''RadioButtonLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents RadioButtonLeft As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonCenter control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents RadioButtonCenter As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonRight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents RadioButtonRight As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonJustify control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents RadioButtonJustify As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''Label5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label5 As Global.System.Windows.Controls.Label

    '''<summary>
    '''StackPanel2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents StackPanel2 As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''RadioButtonAll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents RadioButtonAll As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButtonCurrent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents RadioButtonCurrent As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''CancelButton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents CancelButton As Global.System.Windows.Controls.Button

    '''<summary>
    '''OKButton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents OKButton As Global.System.Windows.Controls.Button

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/dbiCalendarSLCustomColumns;component/CalendarPrint.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.Label1 = CType(Me.FindName("Label1"), Global.System.Windows.Controls.Label)
        Me.TextBlockPrintTitle = CType(Me.FindName("TextBlockPrintTitle"), Global.System.Windows.Controls.TextBox)
        Me.Label2 = CType(Me.FindName("Label2"), Global.System.Windows.Controls.Label)
        Me.TextBlockPrintSubTitle = CType(Me.FindName("TextBlockPrintSubTitle"), Global.System.Windows.Controls.TextBox)
        Me.Label3 = CType(Me.FindName("Label3"), Global.System.Windows.Controls.Label)
        Me.StackPanel1 = CType(Me.FindName("StackPanel1"), Global.System.Windows.Controls.StackPanel)
        Me.RadioButtonLeft = CType(Me.FindName("RadioButtonLeft"), Global.System.Windows.Controls.RadioButton)
        Me.RadioButtonCenter = CType(Me.FindName("RadioButtonCenter"), Global.System.Windows.Controls.RadioButton)
        Me.RadioButtonRight = CType(Me.FindName("RadioButtonRight"), Global.System.Windows.Controls.RadioButton)
        Me.RadioButtonJustify = CType(Me.FindName("RadioButtonJustify"), Global.System.Windows.Controls.RadioButton)
        Me.Label5 = CType(Me.FindName("Label5"), Global.System.Windows.Controls.Label)
        Me.StackPanel2 = CType(Me.FindName("StackPanel2"), Global.System.Windows.Controls.StackPanel)
        Me.RadioButtonAll = CType(Me.FindName("RadioButtonAll"), Global.System.Windows.Controls.RadioButton)
        Me.RadioButtonCurrent = CType(Me.FindName("RadioButtonCurrent"), Global.System.Windows.Controls.RadioButton)
        Me.CancelButton = CType(Me.FindName("CancelButton"), Global.System.Windows.Controls.Button)
        Me.OKButton = CType(Me.FindName("OKButton"), Global.System.Windows.Controls.Button)
    End Sub
End Class
