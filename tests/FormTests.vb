Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports urlExaminerConfig
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The window's jobs (C1 to C11), through frmMain as the program builds it, shown on a virtual display.
''' </summary>
Public Class FormTests
    ''' <summary>
    ''' The line Add is expected to build from the nine entry boxes in C3, joined by "|" in box
    ''' order: URL, find text, start time, end time, single-failure email, outage email, cookie
    ''' name, cookie value, cookie domain. The URL typed as "x=1&amp;y=2" appears here as
    ''' "x=1&amp;amp;y=2".
    ''' </summary>
    Private Const Entry As String = "http://127.0.0.1/a?x=1&amp;y=2|copyright|12:00am|1:00am|n@example.com|p@example.com|c|v|d"

    ''' <summary>Runs an action of the window; every message box that it shows is read, then closed.</summary>
    Friend Shared Function Messages(ByVal action As Action) As List(Of String)
        ' Filled by the Tick handler on the UI thread while the action runs, in the order the
        ' boxes are found.
        Dim shown As New List(Of String)
        ' A WinForms timer ticks through the message loop, so it still fires while a modal message
        ' box pumps messages inside the action. Using disposes it once the action returns, so it
        ' cannot close boxes opened later.
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick,
                Sub()
                    ' Message boxes are found by their runtime type name. ToList copies the
                    ' matches first because Close changes OpenForms during the loop.
                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                        ' The box's text is read from its private field msgbox_text by reflection.
                        ' If that field is absent, GetField returns Nothing and the call throws.
                        shown.Add(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                        ' Closing the box ends its modal loop, so the action resumes. An action
                        ' that shows two boxes in turn yields two entries.
                        box.Close()
                    Next
                End Sub
            closer.Start()
            ' Runs synchronously: the call returns only after each box the action opened has been
            ' closed.
            action()
        End Using
        ' An empty list means the action showed no box, which is how the tests check for silent
        ' success.
        Return shown
    End Function

    Friend Shared Function Lines(ByVal text As String) As String()
        ' Splitting on both CRLF and LF gives the same lines for either separator. A message that
        ' ends with a newline yields a trailing "" element, which the expected arrays include.
        Return text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
    End Function

    Friend Shared Function Opened() As frmMain
        Dim f As New frmMain
        ' Show creates the window handles and raises Load. DoEvents then processes queued messages
        ' before any assertion reads a field.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Fills the settings with valid values and adds one URL line, as a user would.</summary>
    Friend Shared Sub FillSettings(ByVal f As frmMain, ByVal logs As String, ByVal smtpPort As Integer, ByVal ParamArray urls() As String)
        ' Only the boxes are set here; the form's rules run only when Save or ValidateForm is
        ' called.
        f.txtLogsFolder.Text = logs
        f.txtSMTPServer.Text = "127.0.0.1"
        f.txtSMTPID.Text = "user"
        f.txtSMTPPassword.Text = "secret"
        f.txtFromAddress.Text = "from@example.com"
        f.txtReplyToAddress.Text = "reply@example.com"
        ' A watermark of 1 means the second failure in a row is past it, as ServiceTests U2 relies
        ' on.
        f.txtConcurentFailureWatermark.Text = "1"
        f.txtTimeout.Text = "5"
        f.txtInterval.Text = "150"
        ' The integer is converted implicitly to its decimal text, so 25 becomes "25".
        f.txtSMTPPort.Text = smtpPort
        ' urls may be empty, as in C6's first call, which leaves the list empty so validation
        ' reports it.
        f.lstUrls.Items.AddRange(urls)
    End Sub

    ''' <summary>
    ''' Expected UID piece for one serial file: its trimmed text, or "-1" when the file does not
    ''' exist.
    ''' </summary>
    Private Shared Function Serial(ByVal path As String) As String
        Return If(File.Exists(path), File.ReadAllText(path).Trim, "-1")
    End Function

    <Fact>
    Public Sub C1_OpenShowsTheUidOfTheThreeSerialsAndVerboseTrue()
        Using f = Opened()
            ' The UID is the board, machine-id and product pieces concatenated in that order, with
            ' no separator.
            Assert.Equal(Serial("/sys/class/dmi/id/board_serial") & Serial("/etc/machine-id") & Serial("/sys/class/dmi/id/product_serial"), f.txtUID.Text)
            Assert.Equal("true", f.cmbVerbose.Text)
        End Using
    End Sub

    <Fact>
    Public Sub C2_AFocusedFieldShowsItsTip()
        Using f = Opened()
            ' DoEvents lets the focus handler run and fill the tip box before the assertions.
            f.txtInterval.Focus()
            Application.DoEvents()
            Assert.StartsWith("Delay (in seconds) between checks.", f.txtToolTip.Text)
            Assert.True(f.pnlToolTip.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub C3_AddShowsEachEmptyFieldsLineThenAddsNineFields()
        Using f = Opened()
            ' With every box empty, one message lists a line per failing rule in this order. The
            ' empty URL fails both URL rules. The cookie fields have no rule.
            Assert.Equal({"URL Required", "HTTP:// or HTTPS:// Required to check URL", "Text to find cannot be blank",
                          "Exception Start Time Invalid.  Example: 12:00am", "Exception End Time Invalid.  Example: 12:00am",
                          "Valid email address required for Single Failure Notification",
                          "Valid email address required for Concurent Failure Notification", ""},
                         Lines(Messages(AddressOf f.btnAdd.PerformClick).Single))
            ' Nothing is added when validation fails.
            Assert.Empty(f.lstUrls.Items)
            f.txtURL.Text = "http://127.0.0.1/a?x=1&y=2"
            f.txtFindText.Text = "copyright"
            f.txtStartTime.Text = "12:00am"
            f.txtEndTime.Text = "1:00am"
            f.txtSingleFailureEmail.Text = "n@example.com"
            f.txtOutageEmail.Text = "p@example.com"
            f.txtCookieName.Text = "c"
            f.txtCookieValue.Text = "v"
            f.txtCookieDomain.Text = "d"
            ' A valid entry shows no message box.
            Assert.Empty(Messages(AddressOf f.btnAdd.PerformClick))
            Assert.Equal({Entry}, f.lstUrls.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub C4_ClearEmptiesTheNineEntryBoxesAndKeepsTheList()
        Using f = Opened()
            f.lstUrls.Items.Add(Entry)
            Dim boxes = {f.txtURL, f.txtFindText, f.txtStartTime, f.txtEndTime, f.txtSingleFailureEmail, f.txtOutageEmail, f.txtCookieName, f.txtCookieValue, f.txtCookieDomain}
            For Each box In boxes
                box.Text = "x"
            Next
            f.btnClear.PerformClick()
            Assert.All(boxes, Sub(box) Assert.Equal("", box.Text))
            Assert.Equal({Entry}, f.lstUrls.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub C5_DoubleClickRemovesTheSelectedLine()
        Using f = Opened()
            f.lstUrls.Items.AddRange({"first", "second"})
            f.lstUrls.SelectedIndex = 0
            ' The protected OnMouseDoubleClick is raised through reflection with two clicks at
            ' (5,5). The line removed is chosen by SelectedIndex, not by the click point, as the
            ' case with -1 shows.
            Dim doubleClick As Action = Sub() GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.lstUrls, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
            Assert.Empty(Messages(doubleClick))
            Assert.Equal({"second"}, f.lstUrls.Items.Cast(Of String))
            ' With nothing selected, RemoveAt(-1) fails and the error is shown; the list is kept.
            f.lstUrls.SelectedIndex = -1
            Assert.StartsWith("The following error occurred: ", Messages(doubleClick).Single)
            Assert.Equal({"second"}, f.lstUrls.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub C6_SaveRefusesAnInvalidFormThenWritesTheSettings()
        ' A randomly named temp folder keeps runs apart.
        Dim logs = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
        Dim saved = Path.Combine(logs, "urlExaminerConfig.xml")
        Using f = Opened()
            FillSettings(f, "", 25)
            f.txtSMTPPort.Text = "x25"
            ' Three rules fail: blank logs folder, non-numeric port and an empty list. Then come a
            ' blank line and "FILE NOT SAVED" in the same box.
            Assert.Equal({"Logs folder cannot be blank", "Email SMTP Port must be a numeric value", "You need to add at lease one URL to monitor", "", "FILE NOT SAVED"},
                         Lines(Messages(AddressOf f.SaveToolStripMenuItem.PerformClick).Single))
            ' The key box keeps the text it opened with, and that text is saved under KEY.
            Assert.Equal("<DEFAULT_LICENSE_KEY>", f.txtKey.Text)
            ' The second fill adds Entry to the list the failed save left empty.
            FillSettings(f, logs, 25, Entry)
            ' ValidateForm returns "" when every rule passes. WriteConfigFile then writes straight
            ' to the chosen path.
            Assert.Equal("", f.ValidateForm())
            f.WriteConfigFile(saved)
        End Using
        Dim root = XDocument.Load(saved).Root
        Assert.Equal("urlExaminer", root.Name.LocalName)
        ' The root's children are checked in order. LogsFolder gains a trailing "\". Verbose keeps
        ' its default "true". Websites' value is the text of its URL children, which here is just
        ' Entry.
        Assert.Equal({"LogsFolder=" & logs & "\", "SMTPServer=127.0.0.1", "SMTPUserID=user", "SMTPPassword=secret", "FromAddress=from@example.com",
                      "ReplyTo=reply@example.com", "ConcurentFailureWatermark=1", "WebpageTimeout=5", "LoopInterval=150", "SMTPPort=25",
                      "Verbose=true", "KEY=<DEFAULT_LICENSE_KEY>", "Websites=" & Entry},
                     root.Elements.Select(Function(e) e.Name.LocalName & "=" & e.Value))
        ' Websites holds one URL element per list line.
        Assert.Equal({"URL"}, root.Element("Websites").Elements.Select(Function(e) e.Name.LocalName))
    End Sub

    <Fact>
    Public Sub C7_OpenFillsEveryFieldAndReplacesTheUrlLines()
        Dim logs = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
        Dim saved = Path.Combine(logs, "urlExaminerConfig.xml")
        Using f = Opened()
            ' The second line leaves all three cookie fields empty, so it ends in "|||".
            FillSettings(f, logs, 2525, Entry, "http://127.0.0.1/b|ok|1:00pm|2:00pm|n@example.com|p@example.com|||")
            f.txtKey.Text = "KEYTEXT"
            f.cmbVerbose.SelectedItem = "false"
            f.WriteConfigFile(saved)
        End Using
        ' & is kept as &amp; in the list, so the file holds &amp;amp; and reads back as the same line.
        Assert.Contains("x=1&amp;amp;y=2", File.ReadAllText(saved))
        Using f = Opened()
            ' "kept" is absent from the expected list afterwards, so PopUrls replaces the list
            ' instead of appending to it.
            f.lstUrls.Items.Add("kept")
            ' PopFile fills the settings boxes and PopUrls fills the list, both from the same
            ' file.
            f.PopFile(saved)
            f.PopUrls(saved)
            ' The logs folder reads back with the "\" that saving added.
            Assert.Equal({logs & "\", "127.0.0.1", "user", "secret", "from@example.com", "reply@example.com", "2525", "150", "5", "1", "KEYTEXT", "false"},
                         {f.txtLogsFolder.Text, f.txtSMTPServer.Text, f.txtSMTPID.Text, f.txtSMTPPassword.Text, f.txtFromAddress.Text, f.txtReplyToAddress.Text,
                          f.txtSMTPPort.Text, f.txtInterval.Text, f.txtTimeout.Text, f.txtConcurentFailureWatermark.Text, f.txtKey.Text, f.cmbVerbose.Text})
            Assert.Equal({Entry, "http://127.0.0.1/b|ok|1:00pm|2:00pm|n@example.com|p@example.com|||"}, f.lstUrls.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub C8_ExitClosesTheWindow()
        Using f = Opened()
            f.ExitToolStripMenuItem.PerformClick()
            ' The Using block's own Dispose then runs on an already disposed form.
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub C9_OnlineHelpShowsTheErrorWhenTheSystemCannotOpenTheAddress()
        ' Mono 6.8 cannot hand a URL to the system (shared/HOST-NOTES.md), so the error path is what shows here.
        Using f = Opened()
            Assert.StartsWith("The following error occurred: ", Messages(AddressOf f.OnlineHelpToolStripMenuItem.PerformClick).Single)
        End Using
    End Sub

    <Fact>
    Public Sub C10_StartAndStopThroughTheServiceControlStandIn()
        Using f = Opened()
            ' The service table is Shared for the process, so status and mode outlive this test.
            ' Finally restores Manual, and the asserted calls leave the service Stopped.
            Try
                ' The first Start moves Stopped to Running; the second finds Running and says so.
                Assert.Equal({"URL Examiner Service Started"}, Messages(AddressOf f.StartServiceToolStripMenuItem.PerformClick))
                Assert.Equal({"URL Examiner Service already started"}, Messages(AddressOf f.StartServiceToolStripMenuItem.PerformClick))
                Assert.Equal({"URL Examiner Service Stopped"}, Messages(AddressOf f.StopServiceToolStripMenuItem.PerformClick))
                Assert.Equal({"URL Examiner Service already stopped"}, Messages(AddressOf f.StopServiceToolStripMenuItem.PerformClick))
                ' With Disabled set, Start is refused and the status stays Stopped, so Stop
                ' reports it as already stopped.
                f.SetServiceStartupType("Disabled")
                Assert.Equal({"Cannot start disabled service.  Change startup type to Manual or Automatic before starting"},
                             Messages(AddressOf f.StartServiceToolStripMenuItem.PerformClick))
                Assert.Equal({"URL Examiner Service already stopped"}, Messages(AddressOf f.StopServiceToolStripMenuItem.PerformClick))
            Finally
                f.SetServiceStartupType("Manual")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub C11_DisplayAndSetTheStartupType()
        Using f = Opened()
            Try
                Assert.Equal({"Manual"}, Messages(AddressOf f.DisplayStartupTypeToolStripMenuItem.PerformClick))
                ' The table stores "Auto" for "Automatic", yet Display shows "Automatic", so the
                ' window maps the stored mode back.
                Assert.Equal({"URL Examiner Service Set To Automatic"}, Messages(AddressOf f.AutomaticToolStripMenuItem.PerformClick))
                Assert.Equal({"Automatic"}, Messages(AddressOf f.DisplayStartupTypeToolStripMenuItem.PerformClick))
                Assert.Equal({"URL Examiner Service Set To Disabled"}, Messages(AddressOf f.DisabledToolStripMenuItem.PerformClick))
                Assert.Equal("Disabled", f.GetServiceStartupType())
                Assert.Equal({"URL Examiner Service Set To Manual"}, Messages(AddressOf f.ManualToolStripMenuItem.PerformClick))
                Assert.Equal("Manual", f.GetServiceStartupType())
            Finally
                ' Restores the Manual mode the other tests expect from the shared table.
                f.SetServiceStartupType("Manual")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Rules_ValidateUrlGivesOnlyTheWrongFieldsLines()
        Using f = Opened()
            f.txtURL.Text = "www.example.com"
            f.txtFindText.Text = "copyright"
            f.txtStartTime.Text = "12:00am"
            f.txtEndTime.Text = "soon"
            f.txtSingleFailureEmail.Text = "n@example.com"
            f.txtOutageEmail.Text = "p@example.com"
            ' Only the failing rules give lines: the URL lacks a scheme and "soon" is not a time.
            Assert.Equal({"HTTP:// or HTTPS:// Required to check URL", "Exception End Time Invalid.  Example: 12:00am", ""}, Lines(f.ValidateURL()))
            f.txtURL.Text = "HTTPS://www.example.com"
            f.txtEndTime.Text = "1:00am"
            Assert.Equal("", f.ValidateURL())
        End Using
    End Sub

    <Fact>
    Public Sub Rules_FormatLogsFolderAddsOneTrailingBackslash()
        ' FormatLogsFolder needs no shown window.
        Using f As New frmMain
            ' A "\" is added even to a slash-separated path, and a path that already ends in "\"
            ' is not given a second one.
            Assert.Equal("/var/log/urlExaminer\", f.FormatLogsFolder("/var/log/urlExaminer"))
            Assert.Equal("/var/log/urlExaminer\", f.FormatLogsFolder("/var/log/urlExaminer\"))
        End Using
    End Sub
End Class
