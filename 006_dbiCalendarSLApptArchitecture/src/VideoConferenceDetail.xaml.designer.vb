Option Strict On
Option Explicit On


Partial Public Class VideoConferenceDetail
    Inherits System.Windows.Controls.ChildWindow

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''Label2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label2 As Global.System.Windows.Controls.Label

    '''<summary>
    '''UCDateTimeStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents UCDateTimeStart As Global.zalvaFen.zalvaFen

    '''<summary>
    '''Label3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label3 As Global.System.Windows.Controls.Label

    '''<summary>
    '''UCDateTimeEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents UCDateTimeEnd As Global.zalvaFen.zalvaFen

    '''<summary>
    '''Label4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label

    '''<summary>
    '''TextBoxDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TextBoxDetails As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TabControlCollections control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TabControlCollections As Global.System.Windows.Controls.TabControl

    '''<summary>
    '''TabItem1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TabItem1 As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''ContactsList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ContactsList As Global.System.Windows.Controls.ListBox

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

    '''<summary>
    '''deleteConference control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents deleteConference As Global.System.Windows.Controls.Button

    '''<summary>
    '''spnlDCButtonContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents spnlDCButtonContent As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''imgDC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgDC As Global.System.Windows.Controls.Image

    '''<summary>
    '''tblDC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tblDC As Global.System.Windows.Controls.TextBlock

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/dbiCalendarSLApptArchitecture;component/VideoConferenceDetail.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.Label2 = CType(Me.FindName("Label2"), Global.System.Windows.Controls.Label)
        Me.UCDateTimeStart = CType(Me.FindName("UCDateTimeStart"), Global.zalvaFen.zalvaFen)
        Me.Label3 = CType(Me.FindName("Label3"), Global.System.Windows.Controls.Label)
        Me.UCDateTimeEnd = CType(Me.FindName("UCDateTimeEnd"), Global.zalvaFen.zalvaFen)
        Me.Label4 = CType(Me.FindName("Label4"), Global.System.Windows.Controls.Label)
        Me.TextBoxDetails = CType(Me.FindName("TextBoxDetails"), Global.System.Windows.Controls.TextBox)
        Me.TabControlCollections = CType(Me.FindName("TabControlCollections"), Global.System.Windows.Controls.TabControl)
        Me.TabItem1 = CType(Me.FindName("TabItem1"), Global.System.Windows.Controls.TabItem)
        Me.ContactsList = CType(Me.FindName("ContactsList"), Global.System.Windows.Controls.ListBox)
        Me.CancelButton = CType(Me.FindName("CancelButton"), Global.System.Windows.Controls.Button)
        Me.OKButton = CType(Me.FindName("OKButton"), Global.System.Windows.Controls.Button)
        Me.deleteConference = CType(Me.FindName("deleteConference"), Global.System.Windows.Controls.Button)
        Me.spnlDCButtonContent = CType(Me.FindName("spnlDCButtonContent"), Global.System.Windows.Controls.StackPanel)
        Me.imgDC = CType(Me.FindName("imgDC"), Global.System.Windows.Controls.Image)
        Me.tblDC = CType(Me.FindName("tblDC"), Global.System.Windows.Controls.TextBlock)
    End Sub
End Class
