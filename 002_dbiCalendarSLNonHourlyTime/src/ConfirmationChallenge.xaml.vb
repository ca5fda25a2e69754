' Child window that lets a tee-time move or delete go ahead only if the typed confirmation number
' matches the original appointment's Tag. With a match, "Move" simply closes with a true result.
' Any other mode asks for confirmation, and on OK removes the appointment from the shared
' collection. With no match, a move is rolled back from the original copy and the window closes
' with a false result.
Imports System
Imports System.Windows

Imports System.Windows.Controls

Imports Dbi.SLControl.dbiCalendar

Partial Public Class ConfirmationChallenge
    Inherits ChildWindow

    Private _myOriginalTeeTime As dbiAppointmentItem
    Private _myTeeTime As dbiAppointmentItem
    ''' <summary>
    ''' "Move" selects move handling. Any other string is treated as a delete, and the text is also
    ''' used in the failure message.
    ''' </summary>
    Private _myChallengeMode As String
    Private _myAppointmentsCollection As dbiAppointmentItemCollection

    Public Sub New(originalTeeTime As dbiAppointmentItem, teeTime As dbiAppointmentItem, myAppointments As dbiAppointmentItemCollection, challengeMode As String)

        Me.InitializeComponent()
        _myTeeTime = teeTime
        _myOriginalTeeTime = originalTeeTime
        _myChallengeMode = challengeMode
        _myAppointmentsCollection = myAppointments

    End Sub

    Private Sub OKButton_Click(sender As Object, e As RoutedEventArgs) Handles OKButton.Click

        ' This is an exact string comparison, so leading or trailing spaces make the check fail.
        If TextBoxConfirmationNumber.Text = _myOriginalTeeTime.Tag Then
            If _myChallengeMode = "Move" Then
                DialogResult = True

            Else
                If MessageBox.Show("Delete Tee Time?", "Confirm Delete Request", MessageBoxButton.OKCancel) = MessageBoxResult.OK Then
                    _myAppointmentsCollection.Remove(_myTeeTime)
                    DialogResult = True
                Else
                    DialogResult = False
                End If

            End If

        Else
            If _myChallengeMode = "Move" Then
                ' The edited item gets the original's times back, so a denied move leaves it where
                ' it was.
                _myTeeTime.Start = _myOriginalTeeTime.Start
                _myTeeTime.End = _myOriginalTeeTime.End
                _myTeeTime.Locations.Clear()
                ' Only the original's first location is copied back, so the original must have at
                ' least one location.
                _myTeeTime.Locations.Add(_myOriginalTeeTime.Locations(0))
            End If
            MessageBox.Show("Incorrect Confirmation Number.  " & _myChallengeMode & " Denied.", "Failed to validate Request", MessageBoxButton.OK)
            DialogResult = False
        End If
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As RoutedEventArgs)
        DialogResult = False
    End Sub

    Private Sub TextBoxConfirmationNumber_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles TextBoxConfirmationNumber.KeyDown
        If (e.Key = System.Windows.Input.Key.Enter) Then
            ' Pressing Enter runs the same check as clicking OK.
            OKButton_Click(TextBoxConfirmationNumber, New RoutedEventArgs())
        End If
    End Sub

    Private Sub TextBoxConfirmationNumber_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles TextBoxConfirmationNumber.Loaded
        ' The box takes focus as soon as it loads, so the number can be typed at once.
        TextBoxConfirmationNumber.Focus()
    End Sub

End Class
