Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Data
Imports dbiCalendarSL
Partial Public Class SaveCalendar
    Inherits ChildWindow

    ''' <summary>
    ''' The page given to the constructor; OK calls its Save2IsolatedStorage, so it must not be
    ''' Nothing.
    ''' </summary>
    Dim _myParentForm As MainPage = Nothing
    Public Sub New(ByVal myParentForm As MainPage)
        InitializeComponent()
        _myParentForm = myParentForm
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles OKButton.Click
        ' store the settings in IsolatedStorage
        _myParentForm.Save2IsolatedStorage()

        ' Setting DialogResult closes the ChildWindow; because it comes after the save, an
        ' exception from saving leaves the dialog open.
        Me.DialogResult = True
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CancelButton.Click
        ' Closes the dialog without saving anything.
        Me.DialogResult = False
    End Sub

End Class
