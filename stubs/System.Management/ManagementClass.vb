' Stand-in for WMI (System.Management) on machines that have no WMI service. It serves only the
' class Win32_NetworkAdapterConfiguration, and only the members that frmMain calls, from this
' machine's real network adapters (loopback left out).
Imports System.Net.NetworkInformation

Public Class ManagementClass

    Public Sub New(ByVal path As String)
    End Sub

    Public Function GetInstances() As ManagementObject()
        Return (From nic In NetworkInterface.GetAllNetworkInterfaces()
                Where nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback
                Select New ManagementObject(nic)).ToArray()
    End Function
End Class

Public Class ManagementObject

    Private ReadOnly nic As NetworkInterface

    Friend Sub New(ByVal nic As NetworkInterface)
        Me.nic = nic
    End Sub

    ''' <summary>
    ''' "IPEnabled": the adapter has an IP address. "MacAddress": upper-case hex pairs joined by
    ''' colons, as WMI writes it.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            Select Case propertyName
                Case "IPEnabled"
                    Return nic.GetIPProperties().UnicastAddresses.Count > 0
                Case "MacAddress"
                    Return String.Join(":", nic.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2")))
            End Select
            Return Nothing
        End Get
    End Property
End Class
