' Edits the XML settings file for the Windows service named urlExaminer, and starts, stops and
' sets the start mode of that service. Settings are typed into text boxes, and monitored sites are
' kept in lstUrls as pipe-delimited entries. Save runs ValidateForm and then WriteConfigFile. Open
' reads the same file back through PopFile (single settings) and then PopUrls (the Websites list),
' so element names must stay the same in the writer and both readers. The service menu items read
' or change the start mode through WMI Win32_Service queries, and start or stop the service
' through ServiceController.
Imports System.ServiceProcess
Imports System.Xml
Imports System.IO
Imports Microsoft.Win32
Imports System.Management


Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' WriteConfigFile writes cmbVerbose.SelectedItem.ToString, which would fail with no
        ' selection, so an item is selected before the user can reach Save.
        cmbVerbose.SelectedIndex = 0 'default to true
        ' The three serial strings are joined with no separator. Each one is the SerialNumber of
        ' the first WMI instance of the board, OS or BIOS class.
        txtUID.Text = GetMBSerial() & GetOSSerial() & GetBIOSSerial()

    End Sub
    ''' <summary>
    ''' Uses late-bound WMI through the "WinMgmts:" moniker and returns the SerialNumber of the
    ''' first Win32_BaseBoard instance; the Return inside the loop ends it at that first item. If
    ''' the class has no instances, the numeric -1 is converted to the function's String result,
    ''' giving "-1".
    ''' </summary>
    Public Function GetMBSerial() As String
        Dim Disk As String
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objitem As Object
        objWMIService = GetObject("WinMgmts:")
        objItems = objWMIService.InstancesOf("Win32_BaseBoard")

        For Each objitem In objItems
            Disk = objitem.SerialNumber
            Return Disk
        Next

        Return -1

    End Function
    ''' <summary>
    ''' Works the same way as GetMBSerial, reading the first Win32_OperatingSystem instance, and
    ''' gives "-1" when none is returned.
    ''' </summary>
    Public Function GetOSSerial() As String
        Dim Disk As String
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objitem As Object
        objWMIService = GetObject("WinMgmts:")
        objItems = objWMIService.InstancesOf("Win32_OperatingSystem")

        For Each objitem In objItems
            Disk = objitem.SerialNumber
            Return Disk
        Next

        Return -1

    End Function
    ''' <summary>
    ''' Works the same way as GetMBSerial, reading the first Win32_BIOS instance, and gives "-1"
    ''' when none is returned.
    ''' </summary>
    Public Function GetBIOSSerial() As String
        Dim Disk As String
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objitem As Object
        objWMIService = GetObject("WinMgmts:")
        objItems = objWMIService.InstancesOf("Win32_BIOS")

        For Each objitem In objItems
            Disk = objitem.SerialNumber
            Return Disk
        Next

        Return -1

    End Function
    ''' <summary>
    ''' Writes every setting as a child element of the urlExaminer root, and then the Websites list,
    ''' into a file that is created or overwritten at FullPath. A null encoding makes XmlTextWriter
    ''' use UTF-8. PopFile looks elements up by name, so their order here does not matter for
    ''' reading them back. Errors show a message box and are not rethrown, so the Save handler
    ''' cannot tell whether writing succeeded.
    ''' </summary>
    Public Sub WriteConfigFile(ByVal FullPath As String)
        Dim objXMLDoc As XmlTextWriter
        Dim i As Integer
        Try
            objXMLDoc = New XmlTextWriter(FullPath, Nothing)
            objXMLDoc.WriteStartDocument() ' Write XML header
            objXMLDoc.WriteStartElement("urlExaminer") 'All nodes are enclosed with in start and end element
            objXMLDoc.WriteStartElement("LogsFolder")
            ' The stored folder always ends in a backslash: "C:\temp\logs" is written as
            ' "C:\temp\logs\", and "C:\temp\logs\" is written unchanged.
            objXMLDoc.WriteString(FormatLogsFolder(txtLogsFolder.Text)) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("SMTPServer")
            objXMLDoc.WriteString(txtSMTPServer.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("SMTPUserID")
            objXMLDoc.WriteString(txtSMTPID.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("SMTPPassword")
            objXMLDoc.WriteString(txtSMTPPassword.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("FromAddress")
            objXMLDoc.WriteString(txtFromAddress.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("ReplyTo")
            objXMLDoc.WriteString(txtReplyToAddress.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("ConcurentFailureWatermark")
            objXMLDoc.WriteString(txtConcurentFailureWatermark.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("WebpageTimeout")
            objXMLDoc.WriteString(txtTimeout.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("LoopInterval")
            objXMLDoc.WriteString(txtInterval.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("SMTPPort")
            objXMLDoc.WriteString(txtSMTPPort.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("Verbose")
            ' The text written is the selected item's text. PopFile later tests it for exactly
            ' "true".
            objXMLDoc.WriteString(cmbVerbose.SelectedItem.ToString) ' Insert value for element
            objXMLDoc.WriteEndElement()

            objXMLDoc.WriteStartElement("KEY")
            ' When the box was blank, ValidateForm has already filled in a default key before this
            ' runs, because Save validates first. The file therefore never gets an empty KEY from
            ' this path.
            objXMLDoc.WriteString(txtKey.Text) ' Insert value for element
            objXMLDoc.WriteEndElement()

            ' Each list entry becomes one URL element. The whole pipe-delimited string built in
            ' btnAdd_Click is stored as that element's text, and PopUrls adds it back as a single
            ' list item.
            objXMLDoc.WriteStartElement("Websites")
            For i = 0 To lstUrls.Items.Count - 1 'populate the collection.
                objXMLDoc.WriteStartElement("URL")
                objXMLDoc.WriteString(lstUrls.Items(i).ToString) ' Insert value for element
                objXMLDoc.WriteEndElement()
            Next
            objXMLDoc.WriteEndElement()


            ' Closes the urlExaminer root. WriteEndDocument would also close any elements still
            ' open.
            objXMLDoc.WriteEndElement()
            objXMLDoc.WriteEndDocument()

            objXMLDoc.Flush()
            objXMLDoc.Close()
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Appends a backslash only when the last character is not one. Mid(Folder, Folder.Length)
    ''' returns that last character. An empty string would make Mid throw, because its start
    ''' position must be at least 1. Save reaches this only after ValidateForm has rejected a blank
    ''' folder.
    ''' </summary>
    Public Function FormatLogsFolder(ByVal Folder As String) As String
        If Mid(Folder, Folder.Length) = "\" Then
        Else
            Folder += "\"
        End If
        Return Folder
    End Function

    ''' <summary>
    ''' Process.Start with a web address hands it to the shell, which opens it in the default
    ''' browser. A failure to launch is shown and not rethrown.
    ''' </summary>
    Private Sub OnlineHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineHelpToolStripMenuItem.Click
        Try
            Process.Start("http://www.sitewatch.example")
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub

#Region " UI Stuff "
    ''' <summary>
    ''' Every handler in this region follows one pattern: when a field gains focus, put guidance for
    ''' that field into txtToolTip and make pnlToolTip visible. Adding a field means adding a
    ''' matching handler.
    ''' </summary>
    Private Sub txtLogsFolder_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogsFolder.GotFocus
        txtToolTip.Text = "Path to the folder to use for log files.  This folder needs to exist or the service will not start.  Additionally, some locations (such as C:\Program Files) require additional Windows security settings to allow a Windows service to write to the directory.  Default Setting: C:\temp\URLExaminerLogs\"

        pnlToolTip.Show()
    End Sub
    Private Sub txtSMTPServer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMTPServer.GotFocus
        txtToolTip.Text = "The mail server for sending notifications.  For example: mail.myisp.com or smtp.myisp.com."

        pnlToolTip.Show()
    End Sub
    Private Sub txtSMTPID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMTPID.GotFocus
        txtToolTip.Text = "User ID required to send email (many times your full email address or just the first part)"

        pnlToolTip.Show()
    End Sub
    Private Sub txtSMTPPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMTPPassword.GotFocus
        txtToolTip.Text = "Password for your email account"

        pnlToolTip.Show()
    End Sub
    Private Sub txtFromAddress_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFromAddress.GotFocus
        txtToolTip.Text = "Email address to use for sending email.  This needs to match up with the email account information entered above."

        pnlToolTip.Show()
    End Sub
    Private Sub txtReplyToAddress_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReplyToAddress.GotFocus
        txtToolTip.Text = "Reply to email address.  This is typically the same as the from email address but can be different if you want to reply to a different address"

        pnlToolTip.Show()
    End Sub
    Private Sub txtConcurentFailureWatermark_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConcurentFailureWatermark.GotFocus
        txtToolTip.Text = "This is the number of times a URL has to fail to load concurrently before it is considered an outage.  This notification will use the outage notification email address (typically a pager or mobile phone text message"

        pnlToolTip.Show()
    End Sub
    Private Sub txtTimeout_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeout.GotFocus
        txtToolTip.Text = "How long (in seconds) to wait for a page to load before failing.  Default setting: 60 Seconds"

        pnlToolTip.Show()
    End Sub
    Private Sub txtInterval_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterval.GotFocus
        txtToolTip.Text = "Delay (in seconds) between checks.  The system will count the specified number of seconds before checking the list of URLs.  Default setting: 150"

        pnlToolTip.Show()
    End Sub
    Private Sub txtSMTPPort_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMTPPort.GotFocus
        txtToolTip.Text = "The port used to send email.  Typically this is 25."

        pnlToolTip.Show()
    End Sub
    Private Sub cmbVerbose_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVerbose.GotFocus
        txtToolTip.Text = "If set to true the system will log the maximum amount of information.  If set to false the system will log the minimal amount of information.  Typically verbose logging is set to true when setting up or troubleshooting the service.  This is typically turned to false when in production to minimize log file sizes. "

        pnlToolTip.Show()
    End Sub
    Private Sub txtKey_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKey.GotFocus
        txtToolTip.Text = "This is used to determine number of licenses purchased.  Leave blank unless you have purchased a license and received the encrypted key.  Leaving blank will use the default key which will allow you to monitor a single URL, purchase a license to monitor multiple URLs from www.sitewatch.example."

        pnlToolTip.Show()
    End Sub


    Private Sub txtURL_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtURL.GotFocus
        txtToolTip.Text = "Complete URL to check (including HTTP://) for instance: http://www.sitewatch.example"

        pnlToolTip.Show()
    End Sub
    Private Sub txtFindText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFindText.GotFocus
        txtToolTip.Text = "Text that should always come up on this page.  Many times the word copyright is used  If this text is not found the page is considered down. Note: the text is case sensitive"

        pnlToolTip.Show()
    End Sub
    Private Sub txtStartTime_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartTime.GotFocus
        txtToolTip.Text = "If there is a time that you don't want to be paged (such as during a backup that may cause timeouts), this is the start of that time.  If you don't want an exception time, enter 12:00am for the start and end time. "

        pnlToolTip.Show()
    End Sub
    Private Sub txtEndTime_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndTime.GotFocus
        txtToolTip.Text = "If there is a time that you don't want to be paged (such as during a backup that may cause timeouts), this is the end of that time.  If you don't want an exception time, enter 12:00am for the start and end time. "

        pnlToolTip.Show()
    End Sub
    Private Sub txtSingleFailureEmail_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSingleFailureEmail.GotFocus
        txtToolTip.Text = "Each individual failure will be sent to this email address for you to analise."

        pnlToolTip.Show()
    End Sub
    Private Sub txtOutageEmail_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutageEmail.GotFocus
        txtToolTip.Text = "Outage failures are sent to this email address (typically a pager or mobile phone text message)"

        pnlToolTip.Show()
    End Sub
    Private Sub txtCookieName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCookieName.GotFocus
        txtToolTip.Text = "If a cookie is required, enter the name here.  Many times (such as a shopping cart page) a cookie is required for the page to load.  If this is not required, leave blank."

        pnlToolTip.Show()
    End Sub
    Private Sub txtCookieValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCookieValue.GotFocus
        txtToolTip.Text = "If a cookie is required (See Cookie Name), enter the value here othewise leave blank."

        pnlToolTip.Show()
    End Sub
    Private Sub txtCookieDomain_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCookieDomain.GotFocus
        txtToolTip.Text = "If a cookie is required (See Cookie Name), enter the cookie domain here othewise leave blank."

        pnlToolTip.Show()
    End Sub
