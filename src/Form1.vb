Imports Microsoft.Win32
Imports mirabyte.Mobile.TouchControls

''' <summary>
''' Drives a three-level selection (sport, then series, then team), with each level's items
''' downloaded from the server as a "#"-separated list. SStep tracks the level on screen, and the
''' chosen texts accumulate in SSport, SLeague and STeam. The last choice turns a download into
''' calendar appointments and an optional follow-up task.
''' </summary>
Public Class Form1




    ''' <summary>
    ''' Level of the list on screen: 1 is sports (filled by SStep0), 2 is series (SStep1) and 3 is
    ''' teams (SStep2). ItemClick moves it forward, MenuItem2 moves it back, and it stays at 3 after
    ''' events are added.
    ''' </summary>
    Public SStep As Integer = 1
    Public Direction As SlideAnimator.SlideDirection = Nothing 'Animation direction
    ''' <summary>
    ''' Progress marker set before each risky step, so the catch blocks can show how far a download
    ''' or import got. For example, 42 means the failure came while building the subject from fields
    ''' 0 and 1.
    ''' </summary>
    Public ErrorCode As Integer
    ''' <summary>
    ''' Text of the chosen sport item; every later request sends it as the sport query parameter,
    ''' and the Category setting can use it as the appointment category.
    ''' </summary>
    Public SSport As String
    ''' <summary>
    ''' Text of the chosen series item, sent as league in steps 3 and 4 and used for the subject
    ''' prefix, the category option and the follow-up task's body.
    ''' </summary>
    Public SLeague As String
    ''' <summary>
    ''' Chosen team text, set only at the last level just before AddEvents builds its request.
    ''' </summary>
    Public STeam As String
    Public Sports() As String
    ''' <summary>
    ''' Items of the most recent list download, as split by FillTouchList.
    ''' </summary>
    Public ItemsArray() As String

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    ''' <summary>
    ''' Scales the layout, seeds default settings on first run, optionally asks before going online,
    ''' optionally checks for a newer version, and then loads the sports list.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Set_resolution() 'Adjust form and control sizes to resolutions above and different to 240x320

        ' The key's absence marks a first run; defaults are written only then, so values stored
        ' later are not overwritten on later starts.
        If Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com") Is Nothing Then
            ' Flags are stored as "1" or "0", and the If tests in this form rely on VB converting
            ' those strings to True and False.
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("AskBeforeConnecting", "1")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("AskBeforeAdding", "1")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("SetReminder", "1")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("USStyle", "0")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("IncludeLeague", "0")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("CheckForUpdates", "1")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("Status", Microsoft.WindowsMobile.PocketOutlook.BusyStatus.Free)
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("IncludeLeage", "0")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("USStyle", "0")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("Sensitivity", "Private")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("Category", "velraLin.com")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").SetValue("Reminder", "None")

        End If

        Dim MsgBoxResult As MsgBoxResult

        ' GetValue returns the stored string, which late binding converts to Boolean. And
        ' evaluates both sides, and AlreadyAskedToConnect limits the prompt to once even if this
        ' form loads again.
        If Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").GetValue("AskBeforeConnecting") And AlreadyAskedToConnect = False Then

            MsgBoxResult = MsgBox("Connect to Internet and download data from velraLin.com?", MsgBoxStyle.YesNo, "velraLin.com")

            AlreadyAskedToConnect = True

        Else

            ' When no prompt is needed, the flow continues as though the user had answered Yes.
            MsgBoxResult = MsgBoxResult.Yes

        End If

        ' Declining closes the app, and Exit Sub keeps the rest of the handler from running.
        If MsgBoxResult = MsgBoxResult.No Then
            Application.Exit()
            Exit Sub
        End If

        ' The update check likewise runs at most once per AlreadyAskedToUpdate. A failure only
        ' shows error code 01, and start-up still goes on to the sports list.
        If Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").GetValue("CheckForUpdates") And AlreadyAskedToUpdate = False Then
            Dim ServerUri As New Uri("http://www.velraLin.com/wmlatestver.php")
            Dim LatestVer As String
            StatusUpdate("Checking for update...")
            AlreadyAskedToUpdate = True
            Try
                Dim ClientRequest As System.Net.HttpWebRequest = _
                                   System.Net.HttpWebRequest.Create(ServerUri)
                ClientRequest.UserAgent = "ClientApp" & CurrentVersion
                ClientRequest.Referer = "ClientApp" & CurrentVersion
                Dim ClientResponse As System.Net.HttpWebResponse = _
                ClientRequest.GetResponse()
                Dim Clientinstream As New System.IO.StreamReader( _
                ClientResponse.GetResponseStream())
                LatestVer = Clientinstream.ReadToEnd()
                StatusUpdate("")
                ClientResponse.Close()
                ' The reply is the latest version text. When it compares greater than
                ' CurrentVersion the user is only told where to update; the download itself
                ' happens in MenuItem3_Click.
                If LatestVer > CurrentVersion Then
                    MsgBox("On next screen select 'Menu->Update app' to download new release!", MsgBoxStyle.Information, "Update available!")
                End If
            Catch
                StatusUpdate("Connection error. Error code=01")
            End Try
        End If

        ' Loads the first level; the later levels are loaded from TouchListBox1_ItemClick.
        If MsgBoxResult = MsgBoxResult.Yes Then
            SStep0()
        Else
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Refresh repaints at once, so the message shows even though the UI thread then blocks in a
    ''' synchronous download.
    ''' </summary>
    Private Sub StatusUpdate(ByVal Status As String)
        StatusBar1.Text = Status
        StatusBar1.Refresh()
    End Sub

    ''' <summary>
    ''' Back command: sets the slide direction to Right, steps SStep down by one and reloads the
    ''' list for the new level from the stored selections. Going from teams (3) to 2, for example,
    ''' re-downloads the series for SSport.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Direction = SlideAnimator.SlideDirection.Right
        SStep -= 1
        ' SStep0 disables MenuItem2, so this handler cannot take SStep below 1.
        If SStep = 1 Then SStep0()
        If SStep = 2 Then SStep1()
    End Sub

    ''' <summary>
    ''' Loads the series list for SSport (server step 2) and enables Back. ErrorCode moves through
    ''' 20, 21 and 22 so a failure names the stage, and FillTouchList sets its own 221 to 227.
    ''' </summary>
    Private Sub SStep1()
        MenuItem2.Enabled = True
        Dim ServerUri As New Uri("http://www.velraLin.com/wmdl.php?step=2&sport=" & Uri.EscapeDataString(SSport))
        StatusUpdate("Connecting...")
        ErrorCode = 20
        ' A request is sent only for a plain http URI; otherwise nothing is downloaded and the
        ' status stays at "Connecting...".
        If ServerUri.Scheme = Uri.UriSchemeHttp Then
            Try
                Dim ClientRequest As System.Net.HttpWebRequest = _
                                    System.Net.HttpWebRequest.Create(ServerUri)
                ClientRequest.UserAgent = "ClientApp" & CurrentVersion
                ClientRequest.Referer = "ClientApp" & CurrentVersion
                Dim ClientResponse As System.Net.HttpWebResponse = _
                ClientRequest.GetResponse()
                Dim Clientinstream As New System.IO.StreamReader( _
                ClientResponse.GetResponseStream())
                ErrorCode = 21
                StatusUpdate("Downloading...")
                Dim DownloadStr As String = Clientinstream.ReadToEnd()
                StatusUpdate("Select a series!")
                ' Closing the response also closes the stream read above.
                ClientResponse.Close()
                ErrorCode = 22
                FillTouchList(DownloadStr)
                ErrorCode = 2291
            Catch
                StatusUpdate("Network error! Error code=" & ErrorCode.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the team list for SSport and SLeague (server step 3), following the same pattern as
    ''' SStep1 with codes 2301 and 2302.
    ''' </summary>
    Private Sub SStep2()
        MenuItem2.Enabled = True
        Dim ServerUri As New Uri("http://www.velraLin.com/wmdl.php?step=3&sport=" & Uri.EscapeDataString(SSport) & "&league=" & Uri.EscapeDataString(SLeague))
        StatusUpdate("Connecting...")
        If ServerUri.Scheme = Uri.UriSchemeHttp Then
            Try
                ErrorCode = 2301
                Dim ClientRequest As System.Net.HttpWebRequest = _
                                    System.Net.HttpWebRequest.Create(ServerUri)
                ClientRequest.UserAgent = "ClientApp" & CurrentVersion
                ClientRequest.Referer = "ClientApp" & CurrentVersion
                Dim ClientResponse As System.Net.HttpWebResponse = _
                ClientRequest.GetResponse()
                Dim Clientinstream As New System.IO.StreamReader( _
                ClientResponse.GetResponseStream())
                StatusUpdate("Downloading...")
                Dim DownloadStr As String = Clientinstream.ReadToEnd()
                StatusUpdate("Select a team!")
                ClientResponse.Close()
                ErrorCode = 2302
                FillTouchList(DownloadStr)
            Catch
                StatusUpdate("Network error! Error code=" & ErrorCode.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Downloads the events for the chosen team (server step 4) and optionally confirms the count.
    ''' It then adds one Pocket Outlook appointment per event, built from the stored settings, and
    ''' optionally adds a task reminding the user to fetch more. The session is disposed after the
    ''' Try, so also after a caught failure.
    ''' </summary>
    Private Sub AddEvents()
        Dim MyOutlookSession As New Microsoft.WindowsMobile.PocketOutlook.OutlookSession() 'access the pocket outlook data
        ErrorCode = 30
        Dim AppointmentCollection As Microsoft.WindowsMobile.PocketOutlook.AppointmentCollection = MyOutlookSession.Appointments.Items
        Dim ServerUri As New Uri("http://www.velraLin.com/wmdl.php?step=4&sport=" & Uri.EscapeDataString(SSport) & "&league=" & Uri.EscapeDataString(SLeague) & "&team=" & Uri.EscapeDataString(STeam))
        StatusUpdate("Connecting...")
        If ServerUri.Scheme = Uri.UriSchemeHttp Then
            Try
                ErrorCode = 34
                Dim ClientRequest As System.Net.HttpWebRequest = _
                                    System.Net.HttpWebRequest.Create(ServerUri)
                ClientRequest.UserAgent = "ClientApp" & CurrentVersion
                ClientRequest.Referer = "ClientApp" & CurrentVersion
                ErrorCode = 35
                Dim ClientResponse As System.Net.HttpWebResponse = _
                ClientRequest.GetResponse()
                Dim Clientinstream As New System.IO.StreamReader( _
                ClientResponse.GetResponseStream())
                StatusUpdate("Downloading...")
                Dim DownloadStr As String = Clientinstream.ReadToEnd()
                ClientResponse.Close()
                ErrorCode = 363
                ' Events are separated by "{" and the text ends with one, so "A{B{" splits into
                ' "A", "B" and "". Clear sets the last element to Nothing, the loop skips it, and
                ' IC.Count - 1 gives the real event count (2).
                Dim IC() = DownloadStr.Split("{")
                ErrorCode = 37
                Array.Clear(IC, (IC.Length - 1), 1)
                Dim ReturnMsg As MsgBoxResult
                ErrorCode = 38
                ' The confirmation prompt appears only when AskBeforeAdding is "1"; otherwise the
                ' import goes ahead directly.
                If Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\").GetValue("AskBeforeAdding") Then
                    ReturnMsg = MsgBox("You will add " & (IC.Count - 1).ToString & " events to your calendar " & "(only the next 1 month). Continue?", MsgBoxStyle.YesNo, "velraLin.com")
                Else
                    ReturnMsg = MsgBoxResult.Yes
                End If

                StatusUpdate("Done!")
                ' FirstDate starts at DateTime.MinValue and ends up as the latest start among the
                ' added events; the task below is dated on it.
                Dim FirstDate As DateTime
                ErrorCode = 39
                If ReturnMsg = MsgBoxResult.Yes Then 'Checks if events should be added
                    For Each IcElement In IC
                        If IcElement IsNot Nothing Then

                            Dim NewAppointment As New Microsoft.WindowsMobile.PocketOutlook.Appointment()

                            ' Each event is "#"-separated: fields 0 and 1 are the two sides, 2 is
                            ' the start, 3 the end and 4 the body. Fewer than five fields throws,
                            ' and the catch reports the current ErrorCode.
                            Dim SplitIC() = IcElement.Split("#")

                            NewAppointment.Subject = ""

                            ErrorCode = 41
                            If Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com\").GetValue("IncludeLeague") Then
                                NewAppointment.Subject = SLeague & ": "
                            End If

                            ErrorCode = 42
                            ' From "A#B", US style gives "B @ A" and the other style "A - B". With
                            ' IncludeLeague set the series is prefixed, giving for example
                            ' "Series: A - B".
                            If Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com\").GetValue("USStyle") Then
                                NewAppointment.Subject += SplitIC(1) & " @ " & SplitIC(0)
                            Else
                                'EU style
                                NewAppointment.Subject += SplitIC(0) & " - " & SplitIC(1)
                            End If

                            ErrorCode = 43
                            ' Identical start and end texts mark an all-day event, whose dates are
                            ' taken as given without time-zone conversion.
                            If SplitIC(2) = SplitIC(3) Then
                                'Full day event
                                NewAppointment.AllDayEvent = True
                                NewAppointment.Start = SplitIC(2)
                                NewAppointment.End = SplitIC(3)
                                ErrorCode = 44
                            Else
                                'Start date/time
                                NewAppointment.Start = SplitIC(2)
                                ' Subtracting the difference leaves Start equal to
                                ' CDate(field).ToLocalTime. For a value parsed without a zone,
                                ' ToLocalTime treats it as UTC, so 18:00 on a device at UTC+2
                                ' becomes 20:00.
                                NewAppointment.Start -= (NewAppointment.Start - CDate(SplitIC(2)).ToLocalTime)

                                'End date/time
                                NewAppointment.End = SplitIC(3)
                                NewAppointment.End -= (NewAppointment.End - CDate(SplitIC(3)).ToLocalTime)
                                ErrorCode = 45
                            End If

                            If NewAppointment.Start > FirstDate Then
                                FirstDate = NewAppointment.Start
                                ErrorCode = 46
                            End If

                            NewAppointment.Body = SplitIC(4)
                            ErrorCode = 47
                            ' The Category setting picks a fixed label or one of the three
                            ' selections; any other stored text leaves Categories unset.
                            Select Case Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com\").GetValue("Category")
                                Case "velraLin.com"
                                    NewAppointment.Categories = "velraLin.com"
                                Case "Team's name"
                                    NewAppointment.Categories = STeam
                                Case "Sport"
                                    NewAppointment.Categories = SSport
                                Case "League"
                                    NewAppointment.Categories = SLeague
                            End Select
                            ErrorCode = 48
                            ' The status text maps to a BusyStatus; an unmatched value leaves the
                            ' appointment's default.
                            Select Case Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com\").GetValue("Status")
                                Case "Busy"
                                    NewAppointment.BusyStatus = Microsoft.WindowsMobile.PocketOutlook.BusyStatus.Busy
                                Case "Free"
                                    NewAppointment.BusyStatus = Microsoft.WindowsMobile.PocketOutlook.BusyStatus.Free
                                Case "Out of office"
                                    NewAppointment.BusyStatus = Microsoft.WindowsMobile.PocketOutlook.BusyStatus.OutOfOffice
                                Case "Tentative"
                                    NewAppointment.BusyStatus = Microsoft.WindowsMobile.PocketOutlook.BusyStatus.Tentative
                            End Select
                            ErrorCode = 49
                            ' The sensitivity text maps the same way, and unmatched text keeps the
                            ' default.
                            Select Case Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com\").GetValue("Sensitivity")
                                Case "Confidential"
                                    NewAppointment.Sensitivity = Microsoft.WindowsMobile.PocketOutlook.Sensitivity.Confidential
                                Case "Normal"
                                    NewAppointment.Sensitivity = Microsoft.WindowsMobile.PocketOutlook.Sensitivity.Normal
                                Case "Personal"
                                    NewAppointment.Sensitivity = Microsoft.WindowsMobile.PocketOutlook.Sensitivity.Personal
                                Case "Private"
                                    NewAppointment.Sensitivity = Microsoft.WindowsMobile.PocketOutlook.Sensitivity.Private
                            End Select
                            ErrorCode = 50
                            ' The reminder starts on. "None" turns it off, and the other texts set
                            ' the lead time ("2 hours" gives 120 minutes). Unmatched text keeps
                            ' the reminder on with the default lead time.
                            NewAppointment.ReminderSet = True
                            Select Case Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com\").GetValue("Reminder")
                                Case "None"
                                    NewAppointment.ReminderSet = False
                                Case "0 minutes"
                                    NewAppointment.ReminderMinutesBeforeStart = 0
                                Case "5 minutes"
                                    NewAppointment.ReminderMinutesBeforeStart = 5
                                Case "10 minutes"
                                    NewAppointment.ReminderMinutesBeforeStart = 10
                                Case "15 minutes"
                                    NewAppointment.ReminderMinutesBeforeStart = 15
                                Case "20 minutes"
                                    NewAppointment.ReminderMinutesBeforeStart = 20
                                Case "30 minutes"
                                    NewAppointment.ReminderMinutesBeforeStart = 30
                                Case "45 minutes"
                                    NewAppointment.ReminderMinutesBeforeStart = 45
                                Case "1 hour"
                                    NewAppointment.ReminderMinutesBeforeStart = 60
                                Case "2 hours"
                                    NewAppointment.ReminderMinutesBeforeStart = 120
                                Case "3 hours"
                                    NewAppointment.ReminderMinutesBeforeStart = 180
                            End Select

                            ErrorCode = 51
                            ' Each appointment is saved as soon as it is built, so a failure
                            ' partway through keeps the ones already added.
                            AppointmentCollection.Add(NewAppointment)
                            ErrorCode = 52
                        End If
                    Next

                    ' Adding reminder
                    If Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com\").GetValue("SetReminder") Then
                        ' Adds one task dated on FirstDate, with its reminder at 11:00 that day; a
                        ' last event starting at 21:30 gives a reminder at 11:00 the same day.
                        Dim TaskCollection As Microsoft.WindowsMobile.PocketOutlook.TaskCollection = MyOutlookSession.Tasks.Items
                        Dim NewTask As New Microsoft.WindowsMobile.PocketOutlook.Task()
                        ErrorCode = 53
                        NewTask.Subject = "Download events from velraLin.com"
                        NewTask.Body = "Today is the last event you have in your calendar for " & SLeague & " - " & STeam & ". Don't forget to download the coming events from velraLin.com..."
                        NewTask.StartDate = FirstDate
                        NewTask.DueDate = FirstDate
                        NewTask.ReminderSet = True
                        NewTask.ReminderTime = FirstDate.Date.AddHours(11)
                        ErrorCode = 54
                        TaskCollection.Add(NewTask)
                        ErrorCode = 55
                    End If
                    ErrorCode = 56
                    ' The count shown comes from the split, not from the loop, so it matches the
                    ' confirmation prompt.
                    MsgBox((IC.Count - 1).ToString & " events succesfully added!", MsgBoxStyle.Information, "velraLin.com")
                    StatusUpdate("iCalendars added!")
                    ErrorCode = 57
                End If
            Catch
                StatusUpdate("Network error! Error code=" & ErrorCode.ToString)
            End Try
        End If
        MyOutlookSession.Dispose()

    End Sub

    ''' <summary>
    ''' Scales the form from its 240x320 design size to the screen, then sizes the list explicitly.
    ''' A 480x640 screen gives factors 2 and 2, a list 480 wide and items 100 pixels high.
    ''' </summary>
    Private Sub Set_resolution()
        Dim hScaleFactor As Single
        Dim vScaleFactor As Single
        Dim myMonitorSize As System.Drawing.Size = OpenNETCF.Windows.Forms.SystemInformation2.PrimaryMonitorSize
        vScaleFactor = myMonitorSize.Height / 320
        hScaleFactor = myMonitorSize.Width / 240
        Dim factor As New SizeF(hScaleFactor, vScaleFactor)
        Me.Scale(factor)
        TouchListBox1.Width = hScaleFactor * 240
        TouchListBox1.ItemHeight = vScaleFactor * 50
        ' Read after Me.Scale has moved the status bar, so the list ends at the bar's top edge and
        ' fills the space above it.
        TouchListBox1.Height = StatusBar1.Location.Y

    End Sub

    ''' <summary>
    ''' Manual update: checks the version as Form1_Load does. On confirmation it downloads the
    ''' package to the root folder, runs it, waits for it to finish, deletes it and quits.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim ServerUri As New Uri("http://www.velraLin.com/wmlatestver.php")
        Dim LatestVer As String
        StatusUpdate("Checking for update...")
        Try
            Dim ClientRequest As System.Net.HttpWebRequest = _
                                System.Net.HttpWebRequest.Create(ServerUri)
            ClientRequest.UserAgent = "ClientApp" & CurrentVersion
            ClientRequest.Referer = "ClientApp" & CurrentVersion
            Dim ClientResponse As System.Net.HttpWebResponse = _
                            ClientRequest.GetResponse()
            Dim Clientinstream As New System.IO.StreamReader( _
                                ClientResponse.GetResponseStream())
            LatestVer = Clientinstream.ReadToEnd()
            StatusUpdate("")
            ClientResponse.Close()
            If LatestVer > CurrentVersion Then
                If MsgBox("Download upgrade?", MsgBoxStyle.YesNo, "Newer version available!") = MsgBoxResult.Yes Then
                    Dim ServerCabRequest As System.Net.HttpWebRequest
                    Dim ServerCabResponse As System.Net.HttpWebResponse
                    Dim binReader As System.IO.BinaryReader
                    Dim binBytes As Byte()
                    Dim ServerUriCab As New Uri("http://www.velraLin.com/dlcab.php")
                    ServerCabRequest = System.Net.HttpWebRequest.Create(ServerUriCab)
                    ServerCabResponse = ServerCabRequest.GetResponse
                    Dim i As Integer = 0
                    Dim ByteCount As Integer = 0
                    Dim K As Integer
                    Dim LastPercent As Integer
                    Dim fw As New System.IO.FileStream("\velraLin.cab", System.IO.FileMode.Create)
                    binReader = New System.IO.BinaryReader(ServerCabResponse.GetResponseStream)

                    Try
                        ' Reads 1024-byte blocks until ReadBytes returns an empty array; i counts
                        ' blocks for the percentage and for the error message.
                        Do ' Load the data packets.
                            i += 1
                            ErrorCode = 881
                            binBytes = binReader.ReadBytes(1024)
                            ByteCount = binBytes.Count
                            ErrorCode = 882
                            fw.Write(binBytes, 0, ByteCount) 'write to local file
                            ' The percentage is estimated from whole blocks: 50 blocks of a
                            ' 204800-byte package give 100*51200/204800 = 25. The status bar
                            ' repaints only when the value rises.
                            K = Fix(100 * ((i * 1024) / ServerCabResponse.ContentLength)) 'Percentage
                            If K > LastPercent Then
                                StatusUpdate("Downloading... " & K.ToString & "%") 'Update status
                                LastPercent = K 'Update %
                            End If

                        Loop While ByteCount <> 0
                        ' A connection that breaks off may end the stream early without an error.
                        If fw.Length < ServerCabResponse.ContentLength Then Throw New System.IO.EndOfStreamException()
                    Catch
                        ' Shows the block count and the last step code; "12/882", for example,
                        ' means writing the twelfth block failed.
                        StatusUpdate("Update error! " & i.ToString & "/" & ErrorCode.ToString)
                        fw.Close()
                        ServerCabResponse.Close()
                        System.IO.File.Delete("\velraLin.cab") 'Run no partial package
                        Exit Sub
                    End Try
                    fw.Close() 'Close file
                    ServerCabResponse.Close()
                    ' Starts the downloaded package and blocks until that process ends, so the
                    ' file is deleted and the app closed only afterwards.
                    System.Diagnostics.Process.Start("\velraLin.cab", "").WaitForExit()
                    System.IO.File.Delete("\velraLin.cab")
                    Application.Exit()

                End If
            Else
                MsgBox("You have the latest version!", MsgBoxStyle.Information, "No upgrade available!")
            End If
        Catch
            ' Failures outside the inner download, including the version request and creating the
            ' file, land here with code 05.
            StatusUpdate("Connection error. Error code=05")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the about form and hides this one rather than closing it, so the selection fields stay
    ''' in memory.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim AboutForm As New about
        AboutForm.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Opens the options form and hides this one the same way.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim OptionsForm As New options
        OptionsForm.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Turns a server reply into list items: it drops the last two characters, splits the rest on
    ''' "#", replaces the list contents and animates in Direction. "A#B" plus two trailing
    ''' characters, for example, yields items A and B. A reply shorter than two characters makes
    ''' Remove throw, and the caller's catch reports it.
    ''' </summary>
    Private Sub FillTouchList(ByVal ItemString As String)
        ItemString = ItemString.Remove(ItemString.Length - 2, 2)
        ItemsArray = ItemString.Split("#"c)
        ErrorCode = 221
        TouchListBox1.SelectedIndex = -1
        TouchListBox1.Items.RemoveRange(0, TouchListBox1.Items.Count)
        ErrorCode = 222
        For Each Item As String In ItemsArray
            ErrorCode = 223
            Dim NewItem As New TouchListBox.TouchListItem
            ErrorCode = 224
            NewItem.Text = Item
            ErrorCode = 225
            NewItem.ResourceAssembly = Me.GetType.Assembly
            ErrorCode = 226
            TouchListBox1.Items.Add(NewItem)
        Next
        ErrorCode = 227
        ' Direction is Left for forward and Right for back, set by ItemClick or MenuItem2 before
        ' the download.
        TouchListBox1.UpdateList(Direction)
    End Sub

    ''' <summary>
    ''' Forward handler: stores the tapped item's text in the field for the current level, advances
    ''' SStep and loads the next list. At level 3 it imports events and SStep stays 3, so each
    ''' further tap imports the tapped team.
    ''' </summary>
    Private Sub TouchListBox1_ItemClick(ByVal sender As Object, ByVal SelectedIndex As Integer) Handles TouchListBox1.ItemClick
        Direction = SlideAnimator.SlideDirection.Left
        If SStep = 1 Then
            SStep = 2
            SSport = TouchListBox1.Items.Item(TouchListBox1.SelectedIndex).Text
            SStep1()
        ElseIf SStep = 2 Then
            SStep = 3
            SLeague = TouchListBox1.Items.Item(TouchListBox1.SelectedIndex).Text
            SStep2()
        ElseIf SStep = 3 Then
            STeam = TouchListBox1.Items.Item(TouchListBox1.SelectedIndex).Text
            AddEvents()
        End If


    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Loads the sports list (server step 1) and disables Back, since this is the first level; any
    ''' failure shows code 02.
    ''' </summary>
    Private Sub SStep0()
        MenuItem2.Enabled = False
        Dim ServerUri As New Uri("http://velraLin.com/wmdl.php?step=1")
        StatusUpdate("Connecting...")
        If ServerUri.Scheme = Uri.UriSchemeHttp Then
            Try
                Dim ClientRequest As System.Net.HttpWebRequest = _
                                    System.Net.HttpWebRequest.Create(ServerUri)
                ClientRequest.UserAgent = "ClientApp" & CurrentVersion
                ClientRequest.Referer = "ClientApp" & CurrentVersion
                Dim ClientResponse As System.Net.HttpWebResponse = _
                ClientRequest.GetResponse()
                Dim Clientinstream As New System.IO.StreamReader( _
                ClientResponse.GetResponseStream())
                StatusUpdate("Downloading...")
                Dim DownloadStr As String = Clientinstream.ReadToEnd()
                ClientResponse.Close()
                FillTouchList(DownloadStr)
                StatusUpdate("Select a sport!")
            Catch
                StatusUpdate("No network connection! Error code=02")
            End Try
        End If

    End Sub

End Class
