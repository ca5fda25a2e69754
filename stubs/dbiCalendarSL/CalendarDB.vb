' Stand-in for the calendar's XML storage helper (dbiCalendarSLDB), which cannot be had: it writes
' a calendar's locations, contacts, tasks, custom areas and appointments (with their links to
' those items) as XML, to the application's isolated storage or to a folder under the user's
' documents folder, and reads them back into the calendar's own collections.
Imports System.Globalization
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Windows
Imports System.Windows.Media
Imports System.Xml.Linq
Imports Dbi.SLControl.dbiCalendar

Namespace dbiCalendarSLDB

    Public Class dbiCalendarSLDB
        Private ReadOnly calendar As dbiCalendarSL
        Private ReadOnly fileName As String

        Public Sub New(calendar As dbiCalendarSL, userName As String)
            Me.calendar = calendar
            fileName = "dbiCalendarSL" & userName & ".xml"
        End Sub

        Public Property SaveCompleteMessage As Boolean
        Public Property LoadCompleteMessage As Boolean

        ''' <summary>Each returns Nothing on success, else the Exception.</summary>
        Public Function SaveAll2IsolatedStorage() As Exception
            Return Save(Path.Combine(IsolatedStorageSettings.StoreFolder(), fileName))
        End Function

        Public Function LoadAllFromIsolatedStorage() As Exception
            Return Load(Function() Path.Combine(IsolatedStorageSettings.StoreFolder(), fileName))
        End Function

        ''' <summary>Saves into that folder under the documents folder.</summary>
        Public Function SaveAll2LocalDirectory(folder As String) As Exception
            Return Save(Path.Combine(Documents(), folder, fileName))
        End Function

        ''' <summary>Loads the most recently saved folder under the documents folder.</summary>
        Public Function LoadAllFromLocalDirectory() As Exception
            Return Load(Function() Directory.GetDirectories(Documents()).Select(Function(d) Path.Combine(d, fileName)).Where(AddressOf File.Exists).
                                       OrderByDescending(Function(f) File.GetLastWriteTimeUtc(f)).FirstOrDefault())
        End Function

        Private Shared Function Documents() As String
            Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments, Environment.SpecialFolderOption.Create)
        End Function

        Private Function Save(file As String) As Exception
            Try
                Dim locations As List(Of dbiLocationItem) = calendar.Locations.ToList()
                Dim contacts As List(Of dbiContactItem) = calendar.Contacts.ToList()
                Dim tasks As List(Of dbiTaskItem) = calendar.Tasks.ToList()
                Dim document As New XElement("calendar",
                    New XElement("locations", locations.Select(Function(l) New XElement("location", Values(l, "Title", "Address", "Address2", "City", "State", "EntryID", "CalendarBackground", "TitleForeground")))),
                    New XElement("contacts", contacts.Select(Function(c) New XElement("contact", Values(c, "FirstName", "LastName", "Title", "Address", "City", "State", "CompanyName", "EntryID", "CalendarBackground", "TitleForeground")))),
                    New XElement("tasks", tasks.Select(Function(t) New XElement("task", Values(t, "Subject")))),
                    New XElement("customAreas", calendar.CustomAreas.Select(Function(a) New XElement("customArea", Values(a, "Start", "End", "Background", "DeadZone", "Daily"),
                        If(a.Location Is Nothing, Nothing, New XAttribute("location", locations.IndexOf(a.Location)))))),
                    New XElement("appointments", calendar.Appointments.Select(Function(a) New XElement("appointment",
                        Values(a, "Start", "End", "Text", "Location", "Tag", "Locked", "ReadOnly", "AllDayEvent", "IsRecurring", "Image1", "Image2", "Image3"),
                        a.Locations.Select(Function(l) New XElement("location", locations.IndexOf(l))),
                        a.Contacts.Select(Function(c) New XElement("contact", contacts.IndexOf(c))),
                        a.Tasks.Select(Function(t) New XElement("task", tasks.IndexOf(t)))))))
                Directory.CreateDirectory(Path.GetDirectoryName(file))
                document.Save(file)
                If SaveCompleteMessage Then MessageBox.Show("The calendar was saved.", "Save Complete", MessageBoxButton.OK)
                Return Nothing
            Catch ex As Exception
                Return ex
            End Try
        End Function

        ''' <summary>Refills the calendar's existing collections in place.</summary>
        Private Function Load(findFile As Func(Of String)) As Exception
            Try
                Dim file As String = findFile()
                If file Is Nothing Then Throw New FileNotFoundException("No saved calendar was found.")
                Dim document As XElement = XElement.Load(file)
                Dim locations As List(Of dbiLocationItem) = document.Element("locations").Elements().Select(Function(e) Fill(New dbiLocationItem, e)).ToList()
                Dim contacts As List(Of dbiContactItem) = document.Element("contacts").Elements().Select(Function(e) Fill(New dbiContactItem, e)).ToList()
                Dim tasks As List(Of dbiTaskItem) = document.Element("tasks").Elements().Select(Function(e) Fill(New dbiTaskItem, e)).ToList()
                Dim areas As List(Of dbiCustomArea) = document.Element("customAreas").Elements().Select(Function(e) Fill(New dbiCustomArea With {
                    .Location = If(e.@location Is Nothing, Nothing, locations(CInt(e.@location)))}, e)).ToList()
                Dim appointments As List(Of dbiAppointmentItem) = document.Element("appointments").Elements().Select(
                    Function(e)
                        Dim item As dbiAppointmentItem = Fill(New dbiAppointmentItem, e)
                        For Each link As XElement In e.Elements("location")
                            item.Locations.Add(locations(CInt(link.Value)))
                        Next
                        For Each link As XElement In e.Elements("contact")
                            item.Contacts.Add(contacts(CInt(link.Value)))
                        Next
                        For Each link As XElement In e.Elements("task")
                            item.Tasks.Add(tasks(CInt(link.Value)))
                        Next
                        Return item
                    End Function).ToList()
                Refill(calendar.Locations, locations)
                Refill(calendar.Contacts, contacts)
                Refill(calendar.Tasks, tasks)
                Refill(calendar.CustomAreas, areas)
                Refill(calendar.Appointments, appointments)
                If LoadCompleteMessage Then MessageBox.Show("The calendar was loaded.", "Load Complete", MessageBoxButton.OK)
                Return Nothing
            Catch ex As Exception
                Return ex
            End Try
        End Function

        Private Shared Sub Refill(Of T)(collection As IList(Of T), items As List(Of T))
            collection.Clear()
            items.ForEach(AddressOf collection.Add)
        End Sub

        Private Shared Function Values(item As Object, ParamArray names As String()) As IEnumerable(Of XAttribute)
            Return From name In names
                   Let value = item.GetType().GetProperty(name).GetValue(item)
                   Where value IsNot Nothing
                   Select New XAttribute(name, If(TypeOf value Is Date, CDate(value).ToString("o"), Convert.ToString(value, CultureInfo.InvariantCulture)))
        End Function

        Private Shared Function Fill(Of T)(item As T, element As XElement) As T
            For Each attribute As XAttribute In element.Attributes()
                Dim [property] = GetType(T).GetProperty(attribute.Name.LocalName)
                If [property] Is Nothing OrElse Not [property].CanWrite Then Continue For
                Dim type As Type = [property].PropertyType
                Dim value As Object = attribute.Value
                If type Is GetType(Date) Then
                    value = Date.Parse(attribute.Value, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                ElseIf type Is GetType(Brush) Then
                    value = New BrushConverter().ConvertFrom(attribute.Value)
                ElseIf type IsNot GetType(Object) Then
                    value = Convert.ChangeType(attribute.Value, type, CultureInfo.InvariantCulture)
                End If
                [property].SetValue(item, value)
            Next
            Return item
        End Function
    End Class

End Namespace
