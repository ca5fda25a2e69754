Imports System.Windows.Controls
Partial Public Class XMLDialog
    Inherits ChildWindow
    ''' <summary>
    ''' View model shared with the page; it supplies the saved-data flags and runs the chosen save
    ''' or load.
    ''' </summary>
    Private _myViewModel As MainPageViewModel
    Public Sub New(ByVal myViewModel As MainPageViewModel)
        ' Required to initialize variables
        InitializeComponent()
        _myViewModel = myViewModel
    End Sub

    Private _loadFromIsolated As Boolean = False
    Private _loadFromLocal As Boolean = False
    Private Sub ChildWindow_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The flags are read once, when the dialog opens, so settings changed while it is open are
        ' not seen.
        _loadFromIsolated = _myViewModel.appSettings("Save2Isolated")
        _loadFromLocal = _myViewModel.appSettings("Save2Local")
        ' At open, Load availability follows the isolated flag only; the local flag takes effect
        ' once the local option is checked.
        RadioButtonLoadFromXML.IsEnabled = _loadFromIsolated
    End Sub

    Private Sub RadioButtonIsolatedStorage_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButtonIsolatedStorage.Checked
        ' When the chosen store has no saved data, Save is checked first, so a disabled Load
        ' option is never left selected.
        If Not _loadFromIsolated Then
            RadioButtonSave2XML.IsChecked = True
        End If
        RadioButtonLoadFromXML.IsEnabled = _loadFromIsolated
    End Sub

    Private Sub RadioButtonLocalStorage_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButtonLocalStorage.Checked
        If Not _loadFromLocal Then
            RadioButtonSave2XML.IsChecked = True
        End If
        RadioButtonLoadFromXML.IsEnabled = _loadFromLocal
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles OKButton.Click
        ' The Case labels compare the nullable IsChecked with True or False, so a Nothing value
        ' matches neither Case.
        Const SAVE2XML = True
        ' Unchecked isolated storage means local storage; the inner Select then picks save or
        ' load.
        Select Case RadioButtonIsolatedStorage.IsChecked
            Case False
                Select Case RadioButtonSave2XML.IsChecked
                    Case False
                        _myViewModel.LoadFromLocalStorage()
                    Case SAVE2XML
                        _myViewModel.Save2LocalStorage()
                End Select
            Case SAVE2XML
                Select Case RadioButtonSave2XML.IsChecked
                    Case False
                        _myViewModel.LoadFromIsolatedStorage()
                    Case SAVE2XML
                        _myViewModel.Save2IsolatedStorage()
                End Select
        End Select
        ' Setting DialogResult closes the window after the view model call returns.
        Me.DialogResult = True
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CancelButton.Click
        ' Closes the window without any save or load.
        Me.DialogResult = False
    End Sub
End Class
