Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' What the tests share: the stand-in web service on this machine with the tests' own fixtures,
''' the options in the registry, the calendar file, a thread for the forms, taps and message boxes.
''' </summary>
Module Phone

    Public Const Fixtures As String =
        "Football#Premier League#Arsenal#Chelsea#2027-01-09 15:00#2027-01-09 17:00#Emirates Stadium" & vbLf &
        "Football#Premier League#Chelsea#Liverpool#2027-01-16#2027-01-16#Stamford Bridge" & vbLf &
        "Football#Bundesliga#Bayern Munich#Borussia Dortmund#2027-01-16 17:30#2027-01-16 19:30#Allianz Arena" & vbLf &
        "Tennis#Australian Open#Jannik Sinner#Carlos Alcaraz#2027-01-18#2027-01-18#Rod Laver Arena" & vbLf

    Public ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), "velraLin-tests")
    Public ReadOnly CalendarFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "pocketoutlook.txt")
    Public ReadOnly ServerProxy As WebProxy = StartServer()

    Private Function StartServer() As WebProxy
        Directory.CreateDirectory(DataFolder)
        File.WriteAllText(Path.Combine(DataFolder, "fixtures.txt"), Fixtures)
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Server.Start(port, DataFolder)
        Return New WebProxy("http://127.0.0.1:" & port)
    End Function

    ''' <summary>
    ''' A server on this machine whose package download breaks off: it answers the version 9.9,
    ''' and to any other request it promises 100000 bytes, sends ten and closes the connection.
    ''' </summary>
    Function BrokenOffServer() As WebProxy
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim worker As New Thread(Sub()
                                     Do
                                         Using client As Sockets.TcpClient = listener.AcceptTcpClient(), stream = client.GetStream()
                                             Dim request(4095) As Byte
                                             Dim body As String = If(Text.Encoding.ASCII.GetString(request, 0, stream.Read(request, 0, request.Length)).Contains("wmlatestver"), "9.9", "0123456789")
                                             Dim reply() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " &
                                                 If(body = "9.9", "3", "100000") & vbCrLf & vbCrLf & body)
                                             stream.Write(reply, 0, reply.Length)
                                         End Using
                                     Loop
                                 End Sub)
        worker.IsBackground = True
        worker.Start()
        Return New WebProxy("http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
    End Function

    Sub SetServerVersion(ByVal version As String)
        File.WriteAllText(Path.Combine(DataFolder, "version.txt"), version)
    End Sub

    ''' <summary>A fresh run: the server reached, no calendar entries, options as the options form stores them.</summary>
    Sub Reset(ByVal ParamArray options() As String)
        WebRequest.DefaultWebProxy = ServerProxy
        SetServerVersion(CurrentVersion)
        File.Delete(CalendarFile)
        AlreadyAskedToConnect = False
        AlreadyAskedToUpdate = False
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\")
        For Each pair In {"AskBeforeConnecting=False", "AskBeforeAdding=False", "IncludeLeague=False", "USStyle=False",
                          "SetReminder=False", "CheckForUpdates=False", "Status=Free", "Sensitivity=Private",
                          "Category=velraLin.com", "Reminder=None"}.Concat(options)
            Dim nameValue() As String = pair.Split("="c)
            key.SetValue(nameValue(0), nameValue(1))
        Next
    End Sub

    Function StoredOption(ByVal name As String) As String
        Return Registry.CurrentUser.OpenSubKey("SOFTWARE\velraLin.com\").GetValue(name).ToString()
    End Function

    Function CalendarLines() As String()
        Return If(File.Exists(CalendarFile), File.ReadAllLines(CalendarFile), New String() {})
    End Function

    ''' <summary>Runs a test's body on a thread of its own, as a program's one UI thread.</summary>
    Sub OnUiThread(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Try
                                     body()
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Lets the forms run until done is true, or fails after ten seconds.</summary>
    Sub WaitFor(ByVal done As Func(Of Boolean), ByVal what As String)
        Dim until As Date = Now.AddSeconds(10)
        Do Until done()
            If Now > until Then Throw New TimeoutException("Waited for " & what)
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Function ListTexts(ByVal main As Form1) As String()
        Return main.TouchListBox1.Items.Select(Function(item) item.Text).ToArray()
    End Function

    ''' <summary>A finger tap on the row of the main list that shows text.</summary>
    Sub Tap(ByVal main As Form1, ByVal text As String)
        Dim list As Control = main.TouchListBox1
        Dim row As Integer = Array.IndexOf(ListTexts(main), text)
        Assert.True(row >= 0, text & " is not listed")
        Dim y As Integer = row * main.TouchListBox1.ItemHeight + main.TouchListBox1.ItemHeight \ 2
        For Each handler In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(list, New Object() {New MouseEventArgs(MouseButtons.Left, 1, list.Width \ 2, y, 0)})
        Next
    End Sub

    ''' <summary>Every text the status bar of the form shows from now on.</summary>
    Function WatchStatus(ByVal main As Form1) As List(Of String)
        Dim shown As New List(Of String)
        AddHandler main.StatusBar1.TextChanged, Sub() shown.Add(main.StatusBar1.Text)
        Return shown
    End Function

End Module

''' <summary>
''' Answers the message boxes that open while it lives, each with the next of the given button
''' texts (OK when none is left), as a user taps them, and keeps "caption: text" of each.
''' </summary>
Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly answers As Queue(Of String)
    Private WithEvents Ticker As New System.Windows.Forms.Timer With {.Interval = 50}

    Sub New(ByVal ParamArray answers() As String)
        Me.answers = New Queue(Of String)(answers)
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If box.GetType().Name <> "MessageBoxForm" OrElse Not box.Visible Then Continue For
            Dim text As Object = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
            Shown.Add(box.Text & ": " & text.ToString())
            Dim answer As String = If(answers.Count > 0, answers.Dequeue(), "OK")
            box.Controls.OfType(Of Button)().First(Function(b) b.Text = answer).PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub

End Class