#End Region
    ''' <summary>
    ''' Builds one monitored-site entry from nine fields joined by "|", in this order: URL, text to
    ''' find, exception start, exception end, single-failure email, outage email, cookie name,
    ''' cookie value, cookie domain. The same entry can be added more than once. The input fields
    ''' keep their values after adding; btnClear_Click empties them.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim URL As String
        Dim ErrMessage As String
        Try
            ' The list keeps each URL with & already turned into &amp;. WriteString escapes it
            ' again, so the file holds &amp;amp;, and reading InnerText back yields &amp;. A saved
            ' and reopened item therefore matches the one added here.
            URL = Replace(txtURL.Text, "&", "&amp;")
            ' Validation reads the text boxes directly, so it checks the URL as typed and not the
            ' escaped copy held in URL.
            ErrMessage = ValidateURL()
            If ErrMessage = "" Then
                lstUrls.Items.Add(URL & "|" & txtFindText.Text & "|" & txtStartTime.Text & "|" & txtEndTime.Text & "|" & txtSingleFailureEmail.Text & "|" & txtOutageEmail.Text & "|" & txtCookieName.Text & "|" & txtCookieValue.Text & "|" & txtCookieDomain.Text)
            Else
                MsgBox(ErrMessage)
            End If
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Collects every problem found as one line of a single message. An empty result means the
    ''' entry is acceptable. A blank URL, for example, yields two lines: "URL Required" and the
    ''' scheme message.
    ''' </summary>
    Public Function ValidateURL() As String
        Dim sb As New System.Text.StringBuilder
        If Trim(txtURL.Text) = "" Then sb.AppendLine("URL Required")
        If InStr(LCase(txtURL.Text), "http://") = 0 And InStr(LCase(txtURL.Text), "https://") = 0 Then sb.AppendLine("HTTP:// or HTTPS:// Required to check URL")
        If Trim(txtFindText.Text) = "" Then sb.AppendLine("Text to find cannot be blank")
        ' IsDate accepts time-only text such as "12:00am". A blank time fails, so both exception
        ' times must always be filled in.
        If IsDate(txtStartTime.Text) = False Then sb.AppendLine("Exception Start Time Invalid.  Example: 12:00am")
        If IsDate(txtEndTime.Text) = False Then sb.AppendLine("Exception End Time Invalid.  Example: 12:00am")
        ' The email fields are only checked for being non-blank; no address format is tested.
        If Trim(txtSingleFailureEmail.Text) = "" Then sb.AppendLine("Valid email address required for Single Failure Notification")
        If Trim(txtOutageEmail.Text) = "" Then sb.AppendLine("Valid email address required for Concurent Failure Notification")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Empties only the fields used to build one site entry. Service settings and lstUrls are left
    ''' as they are.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtURL.Text = ""
        txtFindText.Text = ""
        txtStartTime.Text = ""
        txtEndTime.Text = ""
        txtSingleFailureEmail.Text = ""
        txtOutageEmail.Text = ""
        txtCookieName.Text = ""
        txtCookieValue.Text = ""
        txtCookieDomain.Text = ""
    End Sub

    ''' <summary>
    ''' Double-clicking removes the selected entry at once, with no confirmation. Any exception from
    ''' the removal is shown in a message box.
    ''' </summary>
    Private Sub lstUrls_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstUrls.MouseDoubleClick
        Try
            If lstUrls.Items.Count > 0 Then
                Dim i As Integer = lstUrls.SelectedIndex
                lstUrls.Items.RemoveAt(i)
            End If
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Validation runs before the save dialog opens, so an invalid form never prompts for a file.
    ''' Cancelling the dialog writes nothing.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            Dim ErrMsg As String = ValidateForm()
            If ErrMsg = "" Then
                If SaveFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                    WriteConfigFile(SaveFile.FileName)
                End If
            Else
                MsgBox(ErrMsg & vbCrLf & "FILE NOT SAVED")
            End If
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Returns all problems as newline-separated lines; an empty string means the form can be
    ''' saved. When the key box is blank, this also fills it in, so validating changes the form. If
    ''' an exception occurs, its message is shown here and also returned. Because the result is then
    ''' non-empty, Save shows it again and does not save.
    ''' </summary>
    Public Function ValidateForm() As String
        Try
            Dim sb As New System.Text.StringBuilder
            'log folder
            If Trim(txtLogsFolder.Text) = "" Then
                sb.AppendLine("Logs folder cannot be blank")
            Else
                ' Checks that the folder exists on this machine at save time, using the text as
                ' typed, with or without a trailing backslash. A path with invalid characters
                ' makes the constructor throw, and the Catch below turns that into the returned
                ' error.
                Dim TestFolder As New DirectoryInfo(txtLogsFolder.Text)
                If TestFolder.Exists = False Then
                    sb.AppendLine("Logs folder does not exist")
                End If
            End If

            'smtp server
            If Trim(txtSMTPServer.Text) = "" Then sb.AppendLine("Email SMTP Server cannot be blank")
            If Trim(txtSMTPID.Text) = "" Then sb.AppendLine("Email ID cannot be blank")
            If Trim(txtSMTPPassword.Text) = "" Then sb.AppendLine("Email Password cannot be blank")
            If Trim(txtFromAddress.Text) = "" Then sb.AppendLine("Email From Address cannot be blank")
            If Trim(txtReplyToAddress.Text) = "" Then sb.AppendLine("Email Reply To Address cannot be blank")
            ' IsNumeric also accepts values such as "1.5" or "-5". This field, the timeout, the
            ' interval and the port are therefore only known to parse as numbers; their ranges are
            ' not checked.
            If Trim(txtConcurentFailureWatermark.Text) = "" Then
                sb.AppendLine("Concurent Failure Watermark cannot be blank")
            ElseIf IsNumeric(txtConcurentFailureWatermark.Text) = False Then
                sb.AppendLine("Concurent Failure Watermark must be a numeric value")
            End If
            If Trim(txtTimeout.Text) = "" Then
                sb.AppendLine("Webpage Load Timeout cannot be blank")
            ElseIf IsNumeric(txtTimeout.Text) = False Then
                sb.AppendLine("Webpage Load Timeout must be a numeric value")
            End If
            If Trim(txtInterval.Text) = "" Then
                sb.AppendLine("Loop Interval cannot be blank")
            ElseIf IsNumeric(txtInterval.Text) = False Then
                sb.AppendLine("Loop Interval must be a numeric value")
            End If
            If Trim(txtSMTPPort.Text) = "" Then
                sb.AppendLine("Email SMTP Port cannot be blank")
            ElseIf IsNumeric(txtSMTPPort.Text) = False Then
                sb.AppendLine("Email SMTP Port must be a numeric value")
            End If

            If Trim(txtKey.Text) = "" Then txtKey.Text = "<DEFAULT_LICENSE_KEY>"

            ' Requires at least one site entry. The number of entries is not compared with the key
            ' here.
            If lstUrls.Items.Count < 1 Then 'no urls
                sb.AppendLine("You need to add at lease one URL to monitor")
            End If

            Return sb.ToString
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
            Return ex.Message
        End Try
    End Function

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Scans every service that WMI reports and matches the one whose Name is exactly
    ''' "urlExaminer". A StartMode of "Auto" is returned as "Automatic", so the text matches the
    ''' names that the menu passes to SetServiceStartupType. Other modes, such as "Manual" or
    ''' "Disabled", are returned unchanged. The not-found and error results are plain strings;
    ''' StartServiceToolStripMenuItem_Click only compares the result with "Disabled".
    ''' </summary>
    Public Function GetServiceStartupType() As String
        Try
            Dim oq As ObjectQuery = New ObjectQuery("select * from Win32_Service")
            Dim query As ManagementObjectSearcher = New ManagementObjectSearcher(oq)
            Dim queryCollection As ManagementObjectCollection = query.Get()

            Dim m As ManagementObject
            For Each m In queryCollection
                If m("Name").ToString = "urlExaminer" Then
                    If m.Properties("startmode").Value = "Auto" Then
                        Return "Automatic"
                    Else
                        Return m.Properties("startmode").Value
                    End If
                End If
            Next
            Return "URL Examiner Service Not Found"

        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
            Return "URL Examiner Error"
        End Try
    End Function
    ''' <summary>
    ''' Finds the urlExaminer service the same way as GetServiceStartupType and calls WMI's
    ''' Win32_Service.ChangeStartMode with the requested mode as its only argument. The Exit Sub
    ''' stops the scan after the first match. Reaching the end of the loop means no service had that
    ''' name.
    ''' </summary>
    Public Sub SetServiceStartupType(ByVal Type As String)
        Try
            Dim oq As ObjectQuery = New ObjectQuery("select * from Win32_Service")
            Dim query As ManagementObjectSearcher = New ManagementObjectSearcher(oq)
            Dim queryCollection As ManagementObjectCollection = query.Get()
            Dim mo As ManagementObject
            For Each mo In queryCollection
                If mo("Name").ToString = "urlExaminer" Then
                    Dim args(0) As String 'The variable that will hold our arguments, this one is just for changing the start mode of the service.
                    args(0) = Type ' Here we set the argument to the requested start mode (Automatic, Manual, Disabled etc.)
                    Dim Results As Object = mo.InvokeMethod("ChangeStartMode", args) ' calling the method to perform the change.
                    ' ChangeStartMode returns 0 on success. Any other return code is reported as a
                    ' failure.
                    If Results.ToString <> 0 Then MsgBox("Error Changing Startup Type")
                    Exit Sub
                End If
            Next
            MsgBox("URL Examiner Service Not Found")

        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Refuses to start a disabled service, using the WMI start mode. Otherwise it sends a start
    ''' request only when the service is Stopped; any other state, including pending or paused, gets
    ''' the "already started" message. A new controller is created on each click, so the status is
    ''' read fresh. Start does not wait for the service to reach Running before the message appears.
    ''' </summary>
    Private Sub StartServiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartServiceToolStripMenuItem.Click
        Try
            If GetServiceStartupType() = "Disabled" Then
                MsgBox("Cannot start disabled service.  Change startup type to Manual or Automatic before starting")
            Else
                Dim sc As New ServiceController("urlExaminer")
                If sc.Status.Equals(ServiceProcess.ServiceControllerStatus.Stopped) Then
                    sc.Start()
                    MsgBox("URL Examiner Service Started")
                Else
                    MsgBox("URL Examiner Service already started")
                End If
            End If
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a stop request only when the service is Running; every other state is reported as
    ''' already stopped. Stop returns without waiting for the service to finish stopping.
    ''' </summary>
    Private Sub StopServiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopServiceToolStripMenuItem.Click
        Try
            Dim sc As New ServiceController("urlExaminer")
            If sc.Status.Equals(ServiceProcess.ServiceControllerStatus.Running) Then
                sc.Stop()
                MsgBox("URL Examiner Service Stopped")
            Else
                MsgBox("URL Examiner Service already stopped")
            End If
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the mode text from GetServiceStartupType, or its not-found or error text.
    ''' </summary>
    Private Sub DisplayStartupTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayStartupTypeToolStripMenuItem.Click
        MsgBox(GetServiceStartupType())
    End Sub

    ''' <summary>
    ''' The confirmation appears after SetServiceStartupType returns, whether or not that call
    ''' showed an error of its own.
    ''' </summary>
    Private Sub AutomaticToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticToolStripMenuItem.Click
        SetServiceStartupType("Automatic")
        MsgBox("URL Examiner Service Set To Automatic")
    End Sub

    Private Sub ManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualToolStripMenuItem.Click
        SetServiceStartupType("Manual")
        MsgBox("URL Examiner Service Set To Manual")
    End Sub

    Private Sub DisabledToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisabledToolStripMenuItem.Click
        SetServiceStartupType("Disabled")
        MsgBox("URL Examiner Service Set To Disabled")
    End Sub
    ''' <summary>
    ''' Fills the single-value settings from the file's urlExaminer root; the URL list is loaded
    ''' separately by PopUrls. oNode("Name") returns the first child element with that name. If an
    ''' element is missing, reading its InnerText throws and the error is shown. Boxes filled before
    ''' that element keep their new values, and the remaining boxes keep their old ones.
    ''' </summary>
    Public Sub PopFile(ByVal Path As String)
        Try
            Dim oNode As XmlNode
            Dim oNodeList As XmlNodeList
            Dim oDoc As New XmlDocument()
            ' With no resolver, loading does not fetch external resources such as DTDs or entity
            ' files that the XML refers to.
            oDoc.XmlResolver = Nothing
            oDoc.Load(Path)
            oNodeList = oDoc.SelectNodes("/urlExaminer")
            For Each oNode In oNodeList
                txtLogsFolder.Text = oNode("LogsFolder").InnerText
                txtSMTPServer.Text = oNode("SMTPServer").InnerText
                txtSMTPID.Text = oNode("SMTPUserID").InnerText
                txtSMTPPassword.Text = oNode("SMTPPassword").InnerText
                txtFromAddress.Text = oNode("FromAddress").InnerText
                txtReplyToAddress.Text = oNode("ReplyTo").InnerText
                txtSMTPPort.Text = oNode("SMTPPort").InnerText
                txtInterval.Text = oNode("LoopInterval").InnerText
                txtTimeout.Text = oNode("WebpageTimeout").InnerText
                txtConcurentFailureWatermark.Text = oNode("ConcurentFailureWatermark").InnerText
                txtKey.Text = oNode("KEY").InnerText
                ' The comparison is exact and case-sensitive: "true" selects true, and any other
                ' text, including "True" or an empty value, selects false.
                If oNode("Verbose").InnerText = "true" Then
                    cmbVerbose.SelectedItem = "true"
                Else
                    cmbVerbose.SelectedItem = "false"
                End If
            Next
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the file a second time and adds each child node of Websites as one list entry, using
    ''' its text. Each stored entry comes back as the same pipe-delimited string that was saved.
    ''' </summary>
    Public Sub PopUrls(ByVal Path As String)
        Try
            Dim oNode As XmlNode
            Dim oNodeList As XmlNodeList
            Dim oDoc As New XmlDocument()
            Dim i As Integer
            oDoc.XmlResolver = Nothing
            oDoc.Load(Path)
            lstUrls.Items.Clear() 'the opened file's URLs replace those shown; a file that fails to load leaves them.
            ' The path matches Websites only directly under the root. A file without that element
            ' still clears the list, leaving it empty.
            oNodeList = oDoc.SelectNodes("/urlExaminer/Websites")
            For Each oNode In oNodeList
                For i = 0 To oNode.ChildNodes.Count - 1 'populate the collection.
                    lstUrls.Items.Add(oNode.ChildNodes.Item(i).InnerText)
                Next
            Next
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' PopFile and PopUrls each load the file and catch their own errors. A file with a missing
    ''' setting can therefore still fill the URL list, and a file that cannot be parsed shows two
    ''' error messages, one from each.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Try
            If OpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                PopFile(OpenFile.FileName)
                PopUrls(OpenFile.FileName)
            End If
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message)
        End Try
    End Sub
End Class
