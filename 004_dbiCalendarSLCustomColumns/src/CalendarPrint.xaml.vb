Imports System.Windows
Imports System.Windows.Controls

Partial Public Class CalendarPrint
    Inherits ChildWindow

    Dim _mydbiCalendarSL As Dbi.SLControl.dbiCalendar.dbiCalendarSL
    ''' <summary>
    ''' The dialog holds the calendar itself and writes every radio-button choice to it at once, and
    ''' the bound title text boxes update it the same way, so Cancel does not undo changes. The
    ''' constructor also sets it as DataContext, which is what binds the two title text boxes TwoWay
    ''' to its PrintTitle and PrintSubTitle.
    ''' </summary>
    Public Sub New(ByVal dbiCalendarSL2Print As Dbi.SLControl.dbiCalendar.dbiCalendarSL)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DataContext = dbiCalendarSL2Print
        _mydbiCalendarSL = dbiCalendarSL2Print

        ' Checking a button here raises its Checked handler, which writes the same value back to
        ' the calendar, so opening the dialog leaves the settings unchanged. If PrintTitleAlign
        ' holds none of the four listed values, no alignment button is checked.
        Select Case _mydbiCalendarSL.PrintTitleAlign
            Case TextAlignment.Center
                RadioButtonCenter.IsChecked = True
            Case TextAlignment.Left
                RadioButtonLeft.IsChecked = True
            Case TextAlignment.Right
                RadioButtonRight.IsChecked = True
            Case TextAlignment.Justify
                RadioButtonJustify.IsChecked = True
        End Select
        ' Any value other than All checks Current, and its Checked handler then stores Current, so
        ' opening the dialog turns such a value into Current.
        If _mydbiCalendarSL.PrintReportType = Dbi.SLControl.dbiCalendar.enumPrintReportType.All Then
            RadioButtonAll.IsChecked = True
        Else
            RadioButtonCurrent.IsChecked = True
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles OKButton.Click
        ' Setting DialogResult closes the ChildWindow; printing then uses whatever settings the
        ' dialog has already stored on the calendar.
        Me.DialogResult = True
        _mydbiCalendarSL.Print()

    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CancelButton.Click
        ' Closes without printing; settings changed while the dialog was open stay on the
        ' calendar.
        Me.DialogResult = False
    End Sub

    Private Sub RadioButtonAlignment_Checked(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles RadioButtonLeft.Checked, RadioButtonCenter.Checked, RadioButtonRight.Checked, RadioButtonJustify.Checked

        Dim myrb = CType(sender, RadioButton)
        ' The match is on the button's Content text, so each Case string must equal the Content
        ' value in the XAML exactly. If a label's Content changes, that button silently stops
        ' updating the alignment.
        Select Case myrb.Content
            Case "Left"
                _mydbiCalendarSL.PrintTitleAlign = TextAlignment.Left
            Case "Center"
                _mydbiCalendarSL.PrintTitleAlign = TextAlignment.Center
            Case "Right"
                _mydbiCalendarSL.PrintTitleAlign = TextAlignment.Right
            Case "Justify"
                _mydbiCalendarSL.PrintTitleAlign = TextAlignment.Justify

        End Select

    End Sub

    Private Sub RadioButtonReportType_Checked(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles RadioButtonAll.Checked, RadioButtonCurrent.Checked
        Dim myrb = CType(sender, RadioButton)
        ' Same Content-text matching as the alignment handler: "All" and "Current" must stay
        ' identical to the XAML labels.
        Select Case myrb.Content
            Case "All"
                _mydbiCalendarSL.PrintReportType = Dbi.SLControl.dbiCalendar.enumPrintReportType.All
            Case "Current"
                _mydbiCalendarSL.PrintReportType = Dbi.SLControl.dbiCalendar.enumPrintReportType.Current
        End Select

    End Sub
End Class
