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
        Me.DataContext = New MainPageViewModel
    End Sub
#End Region



End Class
