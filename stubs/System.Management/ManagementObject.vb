' Stand-in for the Windows management service (WMI, System.Management), which Mono does not
' implement. It knows one object, Win32_LogicalDisk.DeviceID="C:", whose VolumeSerialNumber is
' made from the file-system id of the volume mounted at / on this machine (8 hex digits).

Public Class PropertyData
    Public Property Name As String
    Public Property Value As Object
End Class

Public Class PropertyDataCollection
    Inherits List(Of PropertyData)
End Class

Public Class ManagementObject
    Public ReadOnly Property Properties As New PropertyDataCollection

    Public Sub New(ByVal path As String)
        If path = "Win32_LogicalDisk.DeviceID=""C:""" Then
            Dim stat As Mono.Unix.Native.Statvfs
            Mono.Unix.Native.Syscall.statvfs("/", stat)
            Dim serial As ULong = (stat.f_fsid Xor (stat.f_fsid >> 32)) And &HFFFFFFFFUL
            Properties.Add(New PropertyData With {.Name = "VolumeSerialNumber", .Value = serial.ToString("X8")})
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            Return Properties.Find(Function(p) p.Name = propertyName)?.Value
        End Get
    End Property
End Class

'Only for the build: no query is answered here.
Public Class ManagementObjectCollection
    Inherits List(Of ManagementObject)
End Class

Public Class ManagementObjectSearcher
    Public Sub New(ByVal queryString As String)
    End Sub

    Public Function [Get]() As ManagementObjectCollection
        Return New ManagementObjectCollection
    End Function
End Class
