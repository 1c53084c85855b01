' Stand-in for WMI's System.Management (Mono's throws NotImplementedException): it answers
' Win32_NetworkAdapterConfiguration from this machine's own network interfaces, one object an
' adapter with "IPEnabled" and a colon-separated "MacAddress", as WMI gives them.
Imports System.Net.NetworkInformation

Namespace System.Management

    Public Class ManagementObject
        Private ReadOnly Properties As New Dictionary(Of String, Object)

        Default Public Property Item(ByVal PropertyName As String) As Object
            Get
                Return Properties(PropertyName)
            End Get
            Set(ByVal Value As Object)
                Properties(PropertyName) = Value
            End Set
        End Property
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementClass
        Private ReadOnly ClassName As String

        Public Sub New(ByVal Path As String)
            ClassName = Path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim Instances As New ManagementObjectCollection
            ' Any other class name gives an empty collection here, where WMI would look that class
            ' up.
            If ClassName <> "Win32_NetworkAdapterConfiguration" Then Return Instances
            For Each Adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If Adapter.NetworkInterfaceType = NetworkInterfaceType.Loopback Then Continue For
                Dim Address As Byte() = Adapter.GetPhysicalAddress().GetAddressBytes()
                Dim Instance As New ManagementObject
                Instance("IPEnabled") = Adapter.OperationalStatus = OperationalStatus.Up AndAlso Address.Length > 0
                Instance("MacAddress") = String.Join(":", Address.Select(Function(b) b.ToString("X2")))
                Instances.Add(Instance)
            Next
            Return Instances
        End Function
    End Class

End Namespace
