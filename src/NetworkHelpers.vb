' Lists the machine's IPv4 addresses on adapters that are up and look physical, as IPProperties
' entries carrying adapter name, address, mask and gateway. GetIPV4List walks every network
' interface, drops loopback, tunnel and those whose name or description mentions virtual or
' pseudo, then emits one entry per IPv4 unicast address. A failure part-way ends the scan quietly.
Imports System.Net

''' <summary>
''' One entry per IPv4 address. Gateway stays Nothing when the adapter reports no IPv4 gateway.
''' </summary>
Public Class IPProperties
    Public IP As IPAddress
    Public SubnetMask As IPAddress
    Public Gateway As IPAddress
    Public Name As String
End Class

Module NetworkHelpers

    Function GetIPV4List() As List(Of IPProperties)
        Dim adapterlist As New List(Of IPProperties)
        Try
            ' With no network available at all, the caller gets an empty list rather than Nothing.
            If Not Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
                Return adapterlist
            End If

            Dim list As Net.NetworkInformation.NetworkInterface()
            list = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()


            For Each nic As System.Net.NetworkInformation.NetworkInterface In list.Where(
                Function(n)
                    ' The text checks are lowercased, so "Virtual" or "PSEUDO" in any casing
                    ' excludes the adapter; only the description is tested for loopback.
                    Return n.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Up _
                    AndAlso n.NetworkInterfaceType <> System.Net.NetworkInformation.NetworkInterfaceType.Loopback _
                    AndAlso n.NetworkInterfaceType <> System.Net.NetworkInformation.NetworkInterfaceType.Tunnel _
                    AndAlso Not n.Description.ToLower.Contains("virtual") _
                    AndAlso Not n.Description.ToLower.Contains("pseudo") _
                    AndAlso Not n.Name.ToLower.Contains("virtual") _
                    AndAlso Not n.Name.ToLower.Contains("pseudo") _
                    AndAlso Not n.Description.ToLower.Contains("loopback")
                End Function)

                Dim properties As System.Net.NetworkInformation.IPInterfaceProperties = nic.GetIPProperties()

                For Each address As Net.NetworkInformation.UnicastIPAddressInformation In properties.UnicastAddresses
                    ' IPv6 addresses are skipped, and an adapter with two IPv4 addresses yields
                    ' two entries sharing the same Name and Gateway.
                    If address.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                        Dim entry As New IPProperties
                        entry.Name = nic.Name
                        entry.IP = address.Address
                        entry.SubnetMask = address.IPv4Mask

                        If properties.GatewayAddresses.Count > 0 Then
                            ' Only the first IPv4 gateway is kept; an adapter may list IPv6 ones too.
                            entry.Gateway = properties.GatewayAddresses.FirstOrDefault(Function(g) g.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork)?.Address
                        End If

                        adapterlist.Add(entry)

                        ' Debug.WriteLine is compiled out of release builds, so this trace appears
                        ' only in debug output.
                        Debug.WriteLine(String.Format("Found IPv4 Adapter: {0}, IP: {1}, Subnet: {2}, Gateway: {3}", entry.Name, entry.IP, entry.SubnetMask, If(entry.Gateway Is Nothing, "-", entry.Gateway.ToString)))
                    End If
                Next

            Next
        Catch ex As Exception

        End Try


        ' Reached both normally and after the empty Catch, so an exception mid-scan returns the
        ' entries gathered before it.
        Return adapterlist


    End Function

End Module
