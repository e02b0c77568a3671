''' <summary>
''' Holds the program's settings in one shared module-level structure, along with a routine that
''' fills it with defaults and constants for version numbers. The settings loader calls
''' ConfigVarInit before reading the file, so any setting the file leaves out keeps its default. The
''' writer stores the ProgVersion values in the file so they can be compared on the next load.
''' </summary>
Public Module ConfigVarStruct

    ''' <summary>
    ''' This is the single shared instance. ConfigStruct is a value type, so other code must assign
    ''' through ConfigVar itself, because a copy taken into a local variable would not change the
    ''' shared settings.
    ''' </summary>
    Public ConfigVar As ConfigStruct = New ConfigStruct
    Public Structure ConfigStruct
        Dim FormBorderStyle As String
        Dim dbServer As String
        Dim isLogin As Boolean
        Dim defaultUser As String
        Dim isMenuShow As String
        Dim marcURL As String
        Dim proxyAddress As String
        Dim proxyPort As Integer
        Dim DbBackupPath As String
        Dim InfomationURL As String
        Dim RunDebugMode As String
        Dim Admin_001 As String
        Dim remake_m30_libmarc As Boolean
        Dim remake_m30_writermarc As Boolean
        Dim autoremake_m30_label As Boolean
        Dim autoremake_m30_askmarc As Boolean
        Dim edit_m30_label As Boolean
        Dim edit_m30_askmarc As Boolean
        Dim use_accessDB As Boolean
        Dim SyncExec As Boolean
    End Structure

    ''' <summary>
    ''' The strings are set to empty values rather than left as Nothing, which matters where the
    ''' writer checks the Length of RunDebugMode and Admin_001.
    ''' </summary>
    Public Sub ConfigVarInit()
        ConfigVar.FormBorderStyle = "0"
        ConfigVar.dbServer = ""
        ConfigVar.isLogin = True
        ConfigVar.defaultUser = String.Empty
        ConfigVar.isMenuShow = ""
        ConfigVar.marcURL = "http://catalog.example/marc/MarcSearch.php"
        ConfigVar.InfomationURL = "http://catalog.example/jboxsupport/info.php"
        ConfigVar.proxyAddress = String.Empty
        ConfigVar.proxyPort = 0
        ConfigVar.DbBackupPath = ""
        ConfigVar.RunDebugMode = ""
        ConfigVar.Admin_001 = ""
        ConfigVar.remake_m30_libmarc = True

        ConfigVar.remake_m30_writermarc = True
        ConfigVar.autoremake_m30_label = True
        ConfigVar.autoremake_m30_askmarc = True
        ConfigVar.edit_m30_label = False
        ConfigVar.edit_m30_askmarc = False
        ConfigVar.use_accessDB = False
        ConfigVar.SyncExec = True
    End Sub


    Public Const DbLbVersionV As Integer = 5
    Public Const DbLbVersionM As Integer = 2
    Public Const DbLbVersionR As Integer = 0

    Public Const DbAdVersionV As Integer = 5
    Public Const DbAdVersionM As Integer = 2
    Public Const DbAdVersionR As Integer = 0

    ''' <summary>
    ''' These four numbers are written into the settings file, and V, M and R are packed into one
    ''' number when the file's version is compared on load.
    ''' </summary>
    Public Const ProgVersionV As Integer = 5
    Public Const ProgVersionM As Integer = 2
    Public Const ProgVersionR As Integer = 0
    Public Const ProgVersionB As Integer = 1


End Module
