Imports System
Imports System.Timers
Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Net.Mail
Imports System.Configuration
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class urlExaminer
    Inherits System.ServiceProcess.ServiceBase
    Private Key As String = ""
    Private ValidKey As Boolean = False
    Private NumLisc As Integer = 1
    Private UID As String = ""
    Private Verbose As String = "false" 'if true then writes extra information to the logs file.
    Private LogsFolder As String 'path to log file
    Private myCollection As New Collection 'holds a collection of SiteClass objects populated from a XML file.
    Private Running As Boolean = True 'is the service running?
    'Globals to hold the values from the configuration file.
    Private SMTPServerName As String 'Server to send mail thrue
    Private SMTPUserID As String 'Server userid
    Private SMTPPassword As String 'Server password
    Private FromAddress As String 'Alert from email address. Typically urlExaminer@company.example
    Private ReplyTo As String 'Who replys to go to.
    Private NotifyAddress As String 'The email address which SiteNotifyEmail will override
    Private SMTPPort As Integer 'Port number for mail server
    Private LoopInterval As Integer 'How often to check the sites
    Private WebpageTimeout As Integer 'Timeout for webpage reads
    Private ConcurentFailureWatermark As Integer 'Failure threshold to begin alerting via email
    Private PagerAddress As String 'Email gateway for text messages to pagers or mobile phones
    Protected tmrMain As System.Timers.Timer

    'allows you to set a cookie within the requested page.
    'initially written to provide the ability to monitor an IBM Workplace Web Content v2 website by allowing you to set
    'the WCMDesignMode=edit cookie.
    Public Function ReadWebPage(ByVal URL As String, Optional ByVal CookieName As String = "CookieName", Optional ByVal CookieValue As String = "CookieValue", Optional ByVal CookieDomain As String = "CookieDomain") As String
        Dim myCook As New Cookie
        If CookieName = "" Then
            CookieName = "CookieName"
        End If
        If CookieValue = "" Then
            CookieValue = "CookieValue"
        End If
        If CookieDomain = "" Then
            CookieDomain = "CookieDomain"
        End If
        Try
            Dim WebReq As HttpWebRequest = WebRequest.Create(URL)
            Dim myContainer As New System.Net.CookieContainer
            myCook.Name = CookieName
            myCook.Value = CookieValue
            myCook.Domain = CookieDomain
            myContainer.Add(myCook)
            WebReq.CookieContainer = myContainer
            WebReq.Timeout = WebpageTimeout * 1000 'WebpageTimeout is in seconds.
            Dim WebResp As HttpWebResponse = WebReq.GetResponse()
            Dim myReader As StreamReader = New StreamReader(WebResp.GetResponseStream)
            Dim PageText As String = myReader.ReadToEnd
            WebResp.Close() 'hands the connection back; unclosed responses stall every request after the second.
            ReadWebPage = PageText
        Catch myErr As Exception
            WriteLog(LogsFolder, "(ReadWebPage) - " & myErr.Message)
            ReadWebPage = myErr.Message
        End Try
    End Function
    'reads the xml configuration file and populates myCollection which holds instances of SiteClass objects representing
    'individual hosts and the various values which are used to monitor them.
    Public Sub GetSites()
        Dim cnt As Integer = 0
        Try
            Dim myDoc As New XmlDocument
            myDoc.Load(My.Application.Info.DirectoryPath & "\urlExaminerConfig.xml")
            Dim objNodeList As XmlNodeList = myDoc.SelectNodes("/urlExaminer/Websites")
            For Each objNode As XmlNode In objNodeList
                For i As Integer = 0 To objNode.ChildNodes.Count - 1
                    cnt += 1
                    If cnt > NumLisc Then
                        WriteLog(LogsFolder, "Note ***** More URLS defined than liscenced for, some URLS will not be monitored. *****")
                        Exit For
                    End If
                    Dim holder() As String = Split(objNode.ChildNodes.Item(i).InnerText, "|")
                    Dim mySite As New SiteClass
                    mySite.SiteName = holder(0)
                    mySite.CurrentFailureCount = 0
                    mySite.SiteKeyword = holder(1)
                    mySite.IgnoreNotifyStartTime = holder(2)
                    mySite.IgnoreNotifyEndTime = holder(3)
                    mySite.SiteNotifyEmail = holder(4)
                    mySite.SitePagerEmail = holder(5)
                    mySite.CookieName = holder(6)
                    mySite.CookieValue = holder(7)
                    mySite.CookieDomain = holder(8)
                    myCollection.Add(mySite, objNode.ChildNodes.Item(i).InnerText)
                    If LCase(Verbose) = "true" Then
                        WriteLog(LogsFolder, "*************************************************")
                        WriteLog(LogsFolder, "URL: " & holder(0))
                        WriteLog(LogsFolder, "Site Keyword: " & holder(1))
                        WriteLog(LogsFolder, "Ignore Notify Start Time: " & holder(2))
                        WriteLog(LogsFolder, "Ignore Notify End Time: " & holder(3))
                        WriteLog(LogsFolder, "Site Notify Email: " & holder(4))
                        WriteLog(LogsFolder, "Site Pager Email: " & holder(5))
                        WriteLog(LogsFolder, "Cookie Name: " & holder(6))
                        WriteLog(LogsFolder, "Cookie Value: " & holder(7))
                        WriteLog(LogsFolder, "Cookie Domain: " & holder(8))
                        WriteLog(LogsFolder, "*************************************************")
                        WriteLog(LogsFolder, " ")
                    End If

                Next
            Next
        Catch myErr As Exception
            WriteLog(LogsFolder, "(GetSettings) - " & myErr.Message)
        End Try

    End Sub
    'check to see if the liscense key has a valid UID.
    Public Sub PopValidKey()
        Dim Decoded As String = ""
        Try
            Decoded = TripleDESDecode(Key, "kdcsa")
        Catch myErr As Exception 'a key that cannot be decoded is an invalid key.
        End Try
        If InStr(Decoded, UID) = 0 Then
            ValidKey = False
            WriteLog(LogsFolder, "Invalid Key - Only the first URL will be monitored.")
        Else
            ValidKey = True
            WriteLog(LogsFolder, "Valid Key")
        End If
    End Sub
    'after determining that the KEY is valid with the PopValidKey above
    'determins the number of URLS which will be monitored based on this key.
    Public Sub PopNumLisc()
        Dim holder() As String = Split(TripleDESDecode(Key, "kdcsa"), "|||||")
        NumLisc = holder(1)
        WriteLog(LogsFolder, holder(1) & " Valid Liscences")
    End Sub
    'Reads teh configuration file, popuplates the various values from said configuration file
    'into global varibles, if verbose flag is set to true, write values to log file.
    Public Sub GetSettings()
        Try
            Dim myDoc As New XmlDocument
            myDoc.Load(My.Application.Info.DirectoryPath & "\urlExaminerConfig.xml")
            Dim objNodeList As XmlNodeList = myDoc.SelectNodes("/urlExaminer")
            For Each objNode As XmlNode In objNodeList
                LogsFolder = objNode.Item("LogsFolder").InnerText
                SMTPServerName = objNode.Item("SMTPServer").InnerText
                SMTPUserID = objNode.Item("SMTPUserID").InnerText
                SMTPPassword = objNode.Item("SMTPPassword").InnerText
                FromAddress = objNode.Item("FromAddress").InnerText
                ReplyTo = objNode.Item("ReplyTo").InnerText
                SMTPPort = objNode.Item("SMTPPort").InnerText
                LoopInterval = objNode.Item("LoopInterval").InnerText
                WebpageTimeout = objNode.Item("WebpageTimeout").InnerText
                ConcurentFailureWatermark = objNode.Item("ConcurentFailureWatermark").InnerText
                Key = objNode.Item("KEY").InnerText
                Verbose = objNode.Item("Verbose").InnerText
            Next
            If LCase(Verbose) = "true" Then 'dump all information from the file.
                WriteLog(LogsFolder, " ")
                WriteLog(LogsFolder, "*************************************************")
                WriteLog(LogsFolder, "Logs Folder: " & LogsFolder)
                WriteLog(LogsFolder, "SMTP Server Name: " & SMTPServerName)
                WriteLog(LogsFolder, "SMTP User ID: " & SMTPUserID)
                WriteLog(LogsFolder, "SMTP Password: ********")
                WriteLog(LogsFolder, "From Address: " & FromAddress)
                WriteLog(LogsFolder, "Reply To: " & ReplyTo)
                WriteLog(LogsFolder, "SMTP Port: " & SMTPPort)
                WriteLog(LogsFolder, "Loop Interval: " & LoopInterval)
                WriteLog(LogsFolder, "Web Page Timeout: " & WebpageTimeout)
                WriteLog(LogsFolder, "Concurent Failure Watermark: " & ConcurentFailureWatermark)
                WriteLog(LogsFolder, "KEY: " & Key)
                WriteLog(LogsFolder, "Verbose: " & Verbose)
                WriteLog(LogsFolder, "*************************************************")
                WriteLog(LogsFolder, " ")
            End If
        Catch myErr As Exception
            WriteLog(LogsFolder, "(GetSettings) - " & myErr.Message)
        End Try
    End Sub
    'simple write to log file function
    'root folder is passed in by the global LogsFolder value set in the GetSettings function.
    'sole parameter Entry is the string to be written.
    'log files are named urlExaminer-Year-Month-Day.log
    Public Sub WriteLog(ByVal LogFolder As String, ByVal Entry As String)
        Dim strWrite As StreamWriter
        strWrite = File.AppendText(LogFolder & "urlExaminer-" & Year(Now).ToString & "-" & Month(Now).ToString & "-" & Day(Now).ToString & ".log")
        strWrite.WriteLine(DateAndTime.Now.ToString & vbTab & Entry)
        strWrite.Close()
        strWrite.Dispose()
    End Sub
    'pops the myCollection collection with SiteClass objects and tests the site.
    Public Sub CheckSites()
        'holder is used Strings to hold the values from the web page read
        Dim ClassHolder As SiteClass
        For Each ClassHolder In myCollection
            Dim holder As String = ReadWebPage(ClassHolder.SiteName, ClassHolder.CookieName, ClassHolder.CookieValue, ClassHolder.CookieDomain)
            If InStr(holder, ClassHolder.SiteKeyword) > 0 Then 'Keyword found, site online.
                ClassHolder.CurrentFailureCount = 0
                ClassHolder.EmailFailureCount = 0
                If LCase(Verbose) Then
                    WriteLog(LogsFolder, Now.ToString & vbTab & ClassHolder.SiteName & vbTab & Now & vbTab & "Online" & vbTab & "Current Failures/Total Failure Count: " & ClassHolder.CurrentFailureCount & "/" & ClassHolder.TotalFailureCount)
                End If
            Else
                'Keyword NOT Found, site is down, begining to watch for extended downtime...
                ClassHolder.CurrentFailureCount += 1 'increment the failure count.
                ClassHolder.TotalFailureCount += 1
                ClassHolder.EmailFailureCount += 1
                'log offline
                WriteLog(LogsFolder, Now.ToString & vbTab & ClassHolder.SiteName & vbTab & Now & vbTab & "Offline" & vbTab & "Concurent Failures/Total Failure Count: " & ClassHolder.CurrentFailureCount & "/" & ClassHolder.TotalFailureCount)
                'send a single failure email, this should only go out to the development team typically
                SendMail(FromAddress, ReplyTo, ClassHolder.SiteNotifyEmail, "urlExaminer:<Warning Single Failure><" & ClassHolder.SiteName & "> " & Now() & " Concurent Failures/Total Failure Count: " & ClassHolder.CurrentFailureCount & "/" & ClassHolder.TotalFailureCount, holder, True)
                'we must have a failure count before we should send out email and text messages.
                If ClassHolder.CurrentFailureCount > ConcurentFailureWatermark Then
                    'check to see if we are sending out alerts at this time or not.
                    'a window that ends before it starts runs across midnight.
                    If (Now.ToLongTimeString > ClassHolder.IgnoreNotifyStartTime And Now.ToLongTimeString < ClassHolder.IgnoreNotifyEndTime) Or (ClassHolder.IgnoreNotifyStartTime > ClassHolder.IgnoreNotifyEndTime And (Now.ToLongTimeString > ClassHolder.IgnoreNotifyStartTime Or Now.ToLongTimeString < ClassHolder.IgnoreNotifyEndTime)) Then
                        ClassHolder.EmailFailureCount = 0
                    Else
                        'ok, we are now sending out emails... and even text messages :*(
                        'first the text message
                        SendMail(FromAddress, ReplyTo, ClassHolder.SitePagerEmail, "urlExaminer:<" & ClassHolder.SiteName & "> " & Now(), "urlExaminer:<" & ClassHolder.SiteName & "> " & Now(), False)
                        'then email
                        SendMail(FromAddress, ReplyTo, ClassHolder.SiteNotifyEmail, "urlExaminer:<Site Offline><" & ClassHolder.SiteName & "> " & Now(), holder, True)
                        ClassHolder.EmailFailureCount = 0
                        ClassHolder.CurrentFailureCount = 0
                    End If
                End If
            End If
        Next
        ClassHolder = Nothing
    End Sub

    'start processing 
    Protected Overloads Overrides Sub OnStart(ByVal args() As String)
        Try
            GetSettings()
            UID = GetMBSerial() & GetOSSerial() & GetBIOSSerial()
            WriteLog(LogsFolder, "UID: " & UID)
            PopValidKey()
            If ValidKey = True Then
                PopNumLisc()
            Else
                NumLisc = 1
            End If
            GetSites()
            tmrMain = New System.Timers.Timer
            AddHandler tmrMain.Elapsed, AddressOf tmrMain_Elapsed
            tmrMain.Interval = LoopInterval * 1000 'LoopInterval is in seconds.
            tmrMain.Enabled = True
            tmrMain.Start()
            WriteLog(LogsFolder, "Service Start")
        Catch myErr As Exception
            WriteLog(LogsFolder, "(OnStart) - " & myErr.Message)
        End Try
    End Sub

    'timer event to watch the sites.
    Protected Sub tmrMain_Elapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        If Not Threading.Monitor.TryEnter(myCollection) Then Exit Sub 'the last check is still running; skip this one.
        Try
            WriteLog(LogsFolder, "************** Start Check Sites **************")
            CheckSites()
            WriteLog(LogsFolder, "************** Finish Check Sites **************")
        Finally
            Threading.Monitor.Exit(myCollection)
        End Try
    End Sub

    'disable the timer object
    Protected Overloads Overrides Sub OnStop()
        If tmrMain Is Nothing Then Exit Sub 'a start that failed before making the timer left nothing to stop.
        tmrMain.Enabled = False
        tmrMain.Stop()
        tmrMain = Nothing
    End Sub


    'Sends out an email message using the global SMTPServerName, SMTPUserID, SMTPPassword, and SMTPPort values.
    Public Sub SendMail(ByVal myFromAddress As String, ByVal myReplyToAddress As String, ByVal myto As String, ByVal mySubject As String, ByVal myBody As String, ByVal HTMLBody As Boolean)
        If Trim(myBody) = "" Then 'No body, short cict to escape, it's a no go, yo'.
            Exit Sub
        End If

        Dim MyMailMessage As New MailMessage
        Dim MySmtpClient As New SmtpClient
        Dim MySMTPCredentials As NetworkCredential

        Try 'an empty or malformed address is logged like a failed send, and the check goes on.
            MyMailMessage.To.Add(myto)
            MyMailMessage.From = New MailAddress(myFromAddress)
            MyMailMessage.ReplyTo = New MailAddress(myReplyToAddress)
            MyMailMessage.DeliveryNotificationOptions = System.Net.Mail.DeliveryNotificationOptions.OnFailure
            If HTMLBody = True Then
                MyMailMessage.IsBodyHtml = True
            Else
                MyMailMessage.IsBodyHtml = False
            End If
            MyMailMessage.Priority = MailPriority.High
            MyMailMessage.Subject = mySubject
            MyMailMessage.Body = myBody
            MySmtpClient.DeliveryMethod = SmtpDeliveryMethod.Network
            MySmtpClient.Host = SMTPServerName
            MySmtpClient.Port = SMTPPort
            MySMTPCredentials = New NetworkCredential(SMTPUserID, SMTPPassword)
            MySmtpClient.Credentials = MySMTPCredentials

            MySmtpClient.Send(MyMailMessage)
        Catch myErr As Exception
            WriteLog(LogsFolder, "(SendMail) - " & myErr.Message)
        End Try
        MyMailMessage.Dispose()
        MyMailMessage = Nothing
        MySmtpClient = Nothing
    End Sub

    'gets the motherboard's serial number

    Public Function GetMBSerial() As String
        Dim MySerial As String
        '//WinMgmts is WMI's service name
        Dim objWMIService = GetObject("WinMgmts:")

        '//Using InstancesOf is for smaller values. For, larger values, ExecQuery is sometimes faster.
        Dim colItems = objWMIService.InstancesOf("Win32_BaseBoard")

        For Each objItem As Object In colItems
            MySerial = objItem.SerialNumber
            Return MySerial
        Next
        Return -1
    End Function


    Public Function GetOSSerial() As String
        Dim MySerial As String
        '//WinMgmts is WMI's service name
        Dim objWMIService = GetObject("WinMgmts:")

        '//Using InstancesOf is for smaller values. For, larger values, ExecQuery is sometimes faster.
        Dim colItems = objWMIService.InstancesOf("Win32_OperatingSystem")

        For Each objItem As Object In colItems
            MySerial = objItem.SerialNumber
            Return MySerial
        Next
        Return -1
    End Function


    'returns the SerialNumber of the BIOS ROM.
    Public Function GetBIOSSerial() As String
        Dim MySerial As String
        '//WinMgmts is WMI's service name
        Dim objWMIService = GetObject("WinMgmts:")

        '//Using InstancesOf is for smaller values. For, larger values, ExecQuery is sometimes faster.
        Dim colItems = objWMIService.InstancesOf("Win32_BIOS")

        For Each objItem As Object In colItems
            MySerial = objItem.SerialNumber
            Return MySerial
        Next
        Return -1
    End Function
    'Triplate DES decoder
    Public Function TripleDESDecode(ByVal value As String, ByVal key As String) As String
        Dim des As New TripleDESCryptoServiceProvider
        des.IV = New Byte(7) {}
        Dim pdb As New PasswordDeriveBytes(key, New Byte(-1) {})
        des.Key = pdb.CryptDeriveKey("RC2", "MD5", 128, New Byte(7) {})
        Dim buffer As Byte() = Convert.FromBase64String(value)
        Dim ms As New MemoryStream(value.Length)
        Dim encStream As New CryptoStream(ms, des.CreateDecryptor(), CryptoStreamMode.Write)
        encStream.Write(buffer, 0, buffer.Length)
        encStream.FlushFinalBlock()
        Dim plainBytes(ms.Length - 1) As Byte
        ms.Position = 0
        ms.Read(plainBytes, 0, ms.Length)
        encStream.Close()
        Return System.Text.Encoding.UTF8.GetString(plainBytes)
    End Function
    Public Function GetKEY(ByVal mySerial As String) As String
        GetKEY = TripleDESDecode(mySerial, "kdcsa")
        Exit Function
    End Function

#Region " Component Designer generated code "

    ' The main entry point for the process
    <System.Diagnostics.DebuggerNonUserCode()> _
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New urlExaminer}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    ' Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer. 
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.ServiceName = "urlExaminer"
    End Sub

    ' Clean up any resources being used.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
