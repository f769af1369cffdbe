Imports System.IO
Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>One test a job, through the forms as the program joins them, then the error paths.</summary>
<Collection("Forms")>
Public Class JobTests

    ''' <summary>
    ''' Show raises Load on the first showing, so each test that opens the main form through this
    ''' helper asserts against whatever Load has fetched and asked by the time Show returns.
    ''' </summary>
    Private Shared Function Open() As Form1
        Dim main As New Form1
        main.Show()
        Return main
    End Function

    <Fact>
    Public Sub Start_AsksToConnect_ReportsAnUpdate_AndListsTheSports()
        Reset("AskBeforeConnecting=True", "CheckForUpdates=True")
        ' Reset stores CurrentVersion as the server's version, so writing 9.9 after it is what
        ' makes the update notice appear. The answers are used in the order the boxes open: Yes
        ' goes to the connect question and OK goes to the notice.
        SetServerVersion("9.9")
        OnUiThread(Sub()
                       Using boxes As New MessageBoxes("Yes", "OK")
                           Dim main As Form1 = Open()
                           Assert.Equal({"velraLin.com: Connect to Internet and download data from velraLin.com?",
                                         "Update available!: On next screen select 'Menu->Update app' to download new release!"}, boxes.Shown)
                           ' The sports come from step 1 of wmdl.php, which takes the first field
                           ' of each fixture once, in file order. That turns three Football lines
                           ' and one Tennis line into Football, Tennis.
                           Assert.Equal({"Football", "Tennis"}, ListTexts(main))
                           Assert.Equal("Select a sport!", main.StatusBar1.Text)
                           ' At the top level there is nothing to go back to, so the back item is
                           ' expected to be disabled.
                           Assert.False(main.MenuItem2.Enabled)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_AnsweredNo_ClosesWithoutAskingTheServer()
        Reset("AskBeforeConnecting=True", "CheckForUpdates=True")
        OnUiThread(Sub()
                       Using boxes As New MessageBoxes("No")
                           Dim main As New Form1
                           ' The watcher is attached before Show so that any status text Load sets
                           ' is caught. An empty list with no open form means the No answer ended
                           ' the program before any status was set.
                           Dim status = WatchStatus(main)
                           Try
                               main.Show()
                           Catch ex As NullReferenceException
                               ' Mono's own Form code throws when the program exits inside Load (NOTES).
                           End Try
                           Assert.Empty(status)
                           Assert.Empty(Application.OpenForms)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Browse_TapsGoFromSportToLeagueToTeams_AndBackReturnsOneList()
        Reset()
        OnUiThread(Sub()
                       Dim main As Form1 = Open()
                       Tap(main, "Football")
                       Assert.Equal({"Premier League", "Bundesliga"}, ListTexts(main))
                       Assert.Equal("Select a series!", main.StatusBar1.Text)
                       Tap(main, "Premier League")
                       ' Step 3 lists both teams of every Premier League fixture: Arsenal and
                       ' Chelsea from the first line, then Chelsea and Liverpool from the second.
                       ' Listing drops the repeated Chelsea.
                       Assert.Equal({"Arsenal", "Chelsea", "Liverpool"}, ListTexts(main))
                       Assert.Equal("Select a team!", main.StatusBar1.Text)
                       ' Each click of MenuItem2 steps back one level, first from teams to series
                       ' and then from series to sports, where the item turns disabled.
                       main.MenuItem2.PerformClick()
                       Assert.Equal({"Premier League", "Bundesliga"}, ListTexts(main))
                       main.MenuItem2.PerformClick()
                       Assert.Equal({"Football", "Tennis"}, ListTexts(main))
                       Assert.False(main.MenuItem2.Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AddEvents_StoresEachFixtureAsTheOptionsAsk_AndTheReminderTask()
        ' These options override the defaults, so each checked field comes from an option.
        ' IncludeLeague puts the league before the match, USStyle writes Away @ Home, and a 1 hour
        ' reminder becomes 60 minutes. With Category set to Sport, the test expects the sport's
        ' name, Football.
        Reset("AskBeforeAdding=True", "IncludeLeague=True", "USStyle=True", "SetReminder=True", "Status=Busy",
              "Sensitivity=Confidential", "Category=Sport", "Reminder=1 hour")
        OnUiThread(Sub()
                       Using boxes As New MessageBoxes("Yes", "OK")
                           Dim main As Form1 = Open()
                           Tap(main, "Football")
                           Tap(main, "Premier League")
                           Tap(main, "Chelsea")
                           ' Chelsea plays in both Premier League fixtures, once away and once at
                           ' home, so step 4 returns two and the question counts 2 events.
                           Assert.Equal({"velraLin.com: You will add 2 events to your calendar (only the next 1 month). Continue?",
                                         "velraLin.com: 2 events succesfully added!"}, boxes.Shown)
                           Assert.Equal("iCalendars added!", main.StatusBar1.Text)
                       End Using
                   End Sub)
        ' The server sends times in UTC and the program is expected to store local time. The
        ' expected text is therefore built with ToLocalTime and the stub's own date format; on a
        ' machine set to UTC this gives 2027-01-09 15:00.
        Dim kickOff As String = Date.Parse("2027-01-09 15:00", CultureInfo.InvariantCulture).ToLocalTime().ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture)
        Dim final As String = Date.Parse("2027-01-09 17:00", CultureInfo.InvariantCulture).ToLocalTime().ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture)
        Dim common As String = vbTab & "Categories=Football" & vbTab & "BusyStatus=Busy" & vbTab & "Sensitivity=Confidential" &
                               vbTab & "ReminderSet=True" & vbTab & "ReminderMinutesBeforeStart=60"
        ' The all-day fixture carries only its date, so it is expected at midnight with no
        ' time-zone shift and an end equal to its start. The reminder task comes after both
        ' appointments, on the last fixture's day, with its reminder at 11:00.
        Assert.Equal({"Appointment" & vbTab & "Subject=Premier League: Chelsea @ Arsenal" & vbTab & "Body=Emirates Stadium" &
                      vbTab & "Start=" & kickOff & vbTab & "End=" & final & vbTab & "AllDayEvent=False" & common,
                      "Appointment" & vbTab & "Subject=Premier League: Liverpool @ Chelsea" & vbTab & "Body=Stamford Bridge" &
                      vbTab & "Start=2027-01-16 00:00" & vbTab & "End=2027-01-16 00:00" & vbTab & "AllDayEvent=True" & common,
                      "Task" & vbTab & "Subject=Download events from velraLin.com" & vbTab &
                      "Body=Today is the last event you have in your calendar for Premier League - Chelsea. Don't forget to download the coming events from velraLin.com..." &
                      vbTab & "StartDate=2027-01-16 00:00" & vbTab & "DueDate=2027-01-16 00:00" & vbTab & "ReminderSet=True" & vbTab & "ReminderTime=2027-01-16 11:00"},
                     CalendarLines())
    End Sub

    <Fact>
    Public Sub AddEvents_WithTheOptionsOff_WritesHomeAwayWithNoReminderAndNoTask()
        Reset()
        OnUiThread(Sub()
                       ' With no answers given, MessageBoxes taps OK on any box that opens.
                       Using boxes As New MessageBoxes()
                           Dim main As Form1 = Open()
                           Tap(main, "Tennis")
                           Tap(main, "Australian Open")
                           Tap(main, "Carlos Alcaraz")
                       End Using
                   End Sub)
        ' Single also shows that no task is written while SetReminder is False.
        Dim line As String = CalendarLines().Single()
        Assert.StartsWith("Appointment" & vbTab & "Subject=Jannik Sinner - Carlos Alcaraz" & vbTab, line)
        ' Category, status and sensitivity here are the defaults that Reset stores.
        Assert.Contains(vbTab & "Categories=velraLin.com" & vbTab & "BusyStatus=Free" & vbTab & "Sensitivity=Private" & vbTab & "ReminderSet=False" & vbTab, line)
    End Sub

    <Fact>
    Public Sub UpdateApp_SaysLatest_ThenDownloadsRunsAndDeletesANewerPackage()
        Reset()
        OnUiThread(Sub()
                       Using boxes As New MessageBoxes("OK", "Yes")
                           Dim main As Form1 = Open()
                           Dim status = WatchStatus(main)
                           ' The server still reports CurrentVersion, so this click finds nothing
                           ' newer and its box takes the first answer, OK. The Yes is left for the
                           ' download question.
                           main.MenuItem3.PerformClick()
                           Assert.Equal("No upgrade available!: You have the latest version!", boxes.Shown.Last())
                           SetServerVersion("9.9")
                           main.MenuItem3.PerformClick()
                           Assert.Equal("Newer version available!: Download upgrade?", boxes.Shown.Last())
                           Assert.Contains(status, Function(text) text.StartsWith("Downloading... "))
                           Assert.DoesNotContain(status, Function(text) text.StartsWith("Update error!"))
                           ' The test expects the package to be fetched as \velraLin.cab and run.
                           ' The file being gone and no form remaining mean it was deleted and the
                           ' program ended.
                           Assert.False(File.Exists("\velraLin.cab"))
                           Assert.Empty(Application.OpenForms)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub UpdateApp_ServerUnreachableOrDownloadBrokenOff_ReportsTheErrorAndRunsNothing()
        Reset()
        OnUiThread(Sub()
                       Using boxes As New MessageBoxes("Yes")
                           Dim main As Form1 = Open()
                           ' Port 1 on the loopback address normally has no listener, so the
                           ' update check is refused before any box opens.
                           Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
                           main.MenuItem3.PerformClick()
                           Assert.Equal("Connection error. Error code=05", main.StatusBar1.Text)
                           ' BrokenOffServer answers the version check with 9.9, so the download
                           ' question appears and takes the Yes. It then cuts the package off
                           ' after ten of 100000 promised bytes.
                           Net.WebRequest.DefaultWebProxy = BrokenOffServer()
                           main.MenuItem3.PerformClick()
                           ' Only one box appears across both clicks, so the refused check asked
                           ' nothing.
                           Assert.Equal({"Newer version available!: Download upgrade?"}, boxes.Shown)
                           Assert.StartsWith("Update error! ", main.StatusBar1.Text)
                           Assert.False(File.Exists("\velraLin.cab"))
                           ' A failed download leaves the program open, unlike the successful
                           ' update.
                           Assert.True(main.Visible)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Options_ShowStoredOptions_UpdateTheExample_AndStoreAllOnClose()
        Reset("AskBeforeAdding=True", "Status=Tentative", "Reminder=1 hour", "Category=League")
        OnUiThread(Sub()
                       Dim form As New options
                       form.Show()
                       ' CheckBox2 shows AskBeforeAdding and CheckBox1 shows AskBeforeConnecting,
                       ' as stored by Reset.
                       Assert.True(form.CheckBox2.Checked)
                       Assert.False(form.CheckBox1.Checked)
                       Assert.Equal("Tentative", form.Status.SelectedItem)
                       Assert.Equal("League", form.Category.Text)
                       ' The example title follows both check boxes. CheckBox3 adds the sample
                       ' league NBA, and CheckBox4 switches to Away @ Home with a trailing space.
                       Assert.Equal("Home - Away", form.ExampleText.Text)
                       form.CheckBox3.CheckState = CheckState.Checked
                       Assert.Equal("NBA: Home - Away", form.ExampleText.Text)
                       form.CheckBox4.CheckState = CheckState.Checked
                       Assert.Equal("NBA: Away @ Home ", form.ExampleText.Text)
                       form.Reminder.SelectedItem = "3 hours"
                       form.Close()
                       ' Closing the options form is expected to bring the main screen back,
                       ' visible.
                       Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is Form1 AndAlso f.Visible)
                   End Sub)
        ' Each value pairs with the name in the same position. The two boxes checked above are
        ' stored as True, the untouched ones as False, and the reminder picked before closing as 3
        ' hours.
        Assert.Equal({"False", "True", "True", "True", "False", "False", "Tentative", "Private", "League", "3 hours"},
                     {"AskBeforeConnecting", "AskBeforeAdding", "IncludeLeague", "USStyle", "SetReminder", "CheckForUpdates",
                      "Status", "Sensitivity", "Category", "Reminder"}.Select(AddressOf StoredOption))
    End Sub

    <Fact>
    Public Sub Options_WithNoStatusStored_StillStoreAllOnClose()
        Reset("Status=")
        OnUiThread(Sub()
                       Dim form As New options
                       form.Show()
                       ' An empty Status matches no entry of the list, so nothing is selected.
                       Assert.Null(form.Status.SelectedItem)
                       form.Sensitivity.SelectedItem = "Normal"
                       form.Reminder.SelectedItem = "5 minutes"
                       form.Close()
                   End Sub)
        ' Closing still stores every option: the empty status is written back as an empty string,
        ' and Category keeps the default that Reset stored.
        Assert.Equal({"", "Normal", "velraLin.com", "5 minutes"}, {"Status", "Sensitivity", "Category", "Reminder"}.Select(AddressOf StoredOption))
    End Sub

    <Fact>
    Public Sub About_ShowsTheSiteAndVersionBeforeTheText_AndClosingOpensTheMainScreen()
        Reset()
        OnUiThread(Sub()
                       Dim form As New about
                       form.Show()
                       ' The text is filled in after Show returns, so the test pumps messages
                       ' until it starts with the site name.
                       WaitFor(Function() form.Label1.Text.StartsWith("app-site.example "), "the about text")
                       ' \r?\n accepts either line ending between the version line, the blank line
                       ' and the text.
                       Assert.Matches("^app-site\.example " & Regex.Escape(CurrentVersion) & "\r?\n\r?\nDownloads", form.Label1.Text)
                       form.Close()
                       Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is Form1 AndAlso f.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheProgram()
        Reset()
        OnUiThread(Sub()
                       Dim main As Form1 = Open()
                       main.MenuItem6.PerformClick()
                       Assert.Empty(Application.OpenForms)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Scaling_EachFormFitsA480x800Screen_AndOptionsScaleOnlyOnce()
        ' The sizes checked below hold only on a 480 by 800 primary screen, which the
        ' SystemInformation2 stub reads from Screen.PrimaryScreen.
        Assert.Equal(New Drawing.Size(480, 800), Screen.PrimaryScreen.Bounds.Size)
        Reset()
        OnUiThread(Sub()
                       Dim main As Form1 = Open()
                       Assert.Equal(480, main.ClientSize.Width)
                       Assert.Equal(125, main.TouchListBox1.ItemHeight)
                       Dim about As New about
                       about.Show()
                       ' The about and options forms reach their scaled size only after Show
                       ' returns, so the test waits rather than checking at once.
                       WaitFor(Function() about.Label1.Width = 480, "the about form to scale")
                       Dim form As New options
                       form.Show()
                       WaitFor(Function() form.TabControl1.Width = 480, "the options form to scale")
                       ' Activating the about form and then the options form gives options a
                       ' second activation. Its width staying 480 shows that scaling did not run
                       ' twice.
                       about.Activate()
                       WaitFor(Function() about.ContainsFocus, "the about form to take the focus")
                       form.Activate()
                       WaitFor(Function() form.ContainsFocus, "the options form to take the focus back")
                       Assert.Equal(480, form.TabControl1.Width)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ServerUnreachable_StartReportsErrorCodes01And02()
        Reset("CheckForUpdates=True")
        ' The proxy is set before Form1 exists, so both requests Load makes fail. The status
        ' passes through code 01 and ends on code 02.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
        OnUiThread(Sub()
                       Dim main As New Form1
                       Dim status = WatchStatus(main)
                       main.Show()
                       Assert.Contains("Connection error. Error code=01", status)
                       Assert.Equal("No network connection! Error code=02", main.StatusBar1.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Browse_FailedDownload_ReportsNetworkErrorCode()
        Reset()
        OnUiThread(Sub()
                       Dim main As Form1 = Open()
                       ' The proxy is switched only after Open, so the sports load and only the
                       ' tap's request for the series fails, which is reported as code 20.
                       Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
                       Tap(main, "Football")
                       Assert.Equal("Network error! Error code=20", main.StatusBar1.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AddEvents_AnsweredNo_AddsNothing()
        Reset("AskBeforeAdding=True", "SetReminder=True")
        OnUiThread(Sub()
                       Using boxes As New MessageBoxes("No")
                           Dim main As Form1 = Open()
                           Tap(main, "Tennis")
                           Tap(main, "Australian Open")
                           Tap(main, "Carlos Alcaraz")
                           ' The one box is the add question. Answering No stops before the
                           ' confirmation box and before anything reaches the calendar file.
                           Assert.Single(boxes.Shown)
                       End Using
                   End Sub)
        Assert.Empty(CalendarLines())
    End Sub

End Class
