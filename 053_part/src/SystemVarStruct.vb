Imports System.Data.SqlClient
Imports System.Windows.Forms


''' <summary>
''' Holds application-wide state as public module fields. These include login permission arrays,
''' m13_ settings with defaults, connection-string pieces, and a helper that reads one column of the
''' m18_authoperate table.
''' </summary>
Public Module SystemVarStruct
    Public RevNo As Integer = 24                'ソフトウェアリビジョンNo
    Public SystemFirstStart As Boolean = True
    Public DB_ServerConnectable As Boolean = False

    ''グローバル
    Public Enum DbCnTstRes
        OK = 0
        CanntConnect = 1
    End Enum

    ''' <summary>
    ''' Highest indexes for the LoginUserFlag arrays; LoginUserFlagInit sizes each array from them.
    ''' </summary>
    Private Const Menu_N As Integer = 7
    Private Const Counter_N As Integer = 40
    Private Const Systemflg_N As Integer = 10
    Private Const Srchflg_N As Integer = 1

    Public m13_code As String = ""
    Public m13_rate As Integer = 10000      ''S0907 Insert
    Public m13_tax As Integer = 500
    Public m13_tax2 As Boolean = False      ''s#17-1810-0001
    Public m13_cal_flg As Integer = 0       ''s#17-1810-0001

    ''' <summary>
    ''' These start with the same defaults as m13_rate, m13_tax, m13_tax2 and m13_cal_flg above.
    ''' </summary>
    Public m13_rate_org As Integer = 10000      ''S0907 Insert
    Public m13_tax_org As Integer = 500
    Public m13_tax2_org As Boolean = False      ''s#17-1810-0001
    Public m13_cal_flg_org As Integer = 0       ''s#17-1810-0001

    Public m13_m38_code As Integer = 0      ''S0907 Insert
    Public m13_m39_code As Integer = 0      ''S0907 Insert
    Public m13_newbook As Integer = 0
    Public m13_libname As String = ""
    Public m13_equipflg01 As Integer = 9
    Public m13_equipflg02 As Integer = 0
    Public m13_equipflg03 As Integer = 0
    Public m13_equipflg04 As Integer = 0
    Public m13_equipflg05 As Integer = 1
    Public m13_equipflg06 As Integer = 0
    Public m13_equipflg07 As Integer = 0
    Public m13_equipflg08 As Integer = 0
    Public m13_equipflg11b_w As Integer = 0
    Public m13_equipflg11m_w As Integer = 0
    Public m13_equipflg12 As Integer = 0
    Public m13_equipflg13 As Integer = 0
    Public m13_equipflg14 As Integer = 0
    Public m13_equipflg15 As Integer = 0
    Public m13_equipflg16 As Integer = 0
    Public m13_equipflg17 As Integer = 0
    Public m13_equipflg18 As Integer = 0

    Public m13_equipflg21 As Integer = 1
    Public m13_equipflg23 As Integer = 0
    Public m13_equipflg24 As Integer = 0
    Public m13_equipflg25 As Integer = 0

    Public m13_userflg01 As Integer = 7
    Public m13_userflg02 As Integer = 0
    Public m13_userflg03 As Integer = 0

    Public m13_comup1 As String = ""
    Public m13_comdn1 As String = ""
    Public m13_comup2 As String = ""
    Public m13_comdn2 As String = ""

    ''' <summary>
    ''' These start at -1, while m13_m38_code and m13_m39_code start at 0.
    ''' </summary>
    Public m38_code As Integer = -1
    Public m39_code As Integer = -1

    Public m38_Type As Integer
    Public m38_step As Integer
    Public m38_1factorleft As Integer
    Public m38_1stop As Integer
    Public m38_1factorright As Integer
    Public m38_2factorleft As Integer
    Public m38_2stop As Integer
    Public m38_2factorright As Integer
    Public m38_3factorleft As Integer
    Public m38_3stop As Integer
    Public m38_3factorright As Integer
    Public m38_NDC_marc As Integer
    Public m38_NDC_marc1 As Integer
    Public m39_factor1 As Integer
    Public m39_stop1 As Integer
    Public m39_factor2 As Integer
    Public m39_stop2 As Integer
    Public m39_factor3 As Integer
    Public m39_stop3 As Integer
    Public m39_factor4 As Integer
    Public m39_stop4 As Integer
    Public m39_factor5 As Integer

    '<DB ADM Select>
    Public menu_m18_code As Integer = -1
    '</DB ADM Select>

    Public LoginUserFlag As LoginUserFlg
    ''' <summary>
    ''' Each array is paired with a count field, which LoginUserFlagInit sets to the matching
    ''' constant.
    ''' </summary>
    Public Structure LoginUserFlg
        Public Name As String
        Public MenuN As Integer
        Public Menu() As Integer
        Public CounterN As Integer
        Public Counter() As Integer
        Public Counter09 As String
        Public SystemflgN As Integer
        Public Systemflg() As Integer
        Public SrchflgN As Integer
        Public Srchflg() As Integer
    End Structure

    ''' <summary>
    ''' Resets the global LoginUserFlag. Name and Counter09 are set to "", and each array is
    ''' reallocated. ReDim X(N + 1) creates indexes 0 through N+1, so Menu gets 9 slots for Menu_N =
    ''' 7, Counter 42, Systemflg 12 and Srchflg 3. The loops clear 0 through N, and the top slot
    ''' keeps the zero of a newly allocated Integer array.
    ''' </summary>
    Public Sub LoginUserFlagInit()
        Dim i As Integer

        LoginUserFlag.Name = ""
        LoginUserFlag.MenuN = Menu_N
        ReDim LoginUserFlag.Menu(Menu_N + 1)
        For i = 0 To Menu_N
            LoginUserFlag.Menu(i) = 0
        Next

        LoginUserFlag.CounterN = Counter_N
        ReDim LoginUserFlag.Counter(Counter_N + 1)
        For i = 0 To Counter_N
            LoginUserFlag.Counter(i) = 0
        Next

        LoginUserFlag.Counter09 = ""

        LoginUserFlag.SystemflgN = Systemflg_N
        ReDim LoginUserFlag.Systemflg(Systemflg_N + 1)
        For i = 0 To Systemflg_N
            LoginUserFlag.Systemflg(i) = 0
        Next

        LoginUserFlag.SrchflgN = Srchflg_N
        ReDim LoginUserFlag.Srchflg(Srchflg_N + 1)
        For i = 0 To Srchflg_N
            LoginUserFlag.Srchflg(i) = 0
        Next
    End Sub

    ''' <summary>
    ''' Pieces of a Jet OLEDB connection string. AcName1a ends at "Data Source=", so a database path
    ''' is expected to follow it.
    ''' </summary>
    Public AcName1a As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="       ''メイン処理で再定義
    Public AcName1b As String = "\ksno"
    Public AcName1c As String = ".mdb"       ''5050 Jetに対応（マージンUP） "\sample.mdCB"
    Public AcName1d As String = ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;User ID=admin"
    Public ApplicationPath As String = ""    ''メイン処理でApplicationPath=My.Application.Info.DirectoryPath：C:\J-BOX\V4_Release
    Public AccessDbPath As String = ""       ''メイン処理でAccessDbPath=ApplicationPath+DBName:C:\J-BOX\V4_Release\DB\MDB


    '<DB ADM Select>
    Public DbVerAdmUsable As Integer = 0
    Public DbVerLibUsable As Integer = 0

    Public SystemExitFlag As Boolean = False
    Public MenuTopForm As UserControl = Nothing

    ''' <summary>
    ''' Returns the value of column Vn from the m18_authoperate row whose m18_code matches, or 0
    ''' when no row matches. Vn is placed into the SQL text as a column name. GetSqlInt16 requires a
    ''' smallint column, and .Value throws SqlNullValueException when the stored value is NULL. Only
    ''' the first row is read.
    ''' </summary>
    Public Function Read_m18_authoperate_int16(ByRef SQL_Con As SqlConnection, ByVal m18_code As Integer, ByVal Vn As String) As Integer
        Dim SQL_Com As SqlCommand
        Dim SQL_Sted As SqlDataReader
        Dim sqlstex As String
        Dim retNo As Integer

        sqlstex = "SELECT " & Vn & " FROM m18_authoperate WHERE m18_code=" & m18_code.ToString
        SQL_Com = New SqlCommand(sqlstex, SQL_Con)
        SQL_Sted = SQL_Com.ExecuteReader()
        Try
            If SQL_Sted.Read Then
                retNo = SQL_Sted.GetSqlInt16(0).Value         '設定
            Else
                retNo = 0
            End If
        Finally
            ' Closes the reader and disposes the command, but leaves SQL_Con open for the caller
            ' that owns it.
            SQL_Sted.Close()
            SQL_Com.Dispose()
        End Try
        Return retNo
    End Function

End Module
