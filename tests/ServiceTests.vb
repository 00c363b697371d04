Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports urlExaminerConfig
Imports Xunit

''' <summary>
''' The service's jobs (U1 to U5), through the urlExaminer class as mono-service runs it, with its
''' urlExaminerConfig.xml saved by the window beside urlExaminer.exe, pages served on 127.0.0.1 and
''' an SMTP listener on 127.0.0.1.
''' </summary>
Public Class ServiceTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance per test, so each test has its own page server, SMTP listener,
    ''' logs folder and service object. Dispose stops both listeners.
    ''' </summary>
    Private ReadOnly Pages As New PageServer
    Private ReadOnly Smtp As New SmtpSink
    Private ReadOnly Logs As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName & "/"
    ''' <summary>
    ''' The service is not started here. Tests either call Start or call GetSettings, GetSites and
    ''' CheckSites directly, so no timer runs.
    ''' </summary>
    Private ReadOnly Service As New TestedService

    ''' <summary>The service as mono-service drives it: OnStart, the timer, OnStop.</summary>
    Private Class TestedService
        Inherits urlExaminer.urlExaminer
        ''' <summary>
        ''' OnStart and OnStop are protected; these wrappers expose them in the order mono-service
        ''' calls them.
        ''' </summary>
        Public Sub Start()
            OnStart(New String() {})
        End Sub
        Public Sub Halt()
            OnStop()
        End Sub
        Public ReadOnly Property Timer As Timers.Timer
            Get
                Return tmrMain
            End Get
        End Property
        ''' <summary>
        ''' The field is looked up on the base type because GetField with NonPublic does not return
        ''' a base class's private fields when asked through the derived type.
        ''' </summary>
        Public Function Field(ByVal name As String) As Object
            Return GetType(urlExaminer.urlExaminer).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me)
        End Function
        Public Function MonitoredSite(ByVal index As Integer) As urlExaminer.SiteClass
            ' The result is late-bound Object. The tests pass 1 for the first and only site, so
            ' myCollection counts from 1.
            Return Field("myCollection")(index)
        End Function
    End Class

    ''' <summary>Serves Page on 127.0.0.1 after Delay milliseconds and keeps the last request's Cookie header.</summary>
    Private Class PageServer
        Private ReadOnly Listener As New HttpListener
        ''' <summary>
        ''' HttpListener needs a concrete port in its prefix, so FreePort supplies one that was free
        ''' a moment earlier.
        ''' </summary>
        Public ReadOnly Url As String = "http://127.0.0.1:" & FreePort() & "/"
        ''' <summary>
        ''' Page and Delay are set by the test thread and read by the server thread on each request,
        ''' without a lock.
        ''' </summary>
        Public Page As String = ""
        Public Delay As Integer
        Public Cookie As String

        Public Sub New()
            Listener.Prefixes.Add(Url)
            Listener.Start()
            Dim serve As New Thread(
                Sub()
                    Try
                        Do
                            ' GetContext blocks until a request arrives. After Close it throws,
                            ' which ends the loop through the empty Catch.
                            Dim context = Listener.GetContext()
                            ' Only the last request's header is kept; it is Nothing when the
                            ' request sent no Cookie.
                            Cookie = context.Request.Headers("Cookie")
                            ' Sleeping before the reply lets a client's timeout expire first, as
                            ' U3 and U4 use.
                            Thread.Sleep(Delay)
                            Dim body = Text.Encoding.UTF8.GetBytes(Page)
                            ' Setting the length before writing sends the body with a fixed length
                            ' instead of chunked.
                            context.Response.ContentLength64 = body.Length
                            context.Response.OutputStream.Write(body, 0, body.Length)
                            context.Response.Close()
                        Loop
                    Catch ex As Exception ' stopped, or the client gave up waiting
                    End Try
                End Sub) With {.IsBackground = True}
            serve.Start()
        End Sub

        Public Sub [Stop]()
            Listener.Close()
        End Sub
    End Class

    ''' <summary>An SMTP listener on 127.0.0.1 that keeps each mail's envelope and data as one text.</summary>
    Private Class SmtpSink
        ''' <summary>
        ''' Port 0 lets the system pick the port, which Port reads after Start.
        ''' </summary>
        Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
        Public ReadOnly Mails As New List(Of String)

        Public Sub New()
            Listener.Start()
            Dim serve As New Thread(
                Sub()
                    Try
                        Do
                            ' Clients are served one at a time: each connection runs to QUIT or
                            ' end of stream before the next accept. AutoFlush with CRLF sends each
                            ' reply at once.
                            Using client = Listener.AcceptTcpClient(), stream = client.GetStream(), reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                                writer.WriteLine("220 ready")
                                Dim mail As New Text.StringBuilder
                                Dim line = reader.ReadLine()
                                ' Commands before DATA, such as MAIL FROM and RCPT TO, go into the
                                ' same buffer, so each stored mail starts with its envelope. U2
                                ' searches that envelope for "RCPT TO:<...>".
                                Do Until line Is Nothing OrElse line.StartsWith("QUIT")
                                    If line.StartsWith("DATA") Then
                                        writer.WriteLine("354 go on")
                                        line = reader.ReadLine()
                                        ' Each data line up to the lone "." gets a LF. A blank
                                        ' line after the headers therefore shows as vbLf & vbLf
                                        ' before the body.
                                        Do Until line = "."
                                            mail.Append(line).Append(vbLf)
                                            line = reader.ReadLine()
                                        Loop
                                        SyncLock Mails
                                            Mails.Add(mail.ToString)
                                        End SyncLock
                                        ' Clearing after each DATA makes a second mail on the same
                                        ' connection start with only its own envelope.
                                        mail.Clear()
                                    Else
                                        mail.Append(line).Append(vbLf)
                                    End If
                                    ' Every command, and the end of data, gets "250 ok"; nothing
                                    ' is refused.
                                    writer.WriteLine("250 ok")
                                    line = reader.ReadLine()
                                Loop
                                writer.WriteLine("221 bye")
                            End Using
                        Loop
                    Catch ex As Exception ' stopped
                    End Try
                End Sub) With {.IsBackground = True}
            serve.Start()
        End Sub

        Public ReadOnly Property Port As Integer
            Get
                Return CType(Listener.LocalEndpoint, IPEndPoint).Port
            End Get
        End Property

        Public Sub [Stop]()
            Listener.Stop()
        End Sub
    End Class

    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        ' Assigning to the function name sets the result and lets Stop still run. The port is free
        ' once released, which the Errors test uses as an address nothing listens on.
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>Saves urlExaminerConfig.xml beside urlExaminer.exe through the window, as a user does.</summary>
    Private Sub SaveConfig(ByVal key As String, ByVal interval As Integer, ByVal timeout As Integer, ByVal ParamArray urls() As String)
        Using f = FormTests.Opened()
            ' The sink's port is saved as the SMTP port, so the service's mails reach Smtp.
            FormTests.FillSettings(f, Logs, Smtp.Port, urls)
            f.txtInterval.Text = interval
            f.txtTimeout.Text = timeout
            f.txtKey.Text = key
            ' An invalid fill fails the test here, before any config file is written.
            Assert.Equal("", f.ValidateForm())
            ' The file goes beside the urlExaminer assembly, where the service reads its settings.
            f.WriteConfigFile(Path.Combine(Path.GetDirectoryName(GetType(urlExaminer.urlExaminer).Assembly.Location), "urlExaminerConfig.xml"))
        End Using
    End Sub

    ''' <summary>
    ''' A quiet start equal to the quiet end, 12:00am by default, is the case U2 expects to page.
    ''' The default cookie "||" gives three empty cookie fields.
    ''' </summary>
    Private Function Site(ByVal keyword As String, Optional ByVal quietStart As String = "12:00am", Optional ByVal quietEnd As String = "12:00am", Optional ByVal cookie As String = "||") As String
        Return Pages.Url & "|" & keyword & "|" & quietStart & "|" & quietEnd & "|notify@example.com|pager@example.com|" & cookie
    End Function

    Private Function Log() As String
        ' Joins every .log file in the folder, so the tests need not know the log file's name.
        Return String.Join("", Directory.GetFiles(Logs, "*.log").Select(Function(f) File.ReadAllText(f)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Pages.Stop()
        Smtp.Stop()
    End Sub

    <Fact>
    Public Sub U1_StartReadsTheSettingsAndMonitorsOnlyTheFirstUrlWithoutAValidKey()
        ' With an empty key and two URLs, the log warns and myCollection ends with one site.
        SaveConfig("", 150, 5, Site("welcome"), Site("second"))
        Service.Start()
        Try
            Dim text = Log()
            Assert.Contains("Loop Interval: 150", text)
            Using f = FormTests.Opened()
                ' The service logs the same UID the window shows, since both read the same serial
                ' files.
                Assert.Contains("UID: " & f.txtUID.Text & Environment.NewLine, text)
            End Using
            Assert.Contains("Invalid Key - Only the first URL will be monitored.", text)
            Assert.Contains("Note ***** More URLS defined than liscenced for, some URLS will not be monitored. *****", text)
            Assert.EndsWith("Service Start" & Environment.NewLine, text)
            Assert.Equal(1, Service.Field("myCollection").Count)
            ' The interval is saved in seconds: 150 becomes 150000 ms.
            Assert.Equal(150000, Service.Timer.Interval)
            Assert.True(Service.Timer.Enabled)
        Finally
            ' Halt runs even on failure, so the timer cannot fire during later tests.
            Service.Halt()
        End Try
    End Sub

    <Fact>
    Public Sub U2_ACheckLogsOnlineOrMailsTheFailureAndPagesPastTheWatermark()
        SaveConfig("", 150, 5, Site("welcome"))
        Service.GetSettings()
        Service.GetSites()
        Pages.Page = "welcome home"
        ' The page contains the keyword "welcome", so the site is Online with counts 0/0.
        Service.CheckSites()
        Assert.Contains(Pages.Url & vbTab, Log())
        Assert.Contains(vbTab & "Online" & vbTab & "Current Failures/Total Failure Count: 0/0", Log())
        Assert.Empty(Smtp.Mails)

        ' Without the keyword the check fails. The first failure sends one single-failure mail
        ' with the page text as its body.
        Pages.Page = "maintenance"
        Service.CheckSites()
        Assert.Contains(vbTab & "Offline" & vbTab & "Concurent Failures/Total Failure Count: 1/1", Log())
        Dim failureMail = Smtp.Mails.Single
        Assert.Contains("RCPT TO:<notify@example.com>", failureMail)
        Assert.Contains("Subject: urlExaminer:<Warning Single Failure><" & Pages.Url & ">", failureMail)
        Assert.Contains(vbLf & vbLf & "maintenance" & vbLf, failureMail)

        ' A second failure in a row is past the watermark of 1: the pager text and the outage mail follow.
        Service.CheckSites()
        ' The second failure brings the total to four mails. The third is the pager text and the
        ' fourth is the outage mail.
        Assert.Equal(4, Smtp.Mails.Count)
        Assert.Contains("RCPT TO:<pager@example.com>", Smtp.Mails(2))
        Assert.Contains("Subject: urlExaminer:<" & Pages.Url & ">", Smtp.Mails(2))
        Assert.Contains("RCPT TO:<notify@example.com>", Smtp.Mails(3))
        Assert.Contains("Subject: urlExaminer:<Site Offline><" & Pages.Url & ">", Smtp.Mails(3))
        ' Paging resets the current count to 0, while the total stays at 2.
        Assert.Equal(0, Service.MonitoredSite(1).CurrentFailureCount)
        Assert.Equal(2, Service.MonitoredSite(1).TotalFailureCount)

        Pages.Page = "welcome back"
        ' On recovery the email count returns to 0 and no further mail is sent.
        Service.CheckSites()
        Assert.Equal(0, Service.MonitoredSite(1).EmailFailureCount)
        Assert.Equal(4, Smtp.Mails.Count)
    End Sub

    ''' <summary>
    ''' Both windows cover the whole day but about one second, the second by wrapping past midnight,
    ''' so the checks run inside them at almost any time.
    ''' </summary>
    <Theory>
    <InlineData("12:00am", "11:59:59pm")>
    <InlineData("11:59:59pm", "11:59:58pm")>
    Public Sub U2_InsideTheQuietHoursFailuresAreMailedButNotPaged(ByVal quietStart As String, ByVal quietEnd As String)
        SaveConfig("", 150, 5, Site("welcome", quietStart, quietEnd))
        Service.GetSettings()
        Service.GetSites()
        Pages.Page = "maintenance"
        Service.CheckSites()
        Service.CheckSites()
        Service.CheckSites()
        ' Three failures give three single-failure mails and no pager or outage mail. The current
        ' count reaches 3 instead of being reset.
        Assert.Equal(3, Smtp.Mails.Count)
        Assert.All(Smtp.Mails, Sub(mail) Assert.Contains("<Warning Single Failure>", mail))
        Assert.Equal(3, Service.MonitoredSite(1).CurrentFailureCount)
    End Sub

    <Fact>
    Public Sub U3_TheRequestCarriesTheSitesCookieAndGivesUpAfterTheTimeout()
        ' A timeout of 1 second. The cookie fields are name, value and domain, with the domain
        ' matching the page's host.
        SaveConfig("", 150, 1, Site("welcome", cookie:="WCMDesignMode|edit|127.0.0.1"))
        Service.GetSettings()
        Service.GetSites()
        Pages.Page = "welcome"
        Service.CheckSites()
        ' Only name=value is sent in the Cookie header.
        Assert.Equal("WCMDesignMode=edit", Pages.Cookie)
        Assert.Contains(vbTab & "Online" & vbTab, Log())

        Pages.Delay = 4000
        Dim watch = Stopwatch.StartNew()
        ' With a 4000 ms delay against a 1-second timeout, ReadWebPage returns without the page
        ' text.
        Assert.DoesNotContain("welcome", Service.ReadWebPage(Pages.Url))
        ' Between 0.9 and 3 seconds elapsed, so the timeout ended the wait, not the 4-second
        ' delay.
        Assert.InRange(watch.ElapsedMilliseconds, 900, 3000)
    End Sub

    <Fact>
    Public Sub U4_ChecksRunOneAtATimeAndStopEndsThem()
        SaveConfig("", 1, 5, Site("welcome"))
        Service.Halt() ' a start that failed before its timer leaves nothing to stop
        Pages.Page = "welcome"
        Pages.Delay = 1500 ' longer than the interval
        Service.Start()
        Dim waited = Stopwatch.StartNew()
        ' Waits up to 5 seconds for the first check to finish.
        Do Until Log().Contains("Finish Check Sites") OrElse waited.ElapsedMilliseconds > 5000
            Thread.Sleep(100)
        Loop
        Service.Halt()
        ' OnStop leaves tmrMain as Nothing.
        Assert.Null(Service.Timer)
        ' A check running when Halt was called may still write its last line, so the test waits
        ' for it.
        Do Until Log().TrimEnd.EndsWith("Finish Check Sites **************") OrElse waited.ElapsedMilliseconds > 8000
            Thread.Sleep(100)
        Loop
        Dim checks = Log()
        ' Each " Check Sites " log line becomes S for a start and F otherwise. "SFSF" means no
        ' overlap, while "SS" would mean a check began before the previous one finished.
        Dim marks = String.Concat(checks.Split({vbLf}, StringSplitOptions.None).Where(Function(l) l.Contains(" Check Sites ")).Select(Function(l) If(l.Contains("Start"), "S", "F")))
        Assert.StartsWith("SF", marks)
        Assert.DoesNotContain("SS", marks)
        Thread.Sleep(2500)
        ' After 2.5 seconds, more than two intervals, the log is unchanged, so no check started
        ' after Halt.
        Assert.Equal(checks, Log())
    End Sub

    <Fact>
    Public Sub U5_AKeyThatCannotBeDecodedIsInvalid()
        SaveConfig("QUJDREVGR0g=", 150, 5, Site("welcome"))
        Service.GetSettings()
        ' PopValidKey sets ValidKey and logs the warning for a key it cannot use.
        Service.PopValidKey()
        Assert.False(Service.Field("ValidKey"))
        Assert.Contains("Invalid Key - Only the first URL will be monitored.", Log())
    End Sub

    <Fact>
    Public Sub Errors_AnUnreachablePageIsOfflineWithItsErrorAsTheBodyAndAnEmptyBodySendsNothing()
        Dim closed = "http://127.0.0.1:" & FreePort() & "/"
        SaveConfig("", 150, 5, closed & "|welcome|12:00am|12:00am|notify@example.com|pager@example.com|||")
        Service.GetSettings()
        Service.GetSites()
        Service.CheckSites()
        ' Takes the text after "(ReadWebPage) - " up to the end of that line, which is the error
        ' the read produced.
        Dim failure = Log().Split({"(ReadWebPage) - "}, StringSplitOptions.None)(1).Split({Environment.NewLine}, StringSplitOptions.None)(0)
        Assert.NotEmpty(failure)
        Assert.Contains(vbTab & "Offline" & vbTab, Log())
        ' That error text becomes the failure mail's body.
        Assert.Contains(vbLf & vbLf & failure & vbLf, Smtp.Mails.Single)

        ' A body of only spaces sends nothing, so there is still just one mail.
        Service.SendMail("from@example.com", "reply@example.com", "notify@example.com", "subject", "  ", False)
        Assert.Single(Smtp.Mails)
    End Sub

    <Fact>
    Public Sub Errors_AnEmptyPagerAddressIsLoggedAndTheOutageMailStillGoes()
        ' The pager field is empty, followed by three empty cookie fields.
        SaveConfig("", 150, 5, Pages.Url & "|welcome|12:00am|12:00am|notify@example.com||||")
        Service.GetSettings()
        Service.GetSites()
        Pages.Page = "maintenance"
        Service.CheckSites()
        ' The second failure passes watermark 1, so the empty pager address is tried.
        Service.CheckSites()
        Assert.Contains("(SendMail) - ", Log())
        Assert.Contains("<Site Offline>", Smtp.Mails.Last)
        ' The count is reset even though the pager send failed.
        Assert.Equal(0, Service.MonitoredSite(1).CurrentFailureCount)
    End Sub
End Class
