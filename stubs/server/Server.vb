' Stand-in for the velraLin.com web service (wmdl.php, wmlatestver.php, dlcab.php), which can't be
' had here. The program reaches it through http_proxy; it answers every request on the port given
' on its command line, computing each reply from fixtures.txt and version.txt in the folder given
' after the port (its own folder when none is given). fixtures.txt holds one fixture a line:
' Sport#League#Home#Away#Start#End#Body, times in UTC as yyyy-MM-dd HH:mm, the date alone twice
' for an all-day fixture. dlcab.php sends the stand-in update package built beside this program.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text

Public Module Server

    Sub Main(ByVal args() As String)
        Start(CInt(args(0)), If(args.Length > 1, args(1), AppDomain.CurrentDomain.BaseDirectory))
        Console.WriteLine("velraLin.com stand-in listening on port " & args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Starts answering on port from the files in folder; Stop the listener to end.</summary>
    Public Function Start(ByVal port As Integer, ByVal folder As String) As HttpListener
        Dim listener As New HttpListener
        ' Mono's HttpListener matches a prefix by the host that a request names, and a request sent
        ' through the proxy setting names www.velraLin.com, so the prefix takes any host. Mono then
        ' listens on every address of this machine; the program reaches it on 127.0.0.1.
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        Dim worker As New Threading.Thread(Sub() Serve(listener, folder))
        worker.IsBackground = True
        worker.Start()
        Return listener
    End Function

    Private Sub Serve(ByVal listener As HttpListener, ByVal folder As String)
        Do
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch
                Exit Sub
            End Try
            Dim reply As Byte() = Answer(context.Request.Url.AbsolutePath, context.Request.QueryString, folder)
            If reply Is Nothing Then
                context.Response.StatusCode = 404
            Else
                context.Response.ContentLength64 = reply.Length
                context.Response.OutputStream.Write(reply, 0, reply.Length)
            End If
            context.Response.Close()
        Loop
    End Sub

    Private Function Answer(ByVal page As String, ByVal query As NameValueCollection, ByVal folder As String) As Byte()
        Select Case page.TrimStart("/"c)
            Case "wmlatestver.php"
                Return Encoding.UTF8.GetBytes(File.ReadAllText(Path.Combine(folder, "version.txt")).Trim())
            Case "dlcab.php"
                Return File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "velraLinUpdate.exe"))
            Case "wmdl.php"
                Dim fixtures = From line In File.ReadAllLines(Path.Combine(folder, "fixtures.txt"))
                               Where line.Trim() <> "" Select line.Split("#"c)
                Dim sport As String = query("sport"), league As String = query("league"), team As String = query("team")
                Select Case query("step")
                    Case "1"
                        Return Listing(From f In fixtures Select f(0))
                    Case "2"
                        Return Listing(From f In fixtures Where f(0) = sport Select f(1))
                    Case "3"
                        Return Listing(From f In fixtures Where f(0) = sport AndAlso f(1) = league From name In {f(2), f(3)} Select name)
                    Case "4"
                        ' Home#Away#Start#End#Body, each followed by "{".
                        Return Encoding.UTF8.GetBytes(String.Concat(
                            From f In fixtures Where f(0) = sport AndAlso f(1) = league AndAlso (f(2) = team OrElse f(3) = team)
                            Select String.Join("#", f.Skip(2)) & "{"))
                End Select
        End Select
        Return Nothing
    End Function

    ' Names joined by "#" and ended by CR LF, each name once, in the order of the file.
    Private Function Listing(ByVal names As IEnumerable(Of String)) As Byte()
        Return Encoding.UTF8.GetBytes(String.Join("#", names.Distinct()) & vbCrLf)
    End Function

End Module
