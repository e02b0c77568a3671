Imports JboxV5R2_ConfigIO.ConfigVar
Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms
Imports System.Net

''' <summary>
''' Thin wrappers over two System.Net calls: one resolves a host name to its list of IP addresses,
''' the other returns an empty proxy so a request connects directly.
''' </summary>
Public Module JboxV5Verup_Lib1
Public Function DnsGetHostByNameAddressList(ByVal UserPC As String) As System.Net.IPAddress()
        Return System.Net.Dns.GetHostByName(UserPC).AddressList()
    End Function
Public Function GlobalProxySelectionGetEmptyWebProxy() As System.Net.IWebProxy
        Return GlobalProxySelection.GetEmptyWebProxy()
    End Function
End Module
