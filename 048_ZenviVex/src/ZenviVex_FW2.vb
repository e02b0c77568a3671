' Thin wrappers over System.Net calls that resolve a host name to its IP addresses, return a proxy
' that sends requests directly, and set the process-wide default proxy.
Imports System.Net

Public Module ZenviVex_FW2

    Public Function DnsGetHostByNameAddressList(ByVal UserPC As String) As IPAddress()
        DnsGetHostByNameAddressList = Dns.GetHostByName(UserPC).AddressList
    End Function

    Public Function GlobalProxySelectionGetEmptyWebProxy() As System.Net.IWebProxy
        Return System.Net.GlobalProxySelection.GetEmptyWebProxy()
    End Function
    Public Sub GlobalProxySelection(ByRef proxy As System.Net.WebProxy)
        System.Net.GlobalProxySelection.Select = proxy
    End Sub
End Module
