' Stand-in for the Windows service control manager and its WMI class Win32_Service, which Mono does
' not implement (its System.Management and ServiceController throw NotImplementedException). These
' types take the framework's place in the config project, with only the members that frmMain calls.
' One table for the process holds the installed services: urlExaminer, start mode Manual, stopped.
' Start and Stop change a service's status, and ChangeStartMode its mode; no process is started.
Namespace Global.System.ServiceProcess
    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Friend Class InstalledService
        Public Name As String
        ' Kept as WMI reports it: "Auto", "Manual" or "Disabled".
        Public StartMode As String
        Public Status As ServiceControllerStatus
        Public Shared ReadOnly Table As New List(Of InstalledService) From {
            New InstalledService With {.Name = "urlExaminer", .StartMode = "Manual", .Status = ServiceControllerStatus.Stopped}}
    End Class

    Public Class ServiceController
        Private ReadOnly Service As InstalledService

        Public Sub New(ByVal name As String)
            Service = InstalledService.Table.Find(Function(s) s.Name = name)
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Return Service.Status
            End Get
        End Property

        Public Sub Start()
            Service.Status = ServiceControllerStatus.Running
        End Sub

        Public Sub [Stop]()
            Service.Status = ServiceControllerStatus.Stopped
        End Sub
    End Class
End Namespace

Namespace Global.System.Management
    Public Class ObjectQuery
        Public ReadOnly QueryString As String

        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly Query As ObjectQuery

        Public Sub New(ByVal query As ObjectQuery)
            Me.Query = query
        End Sub

        ' Answers "select * from Win32_Service", the one query that is made.
        Public Function [Get]() As ManagementObjectCollection
            If LCase(Query.QueryString) <> "select * from win32_service" Then Throw New NotSupportedException(Query.QueryString)
            Dim Result As New ManagementObjectCollection
            For Each Service As ServiceProcess.InstalledService In ServiceProcess.InstalledService.Table
                Result.Add(New ManagementObject(Service))
            Next
            Return Result
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementObject
        Private ReadOnly Service As ServiceProcess.InstalledService

        Friend Sub New(ByVal service As ServiceProcess.InstalledService)
            Me.Service = service
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return Properties(propertyName).Value
            End Get
        End Property

        ' Property names are matched without regard to case, as WMI does.
        Public ReadOnly Property Properties(ByVal propertyName As String) As PropertyData
            Get
                Select Case LCase(propertyName)
                    Case "name" : Return New PropertyData(Service.Name)
                    Case "startmode" : Return New PropertyData(Service.StartMode)
                    Case Else : Throw New ArgumentException("Not found: " & propertyName)
                End Select
            End Get
        End Property

        ' ChangeStartMode takes "Automatic", "Manual" or "Disabled" and returns 0; the mode is kept as
        ' WMI reports it, "Auto" for "Automatic".
        Public Function InvokeMethod(ByVal methodName As String, ByVal args As Object()) As Object
            If methodName <> "ChangeStartMode" Then Throw New ArgumentException("Method not found: " & methodName)
            Service.StartMode = If(args(0) = "Automatic", "Auto", args(0))
            Return 0
        End Function
    End Class

    Public Class PropertyData
        Public ReadOnly Value As Object

        Friend Sub New(ByVal value As Object)
            Me.Value = value
        End Sub
    End Class
End Namespace
