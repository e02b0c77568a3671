''' <summary>
''' Holds shared Boolean switches as public module fields, which any code in the project can read or
''' change without qualification.
''' </summary>
Public Module vars
    Public test_run As Boolean = False
    ''' <summary>
    ''' Only test_on1 and test_on7 start True.
    ''' </summary>
    Public test_on1 As Boolean = True
    Public test_on2 As Boolean = False
    Public test_on3 As Boolean = False
    Public test_on4 As Boolean = False
    Public test_on5 As Boolean = False
    Public test_on6 As Boolean = False
    Public test_on7 As Boolean = True
    Public test_on8 As Boolean = False
    Public test_on9 As Boolean = False
End Module
