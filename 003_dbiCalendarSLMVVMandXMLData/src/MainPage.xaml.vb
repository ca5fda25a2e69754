Option Explicit On
Option Strict On
Imports Dbi.dbiDataType
Imports Dbi.zalvaFen
Imports Dbi.SLControl.dbiCalendar

Partial Public Class MainPage
    Inherits UserControl


#Region "Constructors"
    ''' <summary>
    ''' Starts a new MainPage Instance
    ''' </summary>
    ''' <remarks>Use DataContext to set the ViewModel</remarks>
    Public Sub New()

        ' Required to initialize variables
        InitializeComponent()

        ' Provide ViewModel to lay out and interact with data
        Dim viewModel As New MainPageViewModel
        Me.DataContext = viewModel
        For Each viewButton As Button In {buttonDayView, ButtonWorkWeekView, ButtonWeek, ButtonWeekView, ButtonMonthView}
            AddHandler viewButton.Click, AddressOf viewModel.SetCalendarView
        Next
        AddHandler buttonXMLDatabase.Click, AddressOf viewModel.XMLDatabase_Click
        AddHandler dbiCalendarSL1.Loaded, AddressOf viewModel.dbiCalendarSL1_Loaded
        AddHandler dbiCalendarSL1.NavigationButtonClick, AddressOf viewModel.NavigationButtonClick
        AddHandler dbiCalendarSL1.AppButtonClick, AddressOf viewModel.AppButtonClick
    End Sub
#End Region



End Class
