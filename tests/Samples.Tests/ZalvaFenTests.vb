' Drives a zalvaFen page hosted by Plugin, sending it text commands ("date", "time", "tree") and
' checking how myValue, the myDate and myTime pickers and the myValueChanged event stay in step.
' Errors from handlers are read back through plugin.Errors.
Imports System.Windows.Controls
Imports Xunit

Public Class ZalvaFenTests
    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so every test starts with its own
    ''' plugin and a fresh page.
    ''' </summary>
    Private ReadOnly plugin As New Plugin(GetType(zalvaFen.App))
    Private ReadOnly control As zalvaFen.zalvaFen = DirectCast(plugin.Page, zalvaFen.zalvaFen)

    <Fact>
    Public Sub StartShowsTodayAtMidnight()
        Assert.Equal(Date.Today, control.FindName("myDate").SelectedDate)
        Assert.Equal(Date.Today, control.FindName("myTime").Value)
        ' "tree" returns a text dump of the controls in which a picker's date is written as
        ' yyyy-MM-dd.
        Assert.Contains("DatePicker#myDate date=" & Date.Today.ToString("yyyy-MM-dd"), plugin.Send("tree"))
    End Sub

    <Fact>
    Public Sub PickingADateAndATimeSetsTheValue()
        Dim changes As Integer = 0
        ' Counts raised events so the test can check that both the date step and the time step
        ' raise at least one.
        AddHandler control.myValueChanged, Sub() changes += 1
        plugin.Send("date myDate 2026-03-05")
        Assert.Equal(#3/5/2026#, control.myValue)
        Dim afterDate As Integer = changes
        plugin.Send("time myTime 14:30")
        Assert.Equal(#3/5/2026 2:30:00 PM#, control.myValue)
        Assert.True(afterDate > 0 AndAlso changes > afterDate)
        Assert.Equal(#3/5/2026#, control.ucDate)
        Assert.Equal(New TimeSpan(14, 30, 0), control.ucTime.TimeOfDay)
    End Sub

    <Fact>
    Public Sub ClearingAPickerKeepsTheValue()
        control.myValue = #7/1/2026 9:00:00 AM#
        ' "date myDate" with no argument clears the picker. The page is expected to put the
        ' value's date back and leave myValue as it was.
        plugin.Send("date myDate")
        Assert.Equal(#7/1/2026#, control.FindName("myDate").SelectedDate)
        Assert.Equal(#7/1/2026 9:00:00 AM#, control.myValue)
        ' Send takes several commands and returns the output, here that of "tree" after the time
        ' picker is cleared.
        Assert.Contains("myTime time=09:00", plugin.Send("time myTime", "tree"))
        Assert.Equal(#7/1/2026 9:00:00 AM#, control.myValue)
        Assert.Equal("", plugin.Errors.ToString())
    End Sub

    <Fact>
    Public Sub SettingTheValueMovesBothPickers()
        control.myValue = #1/2/2027 9:15:00 AM#
        Dim tree As String = plugin.Send("tree")
        Assert.Contains("myDate date=2027-01-02", tree)
        Assert.Contains("myTime time=09:15", tree)
    End Sub

    <Fact>
    Public Sub AnErrorInAHandlerIsReportedToThePageAndTheHostGoesOn()
        Dim failing As zalvaFen.zalvaFen.myValueChangedEventHandler = Sub() Throw New InvalidOperationException("No value today.")
        AddHandler control.myValueChanged, failing
        plugin.Send("time myTime 09:00")
        Assert.Contains("[page script] throw new Error(""Unhandled Error in Silverlight Application No value today.", plugin.Errors.ToString())
        RemoveHandler control.myValueChanged, failing
        plugin.Send("time myTime 10:00")
        ' After the failing handler is removed, the host still accepts commands. myValue started
        ' at today's midnight, so setting 10:00 gives Date.Today.AddHours(10).
        Assert.Equal(Date.Today.AddHours(10), control.myValue)
    End Sub
End Class
