' Wraps two System.Net calls as module functions, one resolving a host name to its addresses and
' one returning an empty web proxy.
Option Strict On
Option Explicit On

Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Security.Cryptography

Public Module JboxV5R2_FW2

    'objetos Net:

    Public Function DnsGetHostByNameAddressList(ByVal UserPC As String) As System.Net.IPAddress()
        ' Returns every address the name resolves to, not just the first.
        Return System.Net.Dns.GetHostByName(UserPC).AddressList
    End Function

    Public Function GlobalProxySelectionGetEmptyWebProxy() As System.Net.IWebProxy
        ' An empty proxy sends requests directly, with no proxy server.
        Return System.Net.GlobalProxySelection.GetEmptyWebProxy()
    End Function
End Module
