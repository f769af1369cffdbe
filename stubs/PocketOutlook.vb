' Stand-in for Microsoft.WindowsMobile.PocketOutlook (the phone's calendar, a device): just the
' members Form1 uses. Add stores each item for real, one line per item with all its fields,
' appended to pocketoutlook.txt in the user's home folder, so that a run can be read back.
Imports System.Globalization
Imports System.IO

Namespace Microsoft.WindowsMobile.PocketOutlook

    Public Enum BusyStatus
        Free
        Tentative
        Busy
        OutOfOffice
    End Enum

    Public Enum Sensitivity
        Normal
        Personal
        [Private]
        Confidential
    End Enum

    Public Class Appointment
        Public Property Subject As String
        Public Property Body As String
        Public Property Start As Date
        Public Property [End] As Date
        Public Property AllDayEvent As Boolean
        Public Property Categories As String
        Public Property BusyStatus As BusyStatus
        Public Property Sensitivity As Sensitivity
        Public Property ReminderSet As Boolean
        Public Property ReminderMinutesBeforeStart As Integer
    End Class

    Public Class Task
        Public Property Subject As String
        Public Property Body As String
        Public Property StartDate As Date
        Public Property DueDate As Date
        Public Property ReminderSet As Boolean
        Public Property ReminderTime As Date
    End Class

    Public Class AppointmentCollection
        Public Sub Add(ByVal item As Appointment)
            Calendar.Store(item)
        End Sub
    End Class

    Public Class TaskCollection
        Public Sub Add(ByVal item As Task)
            Calendar.Store(item)
        End Sub
    End Class

    Public Class AppointmentFolder
        Public ReadOnly Property Items As New AppointmentCollection
    End Class

    Public Class TaskFolder
        Public ReadOnly Property Items As New TaskCollection
    End Class

    Public Class OutlookSession
        Implements IDisposable
        Public ReadOnly Property Appointments As New AppointmentFolder
        Public ReadOnly Property Tasks As New TaskFolder

        ' Each Add writes and closes the file at once, so a session holds nothing to release.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Friend Module Calendar

        ' One line: the kind of item, then Name=Value for every property, tab-separated.
        Sub Store(ByVal item As Object)
            Dim line As String = item.GetType().Name
            For Each field In item.GetType().GetProperties()
                Dim value As Object = field.GetValue(item, Nothing)
                If TypeOf value Is Date Then value = CDate(value).ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture)
                line &= vbTab & field.Name & "=" & Convert.ToString(value, CultureInfo.InvariantCulture)
            Next
            Dim home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
            File.AppendAllText(Path.Combine(home, "pocketoutlook.txt"), line & Environment.NewLine)
        End Sub

    End Module

End Namespace
