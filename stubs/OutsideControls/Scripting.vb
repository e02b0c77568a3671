' Stand-in for Scripting.FileSystemObject / FileSystemObjectClass / Drive (the COM Scripting runtime
' through its interop assembly Interop.Scripting), as 030 JboxV5R2_VerUp and 050 JboxV5Verup_Lib3 use
' it: GetDrive of a root path and that drive's space, read from System.IO.DriveInfo.
Namespace Scripting

    Public Class FileSystemObject
        Public Function GetDrive(DriveSpec As String) As Drive
            Return New Drive(New System.IO.DriveInfo(DriveSpec))
        End Function
    End Class

    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

    Public Class Drive
        Private ReadOnly info As System.IO.DriveInfo
        Friend Sub New(info As System.IO.DriveInfo)
            Me.info = info
        End Sub
        Public ReadOnly Property FreeSpace As Object
            Get
                Return info.TotalFreeSpace
            End Get
        End Property
        Public ReadOnly Property AvailableSpace As Object
            Get
                Return info.AvailableFreeSpace
            End Get
        End Property
        Public ReadOnly Property TotalSize As Object
            Get
                Return info.TotalSize
            End Get
        End Property
    End Class

End Namespace

' The interop assembly's name, which 030 JboxV5R2_Net imports (Imports Interop.Scripting); it adds nothing.
Namespace Interop
    Public Module Scripting
    End Module
End Namespace
