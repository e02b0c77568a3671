' Stand-in for WMI through System.Management (Windows only; Mono's copy has no provider), as 026
' JboxV5FreeMem, 030 JboxV5R2_VerUp and 050 JboxV5Verup_Lib3 use it: the instances of
' Win32_OperatingSystem (memory sizes in kilobytes) and Win32_Processor, read from /proc.
Imports System.Collections

Namespace System.Management

    Public Class ManagementBaseObject
        Protected ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' An unknown property gives Nothing here, where System.Management throws a
        ''' ManagementException.
        ''' </summary>
        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Dim v As Object = Nothing
                Values.TryGetValue(propertyName, v)
                Return v
            End Get
        End Property

        ' Holds nothing to release.
        Public Sub Dispose()
        End Sub
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New(className As String)
            If className = "Win32_OperatingSystem" Then
                Dim kb As New Dictionary(Of String, Long)
                For Each l As String In IO.File.ReadAllLines("/proc/meminfo")
                    Dim f() As String = l.Split({":"c, " "c}, StringSplitOptions.RemoveEmptyEntries)
                    If f.Length >= 2 Then kb(f(0)) = CLng(f(1))
                Next
                Values("TotalVisibleMemorySize") = CULng(kb("MemTotal"))
                Values("FreePhysicalMemory") = CULng(kb("MemAvailable"))
                Values("TotalVirtualMemorySize") = CULng(kb("MemTotal") + kb("SwapTotal"))
                Values("FreeVirtualMemory") = CULng(kb("MemAvailable") + kb("SwapFree"))
            ElseIf className = "Win32_Processor" Then
                Values("CreationClassName") = className
                For Each l As String In IO.File.ReadAllLines("/proc/cpuinfo")
                    Dim i As Integer = l.IndexOf(":"c)
                    If i < 0 Then Continue For
                    Dim k As String = l.Substring(0, i).Trim(), v As String = l.Substring(i + 1).Trim()
                    If k = "model name" AndAlso Not Values.ContainsKey("Caption") Then Values("Caption") = v
                    ' MaxClockSpeed is the first processor's current cpu MHz, not WMI's maximum
                    ' speed.
                    If k = "cpu MHz" AndAlso Not Values.ContainsKey("MaxClockSpeed") Then Values("MaxClockSpeed") = CUInt(Val(v))
                Next
            End If
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly Items As New List(Of ManagementObject)

        Friend Sub New(className As String)
            Items.Add(New ManagementObject(className))
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    Public Class ManagementClass
        Private ReadOnly ClassName As String

        Public Sub New(path As String)
            ClassName = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(ClassName)
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly ClassName As String

        ' Takes "SELECT * FROM <class>", the only form the code sends.
        Public Sub New(queryString As String)
            ' A WHERE clause is not applied: the last word is taken as the class name, so such a
            ' query gives one object with no properties.
            ClassName = queryString.Substring(queryString.LastIndexOf(" "c) + 1)
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(ClassName)
        End Function
    End Class

End Namespace
