''' <summary>
''' Global test switches; test_on3 and test_on4 make Server_IO_application show the outgoing request
''' and the reply in message boxes.
''' </summary>
Public Module vars
    Public test_run As Boolean = False

    Public test_on1 As Boolean = False
    Public test_on2 As Boolean = False
    Public test_on3 As Boolean = False
    Public test_on4 As Boolean = False
    Public test_on5 As Boolean = False
    Public test_on6 As Boolean = False
    Public test_on7 As Boolean = True
    Public test_on8 As Boolean = False
    Public test_on9 As Boolean = True

    Public TestData512k As String = ""
    Public TestMode As Boolean = False
End Module
