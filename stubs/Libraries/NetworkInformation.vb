' Stand-in for OpenNETCF.Net.NetworkInformation (Windows CE only): hands on to the desktop's
' System.Net.NetworkInformation.
Imports System.Net
Imports System.Net.Sockets

Namespace OpenNETCF.Net.NetworkInformation
    Public Interface INetworkInterface
        ReadOnly Property CurrentIpAddress As IPAddress
        Function GetPhysicalAddress() As System.Net.NetworkInformation.PhysicalAddress
    End Interface

    Public Class NetworkInterface
        Implements INetworkInterface

        Private ReadOnly mobjInterface As System.Net.NetworkInformation.NetworkInterface

        Private Sub New(ByVal objInterface As System.Net.NetworkInformation.NetworkInterface)
            mobjInterface = objInterface
        End Sub

        Public Shared Function GetAllNetworkInterfaces() As INetworkInterface()
            Dim lst As New System.Collections.Generic.List(Of INetworkInterface)
            For Each objInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                lst.Add(New NetworkInterface(objInterface))
            Next
            Return lst.ToArray()
        End Function

        ''' <summary>The first IPv4 address of the interface, or 0.0.0.0 when it has none.</summary>
        Public ReadOnly Property CurrentIpAddress As IPAddress Implements INetworkInterface.CurrentIpAddress
            Get
                For Each objAddress In mobjInterface.GetIPProperties().UnicastAddresses
                    If objAddress.Address.AddressFamily = AddressFamily.InterNetwork Then Return objAddress.Address
                Next
                Return IPAddress.Any
            End Get
        End Property

        Public Function GetPhysicalAddress() As System.Net.NetworkInformation.PhysicalAddress Implements INetworkInterface.GetPhysicalAddress
            Return mobjInterface.GetPhysicalAddress()
        End Function
    End Class
End Namespace
