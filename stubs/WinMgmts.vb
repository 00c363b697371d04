' Stand-in for WMI, whose "WinMgmts:" moniker Mono cannot bind (GetObject throws "Cannot create
' ActiveX component."). Compiled into each project without a Namespace statement, this module lands
' in the root namespace and is found before Microsoft.VisualBasic's GetObject, so no call changes.
' InstancesOf reads this machine's serial for the class from a file; a class whose file is missing
' or unreadable has no instance.
Public Module WinMgmts
    Public Function GetObject(ByVal PathName As String) As Object
        Return New WmiService
    End Function

    Public Class WmiService
        Public Function InstancesOf(ByVal ClassName As String) As List(Of WmiObject)
            Dim Instances As New List(Of WmiObject)
            Dim SerialFile As String = ""
            Select Case ClassName
                Case "Win32_BaseBoard" : SerialFile = "/sys/class/dmi/id/board_serial"
                Case "Win32_OperatingSystem" : SerialFile = "/etc/machine-id"
                Case "Win32_BIOS" : SerialFile = "/sys/class/dmi/id/product_serial"
            End Select
            Try
                Instances.Add(New WmiObject With {.SerialNumber = System.IO.File.ReadAllText(SerialFile).Trim})
            Catch ex As Exception
            End Try
            Return Instances
        End Function
    End Class

    Public Class WmiObject
        Public SerialNumber As String
    End Class
End Module
