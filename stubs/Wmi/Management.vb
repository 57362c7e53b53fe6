' Stand-in for WMI's network-adapter list (System.Management), which Mono does not implement.
' The project builds it into the program on machines other than Windows, where get_ip reads
' Win32_NetworkAdapterConfiguration through it; on Windows the framework's WMI is used.
' It reports this machine's adapters that are up (loopback included) with their IPv4 addresses.
Imports System.Collections.Generic
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Namespace Global.System.Management

    Public Class ManagementClass
        Public Sub New(ByVal path As String)
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim moc As New ManagementObjectCollection
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If nic.OperationalStatus = OperationalStatus.Up Or nic.NetworkInterfaceType = NetworkInterfaceType.Loopback Then
                    Dim addresses As New List(Of String)
                    For Each address As UnicastIPAddressInformation In nic.GetIPProperties().UnicastAddresses
                        If address.Address.AddressFamily = AddressFamily.InterNetwork Then addresses.Add(address.Address.ToString)
                    Next
                    moc.Add(New ManagementObject(addresses.Count > 0, addresses.ToArray))
                End If
            Next
            Return moc
        End Function
    End Class

    Public Class ManagementObjectCollection : Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementObject : Implements IDisposable
        Private Values As New Hashtable

        Friend Sub New(ByVal IPEnabled As Boolean, ByVal IPAddress() As String)
            Values("IPEnabled") = IPEnabled
            Values("IPAddress") = IPAddress
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Values(name)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
