' Caches the master tables for grades, classes, media, locations, shelves, resources, causes,
' receivers, donors, writer types, special handling codes and job titles in parallel module
' arrays, and converts between their codes, names and combo box lists. Each Read_ routine counts
' the rows, ReDims its arrays, then fills them from an ordered SELECT on the caller's open
' connection. So a Read_ call must run before the matching Get_, SetupSelect_ or DtCnvChck_ calls,
' while the New_ routines insert a row and then reload their own cache. Read_m01_grade and
' Read_m02_class must come before Read_m22_user_Count, which sizes its grade-by-class grid from
' their counts. The rest builds connection strings and data folders, computes and checks check
' digits, issues shelf numbers, rebuilds per-title lending summaries and assembles label and
' call-number text from settings held in SystemVarStruct.
Imports System.Drawing
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Public Module JboxV5R2_Lib

    ' m05_code、m31_codeの大きさの最大値は変更することになるため
    ' その場合はこの値を変更してください
    Private Const m05_code_MAX As Integer = 500
    ''' <summary>
    ''' Same probe limit for New_m31_code, counted within one location, because shelf codes are
    ''' unique only per m31_m05_code.
    ''' </summary>
    Private Const m31_code_MAX As Integer = 500
    ''' <summary>
    ''' Probe limit for New_m04_code, used the same way.
    ''' </summary>
    Private Const m04_code_MAX As Integer = 500
    ''' <summary>
    ''' Probe limit for New_m03_code, used the same way.
    ''' </summary>
    Private Const m03_code_MAX As Integer = 500

    ''' <summary>
    ''' Users found by Read_m30_m22_cause for a caller-built filter, stored from index 0. Slots past
    ''' the rows read keep an empty code.
    ''' </summary>
    Private lc_m22_code() As String
    Private lc_m22_name() As String

    ''' <summary>
    ''' Grade cache. All three arrays are ReDimmed to lc_m01_NMAX + 2 slots. Index 0 is the sentinel
    ''' '指定無し' with code -1, indexes 1 to lc_m01_NMAX hold valid rows in code order, and the last
    ''' slot stays unused, so loops over real grades run from 1 to lc_m01_NMAX.
    ''' </summary>
    Private lc_m01_code() As Integer
    Private lc_m01_name() As String
    ''' <summary>
    ''' m01_impnum per grade, searched by Get_m01_code_inpn; the sentinel slot holds -1.
    ''' </summary>
    Private lc_m01_inpn() As Integer

    ''' <summary>
    ''' Class cache with the same layout as the grade cache: sentinel at index 0, rows at 1 to
    ''' lc_m02_NMAX.
    ''' </summary>
    Private lc_m02_code() As Integer
    Private lc_m02_name() As String
    ''' <summary>
    ''' Grid indexed by grade slot and class slot (not by code), filled by Read_m22_user_Count or
    ''' its _opt variant. A cell above 0 means users exist in that grade and class.
    ''' </summary>
    Private lc_m02_tbls(,) As Integer

    ''' <summary>
    ''' Media cache filled from index 0 with no sentinel. Unfilled slots keep code -1, which the
    ''' media readers skip with a code &gt;= 0 test.
    ''' </summary>
    Private lc_m15_code() As Integer
    Private lc_m15_name() As String

    ''' <summary>
    ''' Distinct first NDC characters in use, each stored as 'X:name'. Unfilled slots are empty
    ''' strings and SetupSelect_m30_NDC skips them.
    ''' </summary>
    Private lc_m30_NDC1() As String

    ''' <summary>
    ''' NDC class cache. Index 0 is the sentinel with an empty code and black, rows follow from 1,
    ''' and the spare last slot is white with an empty code.
    ''' </summary>
    Private lc_m07_code() As String
    Private lc_m07_name() As String
    Private lc_m07_m09_color() As Color

    ''' <summary>
    ''' Distinct upper-cased first characters of m30_another, stored from index 0; empty strings
    ''' mark unused slots.
    ''' </summary>
    Private lc_m30_another() As String

    ''' <summary>
    ''' Location cache filled from index 0; unused slots keep code -1.
    ''' </summary>
    Private lc_m05_code() As Integer
    Private lc_m05_name() As String

    ''' <summary>
    ''' Shelf cache in three parallel arrays, sorted by location and then shelf. A shelf is
    ''' identified by the pair (lc_m31_m05_code, lc_m31_code), so the same shelf code can appear
    ''' under several locations. Unused slots hold -1 in both code arrays.
    ''' </summary>
    Private lc_m31_m05_code() As Integer
    Private lc_m31_code() As Integer
    Private lc_m31_name() As String

    ''' <summary>
    ''' Resource cache filled from index 0, with code -1 in unused slots. lc_m03_presentflag decides
    ''' in Make_WHERE_2 whether a resource is matched against receivers (0) or donors (1).
    ''' </summary>
    Private lc_m03_code() As Integer
    Private lc_m03_name() As String
    Private lc_m03_presentflag() As Integer

    ''' <summary>
    ''' Cause cache. Index 0 is the fixed entry '通常' with code -1, rows follow from 1, and unused
    ''' slots hold -2. A test of &gt;= -1 therefore keeps the fixed entry, while &gt; -1 drops it.
    ''' </summary>
    Private lc_m06_code() As Integer
    Private lc_m06_name() As String

    ''' <summary>
    ''' Receiver (m04) and donor (m37) caches, both filled from index 0, with code -1 in unused
    ''' slots.
    ''' </summary>
    Private lc_m04_code() As Integer
    Private lc_m04_name() As String
    Private lc_m37_code() As Integer
    Private lc_m37_name() As String

    ''' <summary>
    ''' Writer type cache sized count + 1. Rows sit at 1 onward, and index 0 keeps the default code
    ''' 0 with no name.
    ''' </summary>
    Private lc_m36_code() As Integer
    Private lc_m36_name() As String

    ''' <summary>
    ''' Special handling cache: sentinel code -1 at index 0, rows at 1 to lc_m11_NMAX.
    ''' </summary>
    Private lc_m11_code() As Integer
    Private lc_m11_name() As String

    ''' <summary>
    ''' Job title cache. Index 0 holds the sentinel with code -1, an empty name and zero flags; rows
    ''' at 1 to lc_m14_NMAX carry their group, sum, update and commend flags.
    ''' </summary>
    Private lc_m14_code() As Integer
    Private lc_m14_name() As String
    Private lc_m14_groupflg() As Integer
    Private lc_m14_sumflg() As Integer
    Private lc_m14_updateflg() As Integer
    Private lc_m14_m19_commendflg() As Integer

    ''' <summary>
    ''' Network settings. Read_SystemValue fills NET_marcUri, NET_proxyAddr, NET_proxyPort and
    ''' NET_Protocol from m57_uri.
    ''' </summary>
    Public NET_marcUri As String = ""
    Public NET_syncUri As String = ""
    Public NET_libsearchUri As String = ""
    Public NET_proxyAddr As String = ""
    Public NET_proxyPort As String = ""
    Public NET_proxyId As String = ""
    Public NET_proxyPw As String = ""
    Public NET_evratraUri As String = ""
    Public NET_Protocol As String = ""
    Public NET_syncFlg As Integer = 0
    ''' <summary>
    ''' Library id and password, read from m13_library by Read_SystemValue and sent as LibraryId and
    ''' LibraryPwd in the search post bodies.
    ''' </summary>
    Public NET_m13_code As String = ""
    Public NET_m13_password As String = ""

    ''' <summary>
    ''' Row counts set by Read_m01_grade and Read_m02_class. While they are 0, the combo fillers
    ''' leave the box without a selection and the lookups find nothing.
    ''' </summary>
    Private lc_m01_NMAX As Integer = 0
    Private lc_m02_NMAX As Integer = 0

    ''' <summary>
    ''' Sex labels indexed by the stored code 0, 1 or 2; code_m22_sex and Get_m22_sex_name convert
    ''' between the two.
    ''' </summary>
    Private lc_m22_sex() As String = {"－", "男", "女"}

    ''' <summary>
    ''' Number of NDC rows read by Read_m07_ndcColor; SetupSelect_m07_code lists indexes 0 to this
    ''' value.
    ''' </summary>
    Private lc_m07_NMAX As Integer = 0

    ''' <summary>
    ''' Number of special handling rows; Get_m11_name searches indexes 1 to this value.
    ''' </summary>
    Private lc_m11_NMAX As Integer = 0

    '職名情報のコード
    Private lc_m14_NMAX As Integer = 0

    ''' <summary>
    ''' Bounds used as empty-date sentinels. DataMinConst1 lies before 1800, so MakeDispDateMin
    ''' shows it as blank.
    ''' </summary>
    Public DataMinConst1 As DateTime = #1/1/1799#
    Public DataMaxConst1 As DateTime = #1/1/2100 11:59:59 PM#
    Public DataMaxConst2 As DateTime = #1/1/2100#
    ''' <summary>
    ''' Calendar of the invariant culture, so date arithmetic done with it does not follow the
    ''' user's regional calendar settings.
    ''' </summary>
    Public MyDateCal As System.Globalization.Calendar = System.Globalization.CultureInfo.InvariantCulture.Calendar

    ''' <summary>
    ''' When 1, GetNextNN appends a two-digit year to the shelf-number prefix and shortens the
    ''' serial part by two digits. use_YY_nx applies to md 'NX' and use_YY_zz to any other md; both
    ''' start at 0.
    ''' </summary>
    Dim use_YY_nx As Integer = 0
    Dim use_YY_zz As Integer = 0

    ''' <summary>
    ''' Total length of a shelf number assumed by GetNextNN2 when it reads the last nlen digits of
    ''' the current maximum.
    ''' </summary>
    Dim ksno_len As Integer = 20

    ''' <summary>
    ''' UTF-8 encoding that MakePostData uses when URL-encoding post values.
    ''' </summary>
    Public enc As Encoding = System.Text.Encoding.GetEncoding("utf-8")

    '-------------------------------------------------------------------
    ' データベースのフォルダを求める
    '-------------------------------------------------------------------
    Public Function GetJboxV5R2_DbPath() As String
        ' Same as GetJboxV5R2_DbPath_SelectDb, called with the configured connection string.
        Return GetJboxV5R2_DbPath_SelectDb(JboxV5R2_ConfigIO.DB_Sql_Cons)
    End Function

    ''' <summary>
    ''' Finds the folder holding the base database's data file. On any exception it shows a message
    ''' and returns the SQL folder beside the program folder. If sp_helpfile returns no row, it
    ''' returns an empty string.
    ''' </summary>
    Public Function GetJboxV5R2_DbPath_SelectDb(ByVal Sql_Cons_in As String) As String
        Dim sqlcmd As SqlClient.SqlCommand
        Dim db_path As String = ""
        Dim SqlReader_t As SqlClient.SqlDataReader
        Dim qrys As String
        Dim SQL_Con As SqlClient.SqlConnection = Nothing
        ' Points the connection at the base database whatever database the caller's string names,
        ' because sp_helpfile below reports on that database. Only the lower-case key 'database='
        ' is matched.
        Dim sql_cons As String = Regex.Replace(Sql_Cons_in, "database=[^;]+", "database=jboxv2;")
        Try
            SQL_Con = New SqlClient.SqlConnection(sql_cons)
            SQL_Con.Open()
            ' sp_helpfile lists the database's files. The first row read is taken as the data
            ' file, and its filename column holds the full path.
            qrys = "sp_helpfile jboxv2"
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            SqlReader_t = sqlcmd.ExecuteReader()
            If SqlReader_t.Read() Then
                ' Removing the base .mdf file name from the end of the path leaves the folder that
                ' contains it. The replacement is case-sensitive, so a file name in different case
                ' is left in place.
                db_path = Replace(SqlReader_t.GetSqlString(SqlReader_t.GetOrdinal("filename")).Value.Trim, "\jboxv2.mdf", "")
            End If
            SqlReader_t.Close()
            sqlcmd.Dispose()
            SQL_Con.Close()
            SQL_Con.Dispose()
        Catch ex As Exception
            MsgBox("情報ＢＯＸの基本となるデータベースが見つかりません。" & vbCrLf & "デフォルトを設定して続行を試みます。それでもエラーが出る場合は再インストールをお願いします。")
            If Not SQL_Con Is Nothing Then SQL_Con.Dispose()
            ' Fallback path: the parent of Application.StartupPath plus \SQL, e.g. C:\App\Bin
            ' gives C:\App\SQL.
            db_path = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\SQL"
        End Try
        Return db_path
    End Function

    ''' <summary>
    ''' Returns the UserData folder beside the program folder, with a trailing backslash, creating
    ''' it when needed. For example, startup folder C:\App\Bin gives C:\App\UserData\.
    ''' </summary>
    Public Function GetUserDataPath() As String
        Dim user_path As String = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\UserData"
        ' File.Exists is False for a folder, so CreateDirectory runs on every call; it does
        ' nothing when the folder already exists.
        If Not System.IO.File.Exists(user_path) Then
            System.IO.Directory.CreateDirectory(user_path)
        End If
        Return user_path & "\"
    End Function

    Public Function GetUserDataPath_tenken() As String
        ' Subfolder of UserData named 点検. Unlike its parent, it is not created here.
        Return GetUserDataPath() & "点検\"
    End Function

    ''' <summary>
    ''' Returns &lt;parent&gt;\Data\Xls\, creating Data before Xls so that the nested path exists.
    ''' </summary>
    Public Function GetXlsDataPath() As String
        Dim xls_path As String
        Dim data_path As String = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data"
        xls_path = data_path & "\Xls"
        If Not System.IO.File.Exists(data_path) Then
            System.IO.Directory.CreateDirectory(data_path)
        End If
        If Not System.IO.File.Exists(xls_path) Then
            System.IO.Directory.CreateDirectory(xls_path)
        End If
        Return xls_path & "\"
    End Function

    ''' <summary>
    ''' Returns &lt;parent&gt;\Data\Image001\ after creating both folders. GetFrameDataPath_002 to
    ''' _005 do the same for Image002 to Image005.
    ''' </summary>
    Public Function GetFrameDataPath_001() As String
        Dim image_path As String
        Dim data_path As String = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data"
        image_path = data_path & "\Image001"
        If Not System.IO.File.Exists(data_path) Then
            System.IO.Directory.CreateDirectory(data_path)
        End If
        If Not System.IO.File.Exists(image_path) Then
            System.IO.Directory.CreateDirectory(image_path)
        End If
        Return image_path & "\"
    End Function

    Public Function GetFrameDataPath_002() As String
        Dim image_path As String
        Dim data_path As String = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data"
        image_path = data_path & "\Image002"
        If Not System.IO.File.Exists(data_path) Then
            System.IO.Directory.CreateDirectory(data_path)
        End If
        If Not System.IO.File.Exists(image_path) Then
            System.IO.Directory.CreateDirectory(image_path)
        End If
        Return image_path & "\"
    End Function

    Public Function GetFrameDataPath_003() As String
        Dim image_path As String
        Dim data_path As String = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data"
        image_path = data_path & "\Image003"
        If Not System.IO.File.Exists(data_path) Then
            System.IO.Directory.CreateDirectory(data_path)
        End If
        If Not System.IO.File.Exists(image_path) Then
            System.IO.Directory.CreateDirectory(image_path)
        End If
        Return image_path & "\"
    End Function

    Public Function GetFrameDataPath_004() As String
        Dim image_path As String
        Dim data_path As String = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data"
        image_path = data_path & "\Image004"
        If Not System.IO.File.Exists(data_path) Then
            System.IO.Directory.CreateDirectory(data_path)
        End If
        If Not System.IO.File.Exists(image_path) Then
            System.IO.Directory.CreateDirectory(image_path)
        End If
        Return image_path & "\"
    End Function

    Public Function GetFrameDataPath_005() As String
        Dim image_path As String
        Dim data_path As String = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data"
        image_path = data_path & "\Image005"
        If Not System.IO.File.Exists(data_path) Then
            System.IO.Directory.CreateDirectory(data_path)
        End If
        If Not System.IO.File.Exists(image_path) Then
            System.IO.Directory.CreateDirectory(image_path)
        End If
        Return image_path & "\"
    End Function

    ''' <summary>
    ''' Returns the Backup folder beside the program folder, with a trailing backslash, created on
    ''' demand.
    ''' </summary>
    Public Function GetBackupPath() As String
        Dim backup_path As String = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Backup"
        If Not System.IO.File.Exists(backup_path) Then
            System.IO.Directory.CreateDirectory(backup_path)
        End If
        Return backup_path & "\"
    End Function

    '-------------------------------------------------------------------
    ' 接続文字列
    '-------------------------------------------------------------------
    Public Function DbConnectionString() As String
        ' With no server configured, the connection string is empty and cannot be opened.
        ' Otherwise the configured server, database id and try mode are used with a 5-second
        ' timeout.
        If JboxV5R2_ConfigIO.ConfigVar.dbServer.Length > 0 Then
            Return DbConnectionStringServer(JboxV5R2_ConfigIO.DB_Sql_Con_Sv, JboxV5R2_ConfigIO.DB_Sql_Con_Db, JboxV5R2_ConfigIO.TryModeFlag, 5)
        Else
            Return ""
        End If
    End Function

    Public Function DbConnectionStringNotTry() As String
        ' Same string as DbConnectionString with its try suffix removed. The replacement runs over
        ' the whole connection string, so any other '_try' text in it goes too. This variant does
        ' not check whether a server is configured.
        Return Replace(DbConnectionStringServer(JboxV5R2_ConfigIO.DB_Sql_Con_Sv, JboxV5R2_ConfigIO.DB_Sql_Con_Db, JboxV5R2_ConfigIO.TryModeFlag, 5), "_try", "")
    End Function

    ''' <summary>
    ''' Builds a SQL Server login string for the base database. DbId is either a suffix or
    ''' 'server;suffix', and in the second form its server part replaces svn. Example: svn 'S1',
    ''' DbId 'ab' and try mode on give server S1 and the base name plus '_ab_try'; DbId 'S2;' gives
    ''' server S2 and the bare base name.
    ''' </summary>
    Public Function DbConnectionStringServer(ByVal svn As String, ByVal DbId As String, ByVal TryModeFlg As Boolean, ByVal TimeOut As Integer) As String
        Dim dbn As String = "jboxv2"
        ' Regex.Split returns one element when DbId has no semicolon, which selects the
        ' suffix-only form.
        Dim sv_db() As String = Regex.Split(DbId, ";")
        Dim sv As String
        If sv_db.Length = 1 Then
            sv = svn
            If DbId.Length > 0 Then
                dbn = dbn & "_" & DbId
            End If
        Else
            sv = sv_db(0)
            If sv_db(1).Length > 0 Then
                dbn = dbn & "_" & sv_db(1)
            End If
        End If
        ' Try mode targets a separate database whose name ends in _try.
        If TryModeFlg Then
            dbn = dbn & "_try"
        End If
        ' Windows authentication is switched off and a fixed SQL login is used. TimeOut is the
        ' connection timeout in seconds.
        Return "user id=jboxv2;password=YOUR_DB_PASSWORD;server=" & sv & ";Trusted_Connection=no;database=" & dbn & ";connection timeout=" & TimeOut.ToString
    End Function

    ''' <summary>
    ''' Connection string for database dbn on server svn, using the sa login and the given
    ''' connection timeout in seconds.
    ''' </summary>
    Public Function DbConnectionStringServerSa1_Exec(ByVal svn As String, ByVal TimeOut As Integer, ByVal dbn As String) As String
        Return "user id=sa;password=YOUR_SA_PASSWORD;server=" & svn & ";Trusted_Connection=no;database=" & dbn & ";connection timeout=" & TimeOut.ToString
    End Function

    ''' <summary>
    ''' Same as DbConnectionStringServerSa1_Exec, but with the application's own SQL login.
    ''' </summary>
    Public Function DbConnectionStringServerjbx_Exec(ByVal svn As String, ByVal TimeOut As Integer, ByVal dbn As String) As String
        Return "user id=jboxv2;password=YOUR_DB_PASSWORD;server=" & svn & ";Trusted_Connection=no;database=" & dbn & ";connection timeout=" & TimeOut.ToString
    End Function

    ''' <summary>
    ''' Database name only, built with the same suffix and try rules as DbConnectionStringServer.
    ''' For example, DbId 'ab' without try mode gives the base name plus '_ab'.
    ''' </summary>
    Public Function DbConnectionStringServerDbn(ByVal DbId As String, ByVal TryModeFlg As Boolean) As String
        Dim dbn As String = "jboxv2"
        If DbId.Length > 0 Then
            dbn = dbn & "_" & DbId
        End If
        If TryModeFlg Then
            dbn = dbn & "_try"
        End If
        Return dbn
    End Function

    ''' <summary>
    ''' Loads the valid grades into the grade cache. The count query sizes the arrays before the
    ''' rows are read, so the row query must not return more rows than were counted.
    ''' </summary>
    Public Sub Read_m01_grade(ByRef SQL_Con As SqlClient.SqlConnection)

        '---------------------------------------------
        '   m01_gradeに対応する配列を読み込む
        '---------------------------------------------

        Dim sqlcmd As SqlClient.SqlCommand

        ' 学年数を求める
        Dim qrys As String
        ' Only grades with m01_validflg = 0 are counted, the same filter the row query uses, so
        ' the arrays fit the rows.
        qrys = "SELECT count(m01_code) FROM m01_grade WHERE m01_validflg=0"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            lc_m01_NMAX = SqlReader_t.GetSqlInt32(0).Value
        Else
            lc_m01_NMAX = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m01_code(lc_m01_NMAX + 1)
        ' Two extra slots: one for the sentinel at index 0 and one spare. With 3 grades, the
        ' arrays have indexes 0 to 4.
        ReDim lc_m01_name(lc_m01_NMAX + 1)
        ReDim lc_m01_inpn(lc_m01_NMAX + 1)

        qrys = "SELECT m01_code,m01_name,m01_impnum FROM m01_grade WHERE m01_validflg=0 ORDER BY m01_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        Dim i As Integer = 0
        ' Sentinel shown first in grade combos; code -1 means no grade chosen.
        lc_m01_code(i) = -1
        lc_m01_name(i) = "指定無し"
        lc_m01_inpn(i) = -1

        ' Rows fill indexes 1, 2, … in code order. m01_code and m01_impnum are read as 16-bit
        ' values.
        Do Until Not SqlReader_t.Read
            i = i + 1
            lc_m01_code(i) = SqlReader_t.GetSqlInt16(0).Value
            lc_m01_name(i) = SqlReader_t.GetSqlString(1).Value
            lc_m01_inpn(i) = SqlReader_t.GetSqlInt16(2).Value
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    ''' <summary>
    ''' Loads every class row into the class cache, sentinel first. Unlike grades, there is no
    ''' validity filter.
    ''' </summary>
    Public Sub Read_m02_class(ByRef SQL_Con As SqlClient.SqlConnection)

        '----------------------------
        '   クラス 
        '----------------------------

        Dim sqlcmd As SqlClient.SqlCommand

        ' クラス数を求める
        Dim qrys As String
        ' Counts all classes; the row query below has no filter either.
        qrys = "SELECT count(m02_code) FROM m02_class"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            lc_m02_NMAX = SqlReader_t.GetSqlInt32(0).Value
        Else
            lc_m02_NMAX = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m02_code(lc_m02_NMAX + 1)
        ReDim lc_m02_name(lc_m02_NMAX + 1)


        qrys = "SELECT m02_code,m02_name FROM m02_class ORDER BY m02_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        Dim i As Integer = 0
        ' Same sentinel as the grade cache: code -1, name '指定無し'.
        lc_m02_code(i) = -1
        lc_m02_name(i) = "指定無し"

        Do Until Not SqlReader_t.Read
            i = i + 1
            lc_m02_code(i) = SqlReader_t.GetSqlInt16(0).Value
            lc_m02_name(i) = SqlReader_t.GetSqlString(1).Value

        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    '-------------------------------------------------------------------
    ' ユーザー数(学年別・クラス別数)を求める
    '-------------------------------------------------------------------
    Public Sub Read_m22_user_Count(ByRef SQL_Con As SqlClient.SqlConnection)

        '-----------------------------------
        '　クラス別件数の初期化
        '-----------------------------------
        Dim m01_code As Integer
        Dim m02_code As Integer
        ' The grid spans grade slots 0 to lc_m01_NMAX + 1 and class slots 0 to lc_m02_NMAX + 1, so
        ' both master caches must already be loaded. ReDim already zeroes an Integer array; the
        ' loops reset the grid explicitly.
        ReDim lc_m02_tbls(lc_m01_NMAX + 1, lc_m02_NMAX + 1)
        For m01_code = 0 To lc_m01_NMAX + 1
            For m02_code = 0 To lc_m02_NMAX + 1
                lc_m02_tbls(m01_code, m02_code) = 0
            Next
        Next

        Dim qrys As String
        ' DISTINCT returns each (grade, class) pair once, so a known pair adds 1 to its cell. The
        ' grid therefore records which combinations have valid users, not how many users they
        ' have.
        qrys = "SELECT DISTINCT m22_m01_code,m22_m02_code FROM m22_user WHERE m22_validflg=0"

        Dim sqlcmd As SqlClient.SqlCommand
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        Dim cm01_c As SqlTypes.SqlInt16
        Dim cm02_c As SqlTypes.SqlInt16
        Dim i As Integer
        Dim j As Integer
        Do Until Not SqlReader_t.Read
            cm01_c = SqlReader_t.GetSqlInt16(0)
            cm02_c = SqlReader_t.GetSqlInt16(1)
            ' Codes missing from the caches map to slot 0, so unknown grades or classes accumulate
            ' in row 0 or column 0.
            i = Get_i_m01(cm01_c.Value)
            j = Get_i_m02(cm02_c.Value)
            lc_m02_tbls(i, j) = lc_m02_tbls(i, j) + 1
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub


    '-------------------------------------------------------------------
    ' ユーザー数(学年別・クラス別数)を求める
    '所蔵整理時
    '-------------------------------------------------------------------
    Public Sub Read_m22_user_Count_opt(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_graduationflg As Boolean, ByVal m22_validflg As Boolean)

        '-----------------------------------
        '　クラス別件数の初期化
        '-----------------------------------

        Dim m01_code As Integer
        Dim m02_code As Integer

        ' Same grid reset as Read_m22_user_Count; the flags below change only which users are
        ' considered.
        ReDim lc_m02_tbls(lc_m01_NMAX + 1, lc_m02_NMAX + 1)
        For m01_code = 0 To lc_m01_NMAX + 1
            For m02_code = 0 To lc_m02_NMAX + 1
                lc_m02_tbls(m01_code, m02_code) = 0
            Next
        Next


        Dim qrys As String
        ' Base query; the flags below add the WHERE clause.
        qrys = "SELECT DISTINCT m22_m01_code,m22_m02_code FROM m22_user"

        '利用停止ユーザーカウントしない　    'm22_validflg 0ならカウントする
        If m22_validflg = False Then
            'かつ　卒業ユーザーカウントしない 'm22_graduationflg 0ならカウントする
            If m22_graduationflg = False Then
                ' Both flags False: only valid users who have not graduated count.
                qrys = qrys & " WHERE m22_validflg=0 AND m22_graduationflg=0"
            Else
                '卒業ユーザーカウントする
                qrys = qrys & " WHERE m22_validflg=0"
            End If
        Else
            '利用停止ユーザーカウントする　

            '卒業ユーザーカウントしない 'm22_graduationflg 0ならカウントする
            If m22_graduationflg = False Then
                ' Stopped users are included but graduates are excluded. When both flags are True,
                ' the query has no WHERE clause and every user counts.
                qrys = qrys & " WHERE m22_graduationflg=0"
            End If
        End If


        Dim sqlcmd As SqlClient.SqlCommand

        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        Dim cm01_c As SqlTypes.SqlInt16
        Dim cm02_c As SqlTypes.SqlInt16

        Dim i As Integer
        Dim j As Integer

        Do Until Not SqlReader_t.Read
            cm01_c = SqlReader_t.GetSqlInt16(0)
            cm02_c = SqlReader_t.GetSqlInt16(1)
            i = Get_i_m01(cm01_c.Value)
            j = Get_i_m02(cm02_c.Value)
            lc_m02_tbls(i, j) = lc_m02_tbls(i, j) + 1
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    '-------------------------------------------------------------------
    '  学年選択コンボボックスの設定　
    '-------------------------------------------------------------------
    Public Sub SetupSelect_m01_grade(ByRef m01_code As ComboBox)
        ' Items are added in array order, so the combo's SelectedIndex equals the cache index and
        ' index 0 is the sentinel. With no grades loaded, the box is left empty.
        m01_code.Items.Clear()
        If lc_m01_NMAX > 0 Then
            For i As Integer = 0 To lc_m01_NMAX
                m01_code.Items.Add(lc_m01_name(i))
            Next i
            m01_code.SelectedIndex = 0
        End If
    End Sub


    Public Sub SetupSelect_m01_grade_3(ByRef m01_code As ComboBox)
        m01_code.Items.Clear()
        If lc_m01_NMAX > 0 Then
            For i As Integer = 0 To lc_m01_NMAX
                ' Grades coded 90 or above are left out. The sentinel's -1 passes the test, so it
                ' stays first.
                If lc_m01_code(i) < 90 Then
                    m01_code.Items.Add(lc_m01_name(i))
                End If
            Next i
            m01_code.SelectedIndex = 0
        End If
    End Sub

    '-------------------------------------------------------------------
    '  クラス選択コンボボックスの設定　
    ' (lc_m02_m01で関連付けされているもの)
    '-------------------------------------------------------------------
    Public Sub SetupSelect_m02_class(ByRef m01_code As ComboBox, ByRef m02_code As ComboBox)

        '　m01_codeに属するm02_codeだけ取得する
        Dim i_m01 As Integer = 0
        Dim m01_name_w As String
        m01_name_w = m01_code.Text

        ' The grade is found by the combo's display text. When names repeat, the last matching
        ' slot wins because the loop does not stop early.
        For i As Integer = 1 To lc_m01_NMAX
            If StrComp(m01_name_w, lc_m01_name(i)) = 0 Then
                i_m01 = i
            End If
        Next i

        m02_code.Items.Clear()
        ' The sentinel class is added even when no classes are loaded.
        m02_code.Items.Add(lc_m02_name(0))
        If lc_m02_NMAX > 0 Then


            ' A known grade lists only the classes marked in lc_m02_tbls for that grade. No grade
            ' (sentinel or unknown text) lists a separator and then every class.
            If i_m01 > 0 Then


                For j As Integer = 1 To lc_m02_NMAX
                    If lc_m02_tbls(i_m01, j) > 0 Then
                        m02_code.Items.Add(lc_m02_name(j))
                    End If
                Next
            Else
                m02_code.Items.Add("-------")
                For j As Integer = 1 To lc_m02_NMAX
                    m02_code.Items.Add(lc_m02_name(j))
                Next
            End If
            ' The selection is set only when classes exist; otherwise the box holds only the
            ' sentinel, with no selection.
            m02_code.SelectedIndex = 0
        End If
    End Sub


    ''' <summary>
    ''' Like SetupSelect_m02_class, but for a known grade the classes with users come first, then a
    ''' separator, then the classes without users, so every class is offered.
    ''' </summary>
    Public Sub SetupSelect_m02_class_ALL(ByRef m01_code As ComboBox, ByRef m02_code As ComboBox)

        '　m01_codeに属するm02_codeでユーザがある物の後に
        '　m01_codeに属するm02_codeでユーザがないものを並べる
        Dim i_m01 As Integer = 0
        Dim m01_name_w As String
        m01_name_w = m01_code.Text

        For i As Integer = 1 To lc_m01_NMAX
            If StrComp(m01_name_w, lc_m01_name(i)) = 0 Then
                i_m01 = i
            End If
        Next i

        m02_code.Items.Clear()
        m02_code.Items.Add(lc_m02_name(0))
        If lc_m02_NMAX > 0 Then

            If i_m01 > 0 Then

                For j As Integer = 1 To lc_m02_NMAX
                    If lc_m02_tbls(i_m01, j) > 0 Then
                        m02_code.Items.Add(lc_m02_name(j))
                    End If
                Next

                m02_code.Items.Add("-------")

                For j As Integer = 1 To lc_m02_NMAX
                    If lc_m02_tbls(i_m01, j) <= 0 Then
                        m02_code.Items.Add(lc_m02_name(j))
                    End If
                Next
            Else

                m02_code.Items.Add("-------")

                For j As Integer = 1 To lc_m02_NMAX
                    m02_code.Items.Add(lc_m02_name(j))
                Next
            End If

            m02_code.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Number of valid grades, not counting the sentinel.
    ''' </summary>
    Public Function Get_m01_size() As Integer
        Return (lc_m01_NMAX)
    End Function

    Public Function Get_m02_size() As Integer
        Return (lc_m02_NMAX)
    End Function

    ''' <summary>
    ''' Maps an m01_impnum value to its grade code, or -1 when none matches. Only rows 1 to
    ''' lc_m01_NMAX are searched, so the sentinel's -1 cannot match.
    ''' </summary>
    Public Function Get_m01_code_inpn(m01_impnum As Integer) As Integer
        '実名入力  m01_impnum
        For i As Integer = 1 To lc_m01_NMAX
            If lc_m01_inpn(i) = m01_impnum Then
                Return (lc_m01_code(i))
            End If
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' Name to grade code, -1 on a miss. code_m01_name does the same search but returns 0 instead.
    ''' </summary>
    Public Function Get_m01_code(m01_name As String) As Integer
        For i As Integer = 1 To lc_m01_NMAX
            If StrComp(lc_m01_name(i), m01_name) = 0 Then
                Return (lc_m01_code(i))
            End If
        Next
        Return (-1)
    End Function

    Public Function Get_m02_code(m02_name As String) As Integer
        For i As Integer = 1 To lc_m02_NMAX
            If StrComp(lc_m02_name(i), m02_name) = 0 Then
                Return (lc_m02_code(i))
            End If
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' Grade code to name; empty string on a miss.
    ''' </summary>
    Public Function Get_m01_name(m01_code As Integer) As String
        For i As Integer = 1 To lc_m01_NMAX
            If lc_m01_code(i) = m01_code Then
                Return (lc_m01_name(i))
            End If
        Next
        Return ("")
    End Function

    Public Function Get_m02_name(m02_code As Integer) As String
        For i As Integer = 1 To lc_m02_NMAX
            If lc_m02_code(i) = m02_code Then
                Return (lc_m02_name(i))
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Cache slot of a grade code, or 0 (the sentinel slot) when absent; used to index lc_m02_tbls.
    ''' </summary>
    Private Function Get_i_m01(m01_code As Integer) As Integer
        For i As Integer = 1 To lc_m01_NMAX
            If lc_m01_code(i) = m01_code Then
                Return (i)
            End If
        Next
        Return (0)
    End Function

    Private Function Get_i_m02(m02_code As Integer) As Integer
        For i As Integer = 1 To lc_m02_NMAX
            If lc_m02_code(i) = m02_code Then
                Return (i)
            End If
        Next
        Return (0)
    End Function


    ''' <summary>
    ''' Returns 0 rather than -1 on a miss, so a caller cannot tell a miss from a real grade code 0.
    ''' </summary>
    Public Function code_m01_name(m01_name As String) As Integer
        ' グレード名称のm01_codeを返す
        For i As Integer = 1 To lc_m01_NMAX
            If StrComp(lc_m01_name(i), m01_name) = 0 Then
                Return lc_m01_code(i)
            End If
        Next
        Return 0
    End Function


    Public Function code_m02_name(m02_name As String) As Integer
        ' クラス名称のm02_codeを返す
        For i As Integer = 1 To lc_m02_NMAX
            If StrComp(lc_m02_name(i), m02_name) = 0 Then
                Return lc_m02_code(i)
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Names of the real grades without the sentinel, 0-based. With no grades, the array has length
    ''' 0.
    ''' </summary>
    Public Function Get_m01_name_list() As String()
        Dim i As Integer
        Dim m01_li(lc_m01_NMAX - 1) As String
        For i = 1 To lc_m01_NMAX
            m01_li(i - 1) = lc_m01_name(i)
        Next
        Return m01_li
    End Function


    Public Function Get_m02_name_list() As String()
        Dim i As Integer
        Dim m02_li(lc_m02_NMAX - 1) As String
        For i = 1 To lc_m02_NMAX
            m02_li(i - 1) = lc_m02_name(i)
        Next
        Return m02_li
    End Function

    '-------------------------------------------------------------------
    ' ユーザー数(学年別・クラス別数)を求める
    '-------------------------------------------------------------------
    Public Function Get_m22_UserCount(ByVal m01_name As String, ByVal m02_name As String) As Integer
        Dim m01_code As Integer
        Dim m02_code As Integer
        ' Names go to codes, and codes to grid slots. An unknown name becomes code 0, which maps
        ' to the slot of code 0 if one exists, otherwise to slot 0.
        m01_code = Get_i_m01(code_m01_name(m01_name))
        m02_code = Get_i_m02(code_m02_name(m02_name))

        ' Because Read_m22_user_Count stores pair presence, for known names this is 1 when the
        ' grade and class have users and 0 otherwise.
        Return (lc_m02_tbls(m01_code, m02_code))
    End Function

    ''' <summary>
    ''' Same as Get_m22_UserCount, with the grade given as a code.
    ''' </summary>
    Public Function Get_m22_UserCount2(ByVal m01_code As Integer, ByVal m02_name As String) As Integer
        Dim m01_code2 As Integer
        Dim m02_code As Integer
        m01_code2 = Get_i_m01(m01_code)
        m02_code = Get_i_m02(code_m02_name(m02_name))
        Return (lc_m02_tbls(m01_code2, m02_code))
    End Function

    ''' <summary>
    ''' Sums the grade's row over class slots 0 to lc_m02_NMAX, which gives the number of that
    ''' grade's classes that have users, plus any unknown-class entries in slot 0.
    ''' </summary>
    Public Function Get_m22_UserCount_m01(ByVal m01_code As Integer) As Integer
        Dim i As Integer
        Dim j As Integer

        Get_m22_UserCount_m01 = 0
        i = Get_i_m01(m01_code)
        For j = 0 To lc_m02_NMAX
            Get_m22_UserCount_m01 = Get_m22_UserCount_m01 + lc_m02_tbls(i, j)
        Next

    End Function


    ''' <summary>
    ''' Fills the sex combo so that its index equals the stored code 0, 1 or 2.
    ''' </summary>
    Public Sub SetupSelect_m22_sex(ByRef m22_sex As ComboBox)
        ' 性別
        m22_sex.Items.Clear()
        m22_sex.Items.Add(lc_m22_sex(0))
        m22_sex.Items.Add(lc_m22_sex(1))
        m22_sex.Items.Add(lc_m22_sex(2))


        m22_sex.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Accepts the three labels, '不明', a half-width '-' and the digits 0 to 2. Any other text,
    ''' including an empty string, maps to 0.
    ''' </summary>
    Public Function code_m22_sex(m22_sex As String) As Integer
        If m22_sex = "－" Then
            Return 0
        ElseIf m22_sex = "不明" Then
            Return 0
        ElseIf m22_sex = "男" Then
            Return 1
        ElseIf m22_sex = "女" Then
            Return 2
        ElseIf m22_sex = "-" Then
            Return 0
        ElseIf m22_sex = "0" Then
            Return 0
        ElseIf m22_sex = "1" Then
            Return 1
        ElseIf m22_sex = "2" Then
            Return 2
        End If
        Return 0
    End Function

    Public Function Get_m22_sex_name(m22_code As Integer) As String
        ' Bounds check, so codes outside 0 to 2 return an empty string.
        If m22_code >= 0 And m22_code < lc_m22_sex.Length Then
            Return lc_m22_sex(m22_code)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Loads the media with m15_invalidflg = 0 into slots 0 to count - 1; the two extra slots stay
    ''' at -1.
    ''' </summary>
    Public Sub Read_m15_media(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m15_code_up As Integer
        Dim i As Integer
        ' The row query applies the same m15_invalidflg = 0 filter, so the count matches the rows
        ' read.
        qrys = "SELECT count(m15_code) FROM m15_media WHERE m15_invalidflg=0"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            m15_code_up = SqlReader_t.GetSqlInt32(0).Value          '　N　を求める
        Else
            m15_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m15_code(m15_code_up + 1)
        ReDim lc_m15_name(m15_code_up + 1)


        ' Every code is set to -1 first so that readers skip unfilled slots; the names of those
        ' slots stay Nothing.
        For i = 0 To m15_code_up + 1
            lc_m15_code(i) = -1
        Next i

        qrys = "SELECT m15_code,m15_name FROM m15_media WHERE m15_invalidflg=0 ORDER BY m15_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        i = 0
        Do Until Not SqlReader_t.Read
            ' Rows beyond the counted number are read but ignored, which keeps writes inside the
            ' array.
            If i < m15_code_up Then
                lc_m15_code(i) = SqlReader_t.GetSqlInt16(0).Value
                lc_m15_name(i) = SqlReader_t.GetSqlString(1).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    Public Sub SetupSelect_m15_code(ByRef i_m15_code As ComboBox)

        i_m15_code.Items.Clear()

        '*** m15_code 未設定を入れる
        i_m15_code.Items.Add("")

        ' The blank item sits at index 0. Because media fill the cache contiguously from slot 0,
        ' the combo index is the cache index plus one.
        For i As Integer = 0 To lc_m15_code.Length - 1
            If lc_m15_code(i) >= 0 Then
                i_m15_code.Items.Add(lc_m15_name(i))
            End If
        Next
        i_m15_code.SelectedIndex = 0
    End Sub

    '-------------------------------------------------------------------
    ' 複本処理    : I_m15_code 設定
    '   in:     m15_code

    '-------------------------------------------------------------------
    Public Sub Select_m15_code(ByRef i_m15_code As ComboBox, ByVal m15_code As Integer)

        '　検索value_m15_code を持った　m15_name　を探す
        For i As Integer = 0 To lc_m15_code.Length - 1
            ' A matching code shows its name; otherwise the blank first item is selected.
            If lc_m15_code(i) = m15_code Then
                i_m15_code.Text = lc_m15_name(i)
                Return
            End If
        Next
        i_m15_code.SelectedIndex = 0
        Return

    End Sub

    ''' <summary>
    ''' Media code to name; empty string on a miss.
    ''' </summary>
    Public Function Gets_m15_name(ByVal m15_code As Integer) As String
        For i As Integer = 0 To lc_m15_code.Length - 1
            If lc_m15_code(i) >= 0 Then
                If m15_code = lc_m15_code(i) Then
                    Return (lc_m15_name(i))
                End If
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Returns 0 on a miss, where Gets_m15_code returns '' and Get_m15_code_def_1 returns 1.
    ''' </summary>
    Public Function Get_m15_code(ByVal m15_name As String) As Integer
        ' 所蔵種別コードを返す
        For i As Integer = 0 To lc_m15_code.Length - 1
            If lc_m15_code(i) >= 0 Then
                If StrComp(m15_name, lc_m15_name(i)) = 0 Then
                    Return (lc_m15_code(i))
                End If
            End If
        Next
        Return (0)
    End Function

    Public Function Gets_m15_code(ByVal m15_name As String) As String
        ' 所蔵種別コードを返す
        For i As Integer = 0 To lc_m15_code.Length - 1
            If lc_m15_code(i) >= 0 Then
                If StrComp(m15_name, lc_m15_name(i)) = 0 Then
                    Return (lc_m15_code(i).ToString)
                End If
            End If
        Next
        Return ("")
    End Function

    Public Function Get_m15_code_def_1(ByVal m15_name As String) As Integer
        ' デフォルト　図書として　返す
        ' 所蔵種別コードを返す
        For i As Integer = 0 To lc_m15_code.Length - 1
            If lc_m15_code(i) >= 0 Then
                If StrComp(m15_name, lc_m15_name(i)) = 0 Then
                    Return (lc_m15_code(i))
                End If
            End If
        Next
        '　図書を確実に指定
        Return (1)
    End Function

    ''' <summary>
    ''' Returns the code itself when it is cached, else 0. A real code 0 cannot be told from a miss,
    ''' which is why DtCnvChck_Is_m15_code requires a result above 0.
    ''' </summary>
    Public Function IsCode_m15_code(ByVal m15_code As Integer) As Integer
        ' 所蔵種別コードを返す
        For i As Integer = 0 To lc_m15_code.Length - 1
            If lc_m15_code(i) >= 0 Then
                If m15_code = lc_m15_code(i) Then
                    Return (m15_code)
                End If
            End If
        Next
        ' 見つからない時0返す　
        Return (0)
    End Function

    ''' <summary>
    ''' Builds the NDC first-character list from codes actually used in the collection, joined to
    ''' the NDC class table so that each character has a name.
    ''' </summary>
    Public Sub Read_m30_ndc(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m30_ndc_up As Integer
        Dim i As Integer
        ' Counts the distinct upper-cased first characters that have a class row; the count sizes
        ' lc_m30_NDC1.
        qrys = "SELECT COUNT(DISTINCT UPPER(LEFT(m30_ndc,1))) FROM m30_collection JOIN m07_ndcbig ON LEFT(m30_ndc,1) = m07_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)

        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            m30_ndc_up = SqlReader_t.GetSqlInt32(0).Value          '　N　を求める
        Else
            m30_ndc_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ReDim lc_m30_NDC1(m30_ndc_up + 1)


        For i = 0 To m30_ndc_up + 1
            lc_m30_NDC1(i) = ""

        Next i

        ' DISTINCT here covers the character and the name together, so a character with more than
        ' one class name yields several rows. The guard below keeps only as many rows as were
        ' counted.
        qrys = "SELECT DISTINCT UPPER(LEFT(m30_ndc,1)),m07_name FROM m30_collection JOIN m07_ndcbig ON LEFT(m30_ndc,1) = m07_code ORDER BY " & _
                                                        "UPPER(LEFT(m30_ndc,1))"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        i = 0
        Do Until Not SqlReader_t.Read
            If i < m30_ndc_up Then
                ' Entry format 'X:name', which Get_m07_code parses back to X.
                lc_m30_NDC1(i) = SqlReader_t.GetSqlString(0).Value & ":" & SqlReader_t.GetSqlString(1).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub


    Public Sub SetupSelect_m30_NDC(ByRef i_m30_ndc As ComboBox)
        '*** m30_NDC
        i_m30_ndc.Items.Clear()
        '*** m30_NDC1 未設定を入れる
        i_m30_ndc.Items.Add("")

        For i As Integer = 0 To lc_m30_NDC1.Length - 1
            ' A blank first item is added, then every non-empty entry; the empty slots are the
            ' unused tail.
            If lc_m30_NDC1(i).Length > 0 Then
                i_m30_ndc.Items.Add(lc_m30_NDC1(i))
            End If
        Next
        i_m30_ndc.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Loads the NDC classes together with their RGB colour from m09_color.
    ''' </summary>
    Public Sub Read_m07_ndcColor(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim sqlcmd As SqlClient.SqlCommand
        Dim i As Integer
        Dim qrys As String
        ' Inner join, so classes without a colour row are neither counted nor read.
        qrys = "SELECT COUNT(m07_code) FROM m07_ndcbig JOIN m09_color ON m07_m09_code=m09_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)

        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            lc_m07_NMAX = SqlReader_t.GetSqlInt32(0).Value
        Else
            lc_m07_NMAX = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ReDim lc_m07_code(lc_m07_NMAX + 1)
        ReDim lc_m07_name(lc_m07_NMAX + 1)
        ReDim lc_m07_m09_color(lc_m07_NMAX + 1)

        ' Every slot starts with an empty code and white; slot 0 is then overwritten as the black
        ' sentinel.
        For i = 0 To lc_m07_NMAX + 1
            lc_m07_code(i) = ""
            lc_m07_m09_color(i) = System.Drawing.Color.White
        Next

        qrys = "SELECT m07_code,m07_name,m09_rvalue,m09_gvalue,m09_bvalue FROM m07_ndcbig JOIN m09_color ON m07_m09_code=m09_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        i = 0
        lc_m07_code(i) = ""
        lc_m07_name(i) = "指定無し"
        lc_m07_m09_color(i) = Color.Black
        i = i + 1

        Do Until Not SqlReader_t.Read
            ' Rows fill slots 1 to lc_m07_NMAX, and extra rows are dropped.
            If i <= lc_m07_NMAX Then
                lc_m07_code(i) = SqlReader_t.GetSqlString(0).Value
                lc_m07_name(i) = SqlReader_t.GetSqlString(1).Value
                ' m09_rvalue, m09_gvalue and m09_bvalue are read as 16-bit values. Color.FromArgb
                ' needs each of them in 0 to 255 and throws otherwise.
                lc_m07_m09_color(i) = System.Drawing.Color.FromArgb(SqlReader_t.GetSqlInt16(2).Value, SqlReader_t.GetSqlInt16(3).Value, SqlReader_t.GetSqlInt16(4).Value)
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()
    End Sub

    ''' <summary>
    ''' Looks up the colour of an NDC first character. An empty NDC1 matches the sentinel and gives
    ''' black. An unknown character gives the colour of the first real class (slot 1), or white when
    ''' no classes are loaded.
    ''' </summary>
    Public Function Get_NDC_Color(NDC1 As String) As Color
        For i As Integer = 0 To lc_m07_code.Length - 1
            If lc_m07_code(i) = NDC1 Then
                Return (lc_m07_m09_color(i))
            End If
        Next
        If lc_m07_code.Length > 1 Then
            Return (lc_m07_m09_color(1))
        End If
        Return (System.Drawing.Color.White)

    End Function

    Public Function Get_m07_code(ByVal m07_name As String) As String
        ' Appending two spaces lets Substring(1, 1) run on inputs shorter than two characters. For
        ' example, '3:name' gives '3', while 'abc' and '' give ''.
        If (m07_name & "  ").Substring(1, 1) = ":" Then
            Return (m07_name.Substring(0, 1))
        End If
        Return ("")
    End Function


    Public Sub SetupSelect_m07_code(ByVal m07_code As ComboBox)

        m07_code.Items.Clear()
        For i As Integer = 0 To (lc_m07_NMAX)
            If i = 0 Then
                m07_code.Items.Add(lc_m07_name(i))
            Else

                ' Index 0 shows the sentinel name alone. The other entries show 'code:name' so
                ' that Get_m07_code can recover the code from the selected text.
                m07_code.Items.Add(lc_m07_code(i) & ":" & lc_m07_name(i))
            End If

        Next
        m07_code.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Lists the distinct upper-cased first characters of m30_another over the whole collection,
    ''' sorted, starting at slot 0.
    ''' </summary>
    Public Sub Read_m30_another(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m30_another_up As Integer
        Dim i As Integer
        qrys = "SELECT COUNT(DISTINCT UPPER(LEFT(m30_another,1))) FROM m30_collection"

        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            m30_another_up = SqlReader_t.GetSqlInt32(0).Value          '　N　を求める
        Else
            m30_another_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m30_another(m30_another_up + 1)

        For i = 0 To m30_another_up + 1

            lc_m30_another(i) = ""

        Next i

        qrys = "SELECT DISTINCT UPPER(LEFT(m30_another,1)) FROM m30_collection ORDER BY UPPER(LEFT(m30_another,1))"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        i = 0
        Do Until Not SqlReader_t.Read
            If i < m30_another_up Then
                lc_m30_another(i) = SqlReader_t.GetSqlString(0).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()
    End Sub

    ''' <summary>
    ''' Adds a blank first item, then each non-empty character.
    ''' </summary>
    Public Sub SetupSelect_m30_another(ByRef i_m30_another As ComboBox)
        i_m30_another.Items.Clear()
        '*** m30_another 未設定を入れる
        i_m30_another.Items.Add("")
        For i As Integer = 0 To lc_m30_another.Length - 1
            If lc_m30_another(i).Length > 0 Then
                i_m30_another.Items.Add(lc_m30_another(i))
            End If
        Next
        i_m30_another.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Loads every location, in code order, into slots 0 to count - 1; unused slots keep -1.
    ''' </summary>
    Public Sub Read_m05_code(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m05_code_up As Integer
        Dim i As Integer
        qrys = "SELECT count(m05_code) FROM m05_location"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)


        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            m05_code_up = SqlReader_t.GetSqlInt32(0).Value          '　N　を求める
        Else
            m05_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m05_code(m05_code_up + 1)
        ReDim lc_m05_name(m05_code_up + 1)


        For i = 0 To m05_code_up + 1
            lc_m05_code(i) = -1
        Next i

        qrys = "SELECT m05_code,m05_name FROM m05_location ORDER BY m05_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        i = 0
        Do Until Not SqlReader_t.Read
            If i < m05_code_up Then
                lc_m05_code(i) = SqlReader_t.GetSqlInt16(0).Value
                lc_m05_name(i) = SqlReader_t.GetSqlString(1).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()


    End Sub


    ''' <summary>
    ''' Loads every shelf, ordered by location and then shelf code, into the three parallel shelf
    ''' arrays starting at slot 0.
    ''' </summary>
    Public Sub Read_m31_code(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m31_code_up As Integer
        Dim i As Integer
        qrys = "SELECT count(m31_code) FROM m31_bookshelf"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            m31_code_up = SqlReader_t.GetSqlInt32(0).Value
        Else
            m31_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m31_m05_code(m31_code_up + 1)
        ReDim lc_m31_code(m31_code_up + 1)
        ReDim lc_m31_name(m31_code_up + 1)

        For i = 0 To m31_code_up + 1
            lc_m31_m05_code(i) = -1
            lc_m31_code(i) = -1
        Next i

        qrys = "SELECT m31_m05_code,m31_code,m31_name FROM m31_bookshelf ORDER BY m31_m05_code,m31_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        i = 0
        Do Until Not SqlReader_t.Read
            If i < m31_code_up Then
                lc_m31_m05_code(i) = SqlReader_t.GetSqlInt16(0).Value
                lc_m31_code(i) = SqlReader_t.GetSqlInt16(1).Value
                lc_m31_name(i) = SqlReader_t.GetSqlString(2).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub


    ''' <summary>
    ''' Reloads locations and shelves together; New_m05_code and New_m31_code call it after
    ''' inserting.
    ''' </summary>
    Public Sub Read_m05_code_m31_code(ByRef SQL_Con As SqlClient.SqlConnection)

        Read_m05_code(SQL_Con)

        Read_m31_code(SQL_Con)

    End Sub

    ''' <summary>
    ''' Adds a location named new_name and returns its code in new_code. It first reuses the
    ''' smallest code whose row has m05_valid = 1 and is not referenced by any collection row,
    ''' deleting that row and inserting a fresh one. Otherwise it takes the lowest code from 1 to
    ''' m05_code_MAX that is absent from m05_location. It returns False only when no code is free.
    ''' </summary>
    Public Function New_m05_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef new_code As Integer, ByRef new_name As String) As Boolean

        '内部関数　未使用のコード をみつける
        Dim sqlcmd As SqlClient.SqlCommand

        '削除したコードがある場合　一番小さいコードをみつける
        'm05_codeを使っている可能性のある表は   m30_collection だけ
        '  SELECT m05_code　FROM m05_location LEFT JOIN m30_collection ON m05_code = m30_m05_code
        'で、新しいコードを探す
        Dim qrys As String
        Dim qrc As Integer
        ' ISNULL turns an empty MIN into -1, which sends control to the probing branch.
        qrys = "SELECT  ISNULL(MIN(m05_code),-1) " & _
               " FROM m05_location LEFT JOIN m30_collection ON m05_code = m30_m05_code WHERE m05_valid=1 AND m30_m05_code IS NULL"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            new_code = SqlReader_t.GetSqlInt16(0).Value
        Else
            new_code = -1
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        If new_code < 0 Then
            ' One COUNT query runs per candidate, from 1 upward. For example, with codes 1 to 3
            ' present and 4 absent, four queries run and new_code becomes 4.
            For qrc = 1 To m05_code_MAX
                qrys = "SELECT  COUNT(m05_code) " & _
                       " FROM m05_location WHERE m05_code=" & qrc.ToString

                sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
                SqlReader_t = sqlcmd.ExecuteReader()

                If SqlReader_t.Read() Then
                    If SqlReader_t.GetSqlInt32(0).Value = 0 Then
                        new_code = qrc
                    End If
                Else
                    new_code = -1
                End If
                SqlReader_t.Close()
                sqlcmd.Dispose()
                ' new_code stays -1 until a free candidate is found, so the loop stops at the
                ' first free code.
                If new_code > 0 Then
                    Exit For
                End If
            Next
        Else

            ' Removes the reusable row so that the INSERT below does not collide with its key.
            qrys = "DELETE m05_location WHERE m05_code=" & new_code.ToString
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

        End If

        If new_code < 0 Then
            Return (False)
        Else

            'm05_code DBに追加する
            Dim qrys_wrt(4) As String
            ' The code is a number formatted into the statement. The name goes through a
            ' parameter, with Nothing sent as an empty string.
            qrys_wrt(0) = "INSERT INTO m05_location (m05_code,m05_name)VALUES("
            qrys_wrt(1) = new_code.ToString
            qrys_wrt(2) = ","
            qrys_wrt(3) = "@new_name"
            qrys_wrt(4) = ")"
            qrys = Join(qrys_wrt, "")
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            sqlcmd.Parameters.AddWithValue("@new_name", If(new_name, ""))
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            '再読み込み
            Read_m05_code_m31_code(SQL_Con)
        End If
        Return (True)

    End Function

    ''' <summary>
    ''' Adds a shelf named new_name under location v_m05 and returns its shelf code in new_code. It
    ''' uses the same reuse-then-probe scheme as New_m05_code, scoped to that location. On success,
    ''' both the location and shelf caches are reloaded.
    ''' </summary>
    Public Function New_m31_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef v_m05 As Integer, ByRef new_code As Integer, ByRef new_name As String) As Boolean

        '内部関数　未使用のコード をみつける
        Dim sqlcmd As SqlClient.SqlCommand

        '削除したコードがある場合　一番小さいコードをみつける
        'm31_codeを使っている可能性のある表は   m30_collection だけ
        '  SELECT m31_code　FROM m31_bookshelf LEFT JOIN m30_collection ON m31_code = m30_m31_code
        'で、新しいコードを探す
        Dim qrys As String
        Dim qrc As Integer
        ' The join compares only the shelf code, so a shelf code referenced by a collection row
        ' under any location is not reused. No validity flag is checked here.
        qrys = "SELECT  ISNULL(MIN(m31_code),-1) " & _
               " FROM m31_bookshelf LEFT JOIN m30_collection ON m31_code = m30_m31_code WHERE m31_m05_code=" & v_m05.ToString & _
               " AND m30_m31_code IS NULL"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            new_code = SqlReader_t.GetSqlInt16(0).Value
        Else
            new_code = -1
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        If new_code < 0 Then
            ' Probes codes 1 to m31_code_MAX within v_m05, so shelf numbering starts again for
            ' each location.
            For qrc = 1 To m31_code_MAX
                qrys = "SELECT  COUNT(m31_code) " & _
                       " FROM m31_bookshelf WHERE m31_m05_code=" & v_m05.ToString & " AND m31_code=" & qrc.ToString

                sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
                SqlReader_t = sqlcmd.ExecuteReader()
                If SqlReader_t.Read() Then
                    If SqlReader_t.GetSqlInt32(0).Value = 0 Then
                        new_code = qrc
                    End If
                Else
                    new_code = -1
                End If
                SqlReader_t.Close()
                sqlcmd.Dispose()
                If new_code > 0 Then
                    Exit For
                End If
            Next

        Else

            ' Deletes only the reused shelf under this location before it is re-inserted with the
            ' new name.
            qrys = "DELETE m31_bookshelf WHERE m31_m05_code=" & v_m05.ToString & " AND m31_code=" & new_code.ToString
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

        End If

        If new_code < 0 Then
            Return (False)
        Else

            'm31_code DBに追加する
            Dim qrys_wrt(6) As String
            qrys_wrt(0) = "INSERT INTO m31_bookshelf (m31_m05_code,m31_code,m31_name)VALUES("
            qrys_wrt(1) = v_m05.ToString
            qrys_wrt(2) = ","
            qrys_wrt(3) = new_code.ToString
            qrys_wrt(4) = ","
            qrys_wrt(5) = "@new_name"
            qrys_wrt(6) = ")"
            qrys = Join(qrys_wrt, "")
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            sqlcmd.Parameters.AddWithValue("@new_name", If(new_name, ""))
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            '再読み込み
            Read_m05_code_m31_code(SQL_Con)
        End If
        Return (True)

    End Function


    ''' <summary>
    ''' A blank item comes first, then each cached location name, so the combo index is the cache
    ''' index plus one.
    ''' </summary>
    Public Sub SetupSelect_m05_code(ByRef i_m05_code As ComboBox)

        i_m05_code.Items.Clear()
        '---  m05_code 未設定を入れる
        i_m05_code.Items.Add("")
        For i As Integer = 0 To lc_m05_code.Length - 1
            If lc_m05_code(i) >= 0 Then
                i_m05_code.Items.Add(lc_m05_name(i))
            End If
        Next
        i_m05_code.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Lists the shelves of the location named in i_m05_code. Blank or unknown location text gives
    ''' -1, and then the shelves of every location are listed.
    ''' </summary>
    Public Sub SetupSelect_m31_code(ByRef i_m05_code As ComboBox, ByRef i_m31_code As ComboBox)

        ' 関連するコンボボックスを作っておいて後で使う
        Dim v_m05 As Integer
        Dim i As Integer
        v_m05 = Get_m05_code(i_m05_code.Text)

        i_m31_code.Items.Clear()
        '---  m31_code 未設定を入れる
        i_m31_code.Items.Add("")
        For i = 0 To lc_m31_code.Length - 1
            If lc_m31_code(i) >= 0 Then
                If v_m05 = -1 Or lc_m31_m05_code(i) = v_m05 Then
                    i_m31_code.Items.Add(lc_m31_name(i))
                End If
            End If
        Next
        i_m31_code.SelectedIndex = 0
    End Sub

    Public Sub Set_m05_code(ByRef i_m05_code As ComboBox, ByVal m05_code As Integer)
        '場所情報のコード
        i_m05_code.Text = Get_m05_name(m05_code)
    End Sub

    ''' <summary>
    ''' Shows the shelf with code m31_code under the location currently shown in i_m05_code. With no
    ''' match, the blank item is selected.
    ''' </summary>
    Public Sub Set_m31_code(ByRef i_m05_code As ComboBox, ByRef i_m31_code As ComboBox, ByVal m31_code As Integer)
        ' 関連するコンボボックスを作っておいて後で使う
        Dim v_m05 As Integer
        Dim i As Integer
        v_m05 = Get_m05_code(i_m05_code.Text)
        ' 所蔵情報のコード
        For i = 0 To lc_m31_m05_code.Length - 1
            If lc_m31_m05_code(i) = v_m05 And lc_m31_code(i) = m31_code Then
                i_m31_code.Text = lc_m31_name(i)
                Exit Sub
            End If
        Next
        i_m31_code.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Location name to code, -1 on a miss. Unused slots are not skipped, but their code is -1, so
    ''' a match on one of them also yields -1.
    ''' </summary>
    Public Function Get_m05_code(ByVal m05_name As String) As Integer
        For i As Integer = 0 To lc_m05_code.Length - 1
            If StrComp(lc_m05_name(i), m05_name) = 0 Then
                Return (lc_m05_code(i))
            End If
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' Location code as text, '' on a miss.
    ''' </summary>
    Public Function Gets_m05_code(ByVal m05_name As String) As String
        For i As Integer = 0 To lc_m05_code.Length - 1
            If lc_m05_code(i) >= 0 Then
                If StrComp(lc_m05_name(i), m05_name) = 0 Then
                    Return (lc_m05_code(i).ToString)
                End If
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Finds a shelf by location name and shelf name; -1 when either the location or the shelf is
    ''' unknown.
    ''' </summary>
    Public Function Get_m31_code(ByVal m05_name As String, ByVal m31_name As String) As Integer
        ' 場所、番号からコードを得る
        Dim i As Integer
        Dim m05_code As Integer
        m05_code = Get_m05_code(m05_name)
        If m05_code >= 0 Then
            For i = 0 To lc_m31_m05_code.Length - 1
                If lc_m31_m05_code(i) = m05_code Then
                    If lc_m31_code(i) >= 0 Then
                        If StrComp(lc_m31_name(i), m31_name) = 0 Then
                            Return (lc_m31_code(i))
                        End If
                    End If
                End If
            Next
        End If

        Return (-1)
    End Function

    Public Function Get_m31_code2(ByVal m05_code As Integer, ByVal m31_name As String) As Integer

        ' IsCode_m05_code returns 0 for an unknown location, so the search then runs under
        ' location code 0 instead of failing.
        m05_code = IsCode_m05_code(m05_code)
        If m05_code >= 0 Then
            For i As Integer = 0 To lc_m31_m05_code.Length - 1
                If lc_m31_m05_code(i) = m05_code Then
                    If lc_m31_code(i) >= 0 Then
                        If StrComp(lc_m31_name(i), m31_name) = 0 Then
                            Return (lc_m31_code(i))
                        End If
                    End If
                End If
            Next
        End If

        Return (-1)
    End Function

    ''' <summary>
    ''' Location code to name, '' on a miss.
    ''' </summary>
    Public Function Get_m05_name(ByVal m05_code As Integer) As String
        For i As Integer = 0 To lc_m05_code.Length - 1
            If lc_m05_code(i) >= 0 Then
                If m05_code = lc_m05_code(i) Then
                    Return (lc_m05_name(i))
                End If
            End If
        Next
        Return ("")
    End Function

    '-------------------------------------------------------------------
    ' m31_nameを得る
    '   in:    m05_code, m31_code
    '   out:   m31_name (所蔵場所名)
    '-------------------------------------------------------------------
    Public Function Get_m31_name(ByVal m05_code As Integer, ByVal m31_code As Integer) As String
        Dim i As Integer
        ' Matches on the (location, shelf) pair; '' when the pair is absent.
        For i = 0 To lc_m31_m05_code.Length - 1
            If lc_m31_m05_code(i) = m05_code Then
                If lc_m31_code(i) = m31_code Then
                    Return (lc_m31_name(i))
                End If
            End If
        Next

        Return ("")
    End Function


    '-------------------------------------------------------------------
    Public Function IsCode_m05_code(ByVal m05_code As Integer) As Integer
        ' Returns m05_code when it is cached, otherwise 0.
        For i As Integer = 0 To lc_m05_code.Length - 1
            If lc_m05_code(i) >= 0 Then
                If m05_code = lc_m05_code(i) Then
                    Return (m05_code)
                End If
            End If
        Next
        Return (0)
    End Function

    Public Function IsCode_m31_code(ByVal m05_code As Integer, ByVal m31_code As Integer) As Integer
        ' 所蔵場所コードを得る
        Dim i As Integer
        ' An unknown location becomes 0. The method returns the shelf code when the pair exists
        ' and 0 otherwise, so a real shelf code 0 cannot be told from a miss.
        m05_code = IsCode_m05_code(m05_code)
        If m05_code >= 0 Then
            For i = 0 To lc_m31_m05_code.Length - 1
                If lc_m31_m05_code(i) = m05_code Then
                    If lc_m31_code(i) >= 0 Then
                        If lc_m31_code(i) = m31_code Then
                            Return (lc_m31_code(i))
                        End If
                    End If
                End If
            Next
        End If
        Return (0)
    End Function

    ''' <summary>
    ''' Loads every resource, with its m03_presentflag, into slots 0 to count - 1; unused slots keep
    ''' -1.
    ''' </summary>
    Public Sub Read_m03_code(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m03_code_up As Integer
        Dim i As Integer
        qrys = "SELECT count(m03_code) FROM m03_resource"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)

        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            m03_code_up = SqlReader_t.GetSqlInt32(0).Value
        Else
            m03_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m03_code(m03_code_up + 1)
        ReDim lc_m03_name(m03_code_up + 1)
        ReDim lc_m03_presentflag(m03_code_up + 1)


        For i = 0 To m03_code_up + 1
            lc_m03_code(i) = -1
        Next i


        qrys = "SELECT m03_code,m03_name,m03_presentflag FROM m03_resource ORDER BY m03_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()


        i = 0
        Do Until Not SqlReader_t.Read
            If i < m03_code_up Then
                lc_m03_code(i) = SqlReader_t.GetSqlInt16(0).Value
                lc_m03_name(i) = SqlReader_t.GetSqlString(1).Value
                lc_m03_presentflag(i) = SqlReader_t.GetSqlInt16(2).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    ''' <summary>
    ''' Adds a resource named new_name. It reuses the smallest removed code (m03_valid = 1 and
    ''' unused by the collection) or else probes 1 to m03_code_MAX, then reloads only the resource
    ''' cache. The INSERT sets only code and name; m03_presentflag is not given a value here.
    ''' </summary>
    Public Function New_m03_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef new_code As Integer, ByRef new_name As String) As Boolean

        '内部関数　未使用のコードをみつける
        Dim sqlcmd As SqlClient.SqlCommand


        '削除したコードがある場合 初めに一番小さいコードをみつける
        'm03_codeを使っている可能性のある表は   m00_resorce, m30_collection だけ
        '  SELECT m03_code　FROM m03_resource LEFT JOIN m30_collection ON m03_code = m30_m03_code
        'で、新しいコードを探す
        Dim qrys As String
        Dim qrc As Integer
        qrys = "SELECT  ISNULL(MIN(m03_code),-1) " & _
               " FROM m03_resource LEFT JOIN m30_collection ON m03_code = m30_m03_code WHERE m03_valid=1 AND m30_m03_code IS NULL"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            new_code = SqlReader_t.GetSqlInt16(0).Value
        Else
            new_code = -1
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        If new_code < 0 Then
            For qrc = 1 To m03_code_MAX
                qrys = "SELECT  COUNT(m03_code) " & _
                       " FROM m03_resource WHERE m03_code=" & qrc.ToString

                sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
                SqlReader_t = sqlcmd.ExecuteReader()

                If SqlReader_t.Read() Then
                    If SqlReader_t.GetSqlInt32(0).Value = 0 Then
                        new_code = qrc
                    End If
                Else
                    new_code = -1
                End If
                SqlReader_t.Close()
                sqlcmd.Dispose()
                If new_code > 0 Then
                    Exit For
                End If
            Next
        Else

            qrys = "DELETE m03_resource WHERE m03_code=" & new_code.ToString
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

        End If

        If new_code < 0 Then
            Return (False)
        Else
            'm03_code DBに追加する
            Dim qrys_wrt(4) As String
            qrys_wrt(0) = "INSERT INTO m03_resource (m03_code,m03_name)VALUES("
            qrys_wrt(1) = new_code.ToString
            qrys_wrt(2) = ","
            qrys_wrt(3) = "@new_name"
            qrys_wrt(4) = ")"
            qrys = Join(qrys_wrt, "")
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            sqlcmd.Parameters.AddWithValue("@new_name", If(new_name, ""))
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            '再読み込み
            Read_m03_code(SQL_Con)
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' A blank item comes first, then each resource name.
    ''' </summary>
    Public Sub SetupSelect_m03_code(ByRef i_m03_code As ComboBox)

        i_m03_code.Items.Clear()
        '*** m03_code 未設定を入れる
        '*** 入力時　未設定入力を要求する場合
        i_m03_code.Items.Add("")
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                i_m03_code.Items.Add(lc_m03_name(i))
            End If
        Next
        i_m03_code.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Shows the name of m03_code; an unknown code sets empty text.
    ''' </summary>
    Public Sub Set_m03_code(ByRef i_m03_code As ComboBox, ByVal m03_code As Integer)
        '資源のコード
        i_m03_code.Text = Get_m03_name(m03_code)
    End Sub

    ''' <summary>
    ''' Returns 0 on a miss. Get_m03_code2 returns -1 instead, for callers that must detect a miss.
    ''' </summary>
    Public Function Get_m03_code(ByVal m03_name As String) As Integer
        '資源のコード
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                If StrComp(lc_m03_name(i), m03_name) = 0 Then
                    Return (lc_m03_code(i))
                End If
            End If
        Next
        '*** 入力時　未設定入力を要求する場合
        Return (0)
    End Function

    Public Function Get_m03_code2(ByVal m03_name As String) As Integer
        '資源のコード
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                If StrComp(lc_m03_name(i), m03_name) = 0 Then
                    Return (lc_m03_code(i))
                End If
            End If
        Next
        ' 見つからない場合にはエラーをかえす。
        Return (-1)

    End Function

    ''' <summary>
    ''' Resource code as text, '' on a miss.
    ''' </summary>
    Public Function Gets_m03_code(ByVal m03_name As String) As String
        '資源のコード
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                If StrComp(lc_m03_name(i), m03_name) = 0 Then
                    Return (lc_m03_code(i).ToString)
                End If
            End If
        Next
        Return ("")
    End Function

    Public Function Get_m03_name(ByVal m03_code As Integer) As String
        '資源のコード
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                If m03_code = lc_m03_code(i) Then
                    Return (lc_m03_name(i))
                End If
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Same search as Get_m03_name.
    ''' </summary>
    Private Function Gets_m03_name(ByVal m03_code As Integer) As String
        '資源のコード
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                If lc_m03_code(i) = m03_code Then
                    Return (lc_m03_name(i))
                End If
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Returns the code when it is cached, else 0. IsCode_m03_code2 returns -1 on a miss instead.
    ''' </summary>
    Public Function IsCode_m03_code(ByVal m03_code As Integer) As Integer
        '資源のコード
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                If m03_code = lc_m03_code(i) Then
                    Return (m03_code)
                End If
            End If
        Next
        Return (0)
    End Function

    Public Function IsCode_m03_code2(ByVal m03_code As Integer) As Integer
        '資源のコード
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                If m03_code = lc_m03_code(i) Then
                    Return (m03_code)
                End If
            End If
        Next
        '見つからない場合にはエラーをかえす
        Return (-1)
    End Function

    ''' <summary>
    ''' Loads the causes. Slot 0 is the fixed '通常' entry with code -1, rows fill slots 1 to count,
    ''' and unused slots keep -2.
    ''' </summary>
    Public Sub Read_m06_code(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m06_code_up As Integer
        Dim i As Integer


        qrys = "SELECT count(m06_code) FROM m06_cause"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            m06_code_up = SqlReader_t.GetSqlInt32(0).Value          '　Nを求める
        Else
            m06_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m06_code(m06_code_up + 1)
        ReDim lc_m06_name(m06_code_up + 1)


        For i = 0 To m06_code_up + 1
            lc_m06_code(i) = -2
        Next i

        qrys = "SELECT m06_code,m06_name FROM m06_cause ORDER BY m06_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        i = 0
        lc_m06_code(i) = -1
        lc_m06_name(i) = "通常"
        i = i + 1

        Do Until Not SqlReader_t.Read
            ' The test uses <= because slot 0 is already taken, so rows 1 to m06_code_up fit
            ' exactly.
            If i <= m06_code_up Then
                lc_m06_code(i) = SqlReader_t.GetSqlInt16(0).Value
                lc_m06_name(i) = SqlReader_t.GetSqlString(1).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub


    ''' <summary>
    ''' Lists the fixed entry and every cause; the &gt;= -1 test skips only the unused slots holding
    ''' -2.
    ''' </summary>
    Public Sub SetupSelect_m06_code(ByRef i_m06_code As ComboBox)

        '　　「通常」ソート
        i_m06_code.Items.Clear()
        For i As Integer = 0 To lc_m06_code.Length - 1
            If lc_m06_code(i) >= -1 Then
                i_m06_code.Items.Add(lc_m06_name(i))
            End If
        Next
        i_m06_code.SelectedIndex = 0
        '-------------------------------------------------------------------
    End Sub

    '-------------------------------------------------------------------
    '
    ' 一括貼り付け時にコンボボックスに「通常」がでないようにしたもの
    '
    '-------------------------------------------------------------------
    Public Sub SetupSelect_m06_code_2(ByRef i_m06_code As ComboBox)

        ' The > -1 test drops both the fixed '通常' entry and the unused slots, leaving only causes
        ' from the table.
        i_m06_code.Items.Clear()
        For i As Integer = 0 To lc_m06_code.Length - 1
            If lc_m06_code(i) > -1 Then
                i_m06_code.Items.Add(lc_m06_name(i))
            End If
        Next
        i_m06_code.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Shows the cause name: code -1 shows '通常', and an unknown code shows empty text.
    ''' </summary>
    Public Sub Set_m06_code(ByRef i_m06_code As ComboBox, ByVal m06_code As Integer)
        i_m06_code.Text = Get_m06_name(m06_code)

    End Sub


    ''' <summary>
    ''' Returns -1 for '通常' and 0 for an unknown name.
    ''' </summary>
    Public Function Get_m06_code(ByVal m06_name As String) As Integer
        For i As Integer = 0 To lc_m06_code.Length - 1
            If lc_m06_code(i) >= -1 Then
                If StrComp(lc_m06_name(i), m06_name) = 0 Then
                    Return (lc_m06_code(i))
                End If
            End If
        Next
        Return (0)
    End Function

    Public Function Get_m06_name(ByVal m06_code As Integer) As String
        For i As Integer = 0 To lc_m06_code.Length - 1
            If lc_m06_code(i) >= -1 Then
                If m06_code = lc_m06_code(i) Then
                    Return (lc_m06_name(i))
                End If
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Loads receivers (m04) and then donors (m37), each into slots 0 to count - 1, with -1 in
    ''' unused slots.
    ''' </summary>
    Public Sub Read_m04_code_m37_code(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m04_code_up As Integer
        Dim m37_code_up As Integer
        Dim i As Integer
        qrys = "SELECT count(m04_code) FROM m04_receive"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)


        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            m04_code_up = SqlReader_t.GetSqlInt32(0).Value
        Else
            m04_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m04_code(m04_code_up + 1)
        ReDim lc_m04_name(m04_code_up + 1)


        For i = 0 To m04_code_up + 1
            lc_m04_code(i) = -1
        Next i

        qrys = "SELECT m04_code,m04_name FROM m04_receive ORDER BY m04_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        i = 0
        Do Until Not SqlReader_t.Read
            If i < m04_code_up Then
                lc_m04_code(i) = SqlReader_t.GetSqlInt16(0).Value
                lc_m04_name(i) = SqlReader_t.GetSqlString(1).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

        'DB上の配列の数を求める
        qrys = "SELECT count(m37_code) FROM m37_present"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)

        SqlReader_t = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            m37_code_up = SqlReader_t.GetSqlInt32(0).Value
        Else
            m37_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m37_code(m37_code_up + 1)
        ReDim lc_m37_name(m37_code_up + 1)

        For i = 0 To m37_code_up + 1
            lc_m37_code(i) = -1
        Next i

        qrys = "SELECT m37_code,m37_name FROM m37_present ORDER BY m37_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        i = 0
        Do Until Not SqlReader_t.Read
            If i < m37_code_up Then
                lc_m37_code(i) = SqlReader_t.GetSqlInt16(0).Value
                lc_m37_name(i) = SqlReader_t.GetSqlString(1).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    ''' <summary>
    ''' Adds a receiver named new_name using the same reuse-then-probe code scheme as New_m05_code,
    ''' then reloads both the receiver and donor caches.
    ''' </summary>
    Public Function New_m04_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef new_code As Integer, ByRef new_name As String) As Boolean

        '内部関数　未使用のコード をみつける
        Dim sqlcmd As SqlClient.SqlCommand

        '削除したコードがある場合　一番小さいコードをみつける
        'm04_codeを使っている可能性のある表は   m30_collection だけ
        '  SELECT m04_code　FROM m04_receive LEFT JOIN m30_collection ON m04_code = m30_m04_code
        'で、新しいコードを探す
        Dim qrys As String
        Dim qrc As Integer
        ' Reuse candidates are receivers with m04_valid = 1 that no collection row references.
        qrys = "SELECT  ISNULL(MIN(m04_code),-1) " & _
               " FROM m04_receive LEFT JOIN m30_collection ON m04_code = m30_m04_code WHERE m04_valid=1 AND m30_m04_code IS NULL"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            new_code = SqlReader_t.GetSqlInt16(0).Value
        Else
            new_code = -1
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        If new_code < 0 Then
            For qrc = 1 To m04_code_MAX
                qrys = "SELECT  COUNT(m04_code) " & _
                       " FROM m04_receive WHERE m04_code=" & qrc.ToString

                sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
                SqlReader_t = sqlcmd.ExecuteReader()

                If SqlReader_t.Read() Then
                    If SqlReader_t.GetSqlInt32(0).Value = 0 Then
                        new_code = qrc
                    End If
                Else
                    new_code = -1
                End If
                SqlReader_t.Close()
                sqlcmd.Dispose()
                If new_code > 0 Then
                    Exit For
                End If
            Next

        Else

            qrys = "DELETE m04_receive WHERE m04_code=" & new_code.ToString
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

        End If

        If new_code < 0 Then
            Return (False)
        Else
            'm04_code DBに追加する
            Dim qrys_wrt(4) As String
            qrys_wrt(0) = "INSERT INTO m04_receive (m04_code,m04_name)VALUES("
            qrys_wrt(1) = new_code.ToString
            qrys_wrt(2) = ","
            qrys_wrt(3) = "@new_name"
            qrys_wrt(4) = ")"
            qrys = Join(qrys_wrt, "")
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            sqlcmd.Parameters.AddWithValue("@new_name", If(new_name, ""))
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            '再読み込み
            Read_m04_code_m37_code(SQL_Con)
            Return (True)

        End If
    End Function

    ''' <summary>
    ''' Fills one combo with receivers, donors or both, and sets the label caption: md 0 means
    ''' receivers, 1 means donors, and any other value means both. Only md -1 adds the section
    ''' headers. A blank item is added first in every case.
    ''' </summary>
    Public Sub SetupSelect_m04_code_m37_code(ByRef l_m04_code_m37_code As Label, ByRef i_m04_code_m37_code As ComboBox, ByVal md As Integer)
        '   md  0 m04_code
        '   md  1 m37_code
        Select Case md
            Case 0
                l_m04_code_m37_code.Text = "受入先"
            Case 1
                l_m04_code_m37_code.Text = "寄贈者"
            Case Else
                l_m04_code_m37_code.Text = "受入先・寄贈者"
        End Select
        i_m04_code_m37_code.Items.Clear()
        '*** m04_code_m37_code 未設定を入れる
        i_m04_code_m37_code.Items.Add("")

        ' Headers are plain items, so selecting one gives text that no name lookup will match.
        If md = -1 Then
            i_m04_code_m37_code.Items.Add("--受入先--")
        End If

        '*** m04_code
        If md <> 1 Then
            For i As Integer = 0 To lc_m04_code.Length - 1
                If lc_m04_code(i) >= 0 Then
                    i_m04_code_m37_code.Items.Add(lc_m04_name(i))
                End If
            Next
        End If

        If md = -1 Then
            i_m04_code_m37_code.Items.Add("--寄贈者--")
        End If

        '*** m37_code
        If md <> 0 Then
            For i As Integer = 0 To lc_m37_code.Length - 1
                If lc_m37_code(i) >= 0 Then
                    i_m04_code_m37_code.Items.Add(lc_m37_name(i))
                End If
            Next
        End If
        i_m04_code_m37_code.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Fixed layout: blank, receiver header, receivers, donor header, donors.
    ''' </summary>
    Public Sub SetupSelect_m04_m37_code(ByRef m04_m37_code As ComboBox)
        m04_m37_code.Items.Clear()
        '*** m04_m37_code 未設定を入れる
        m04_m37_code.Items.Add("")

        '*** m04_code
        m04_m37_code.Items.Add("--受入先--")
        For i As Integer = 0 To lc_m04_code.Length - 1
            If lc_m04_code(i) >= 0 Then
                m04_m37_code.Items.Add(lc_m04_name(i))
            End If
        Next

        '*** m37_code
        m04_m37_code.Items.Add("--寄贈者--")
        For i As Integer = 0 To lc_m37_code.Length - 1
            If lc_m37_code(i) >= 0 Then
                m04_m37_code.Items.Add(lc_m37_name(i))
            End If
        Next

        m04_m37_code.SelectedIndex = 0
    End Sub

    Public Sub SetupSelect_m04_code(ByRef i_m04_code As ComboBox)
        i_m04_code.Items.Clear()
        '*** m04_code 未設定を入れる
        i_m04_code.Items.Add("")
        For i As Integer = 0 To lc_m04_code.Length - 1
            If lc_m04_code(i) >= 0 Then
                i_m04_code.Items.Add(lc_m04_name(i))
            End If
        Next
        i_m04_code.SelectedIndex = 0
    End Sub

    Public Sub SetupSelect_m37_code(ByRef i_m37_code As ComboBox)
        i_m37_code.Items.Clear()
        '*** m37_code 未設定を入れる
        i_m37_code.Items.Add("")
        For i As Integer = 0 To lc_m37_code.Length - 1
            If lc_m37_code(i) >= 0 Then
                i_m37_code.Items.Add(lc_m37_name(i))
            End If
        Next
        i_m37_code.SelectedIndex = 0
    End Sub


    Public Sub Set_m04_code(ByRef i_m04_code As ComboBox, ByVal m04_code As Integer)
        i_m04_code.Text = Get_m04_name(m04_code)
    End Sub

    Public Sub Set_m37_code(ByRef i_m37_code As ComboBox, ByVal m37_code As Integer)

        i_m37_code.Text = Get_m37_name(m37_code)

    End Sub


    ''' <summary>
    ''' True when the selected index does not exceed the receiver array length. In the layout of
    ''' SetupSelect_m04_m37_code with n receivers, that array has n + 2 slots, so indexes 0 to n + 2
    ''' (blank, header, receivers and the donor header) count as the receiver side.
    ''' </summary>
    Public Function IsSelected_m04_code(ByRef m04_m37_code As ComboBox) As Boolean

        If m04_m37_code.SelectedIndex <= lc_m04_code.Length Then
            Return (True)
        Else
            Return (False)
        End If

    End Function


    ''' <summary>
    ''' Receiver name to code, -1 on a miss.
    ''' </summary>
    Public Function Get_m04_code(ByVal m04_name As String) As Integer
        '受入先のコード
        For i As Integer = 0 To lc_m04_code.Length - 1
            If lc_m04_code(i) >= 0 Then
                If StrComp(m04_name, lc_m04_name(i)) = 0 Then
                    Return (lc_m04_code(i))
                End If
            End If
        Next
        Return (-1)
    End Function


    ''' <summary>
    ''' Donor name to code, -1 on a miss.
    ''' </summary>
    Public Function Get_m37_code(ByVal m37_name As String) As Integer
        '寄贈者のコード
        For i As Integer = 0 To lc_m37_code.Length - 1
            If lc_m37_code(i) >= 0 Then
                If StrComp(m37_name, lc_m37_name(i)) = 0 Then
                    Return (lc_m37_code(i))
                End If
            End If
        Next
        Return (-1)
    End Function

    Public Function Get_m04_name(ByVal m04_code As Integer) As String
        '受入先のコード
        For i As Integer = 0 To lc_m04_code.Length - 1
            If lc_m04_code(i) >= 0 Then
                If m04_code = lc_m04_code(i) Then
                    Return (lc_m04_name(i))
                End If
            End If
        Next
        Return ("")
    End Function

    Private Function Gets_m04_code(ByVal m04_name As String) As String
        '受入先のコード
        For i As Integer = 0 To lc_m04_code.Length - 1
            If lc_m04_code(i) >= 0 Then
                If StrComp(m04_name, lc_m04_name(i)) = 0 Then
                    Return (lc_m04_code(i).ToString)
                End If
            End If
        Next
        Return ("")
    End Function

    Public Function Get_m37_name(ByVal m37_code As Integer) As String
        '寄贈者のコード
        For i As Integer = 0 To lc_m37_code.Length - 1
            If lc_m37_code(i) >= 0 Then
                If m37_code = lc_m37_code(i) Then
                    Return (lc_m37_name(i))
                End If
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Returns the code when it is cached, else 0. IsCode_m04_code2 returns -1 instead, which lets
    ''' the DtCnvChck_m04 routines keep code 0 valid.
    ''' </summary>
    Public Function IsCode_m04_code(ByVal m04_code As Integer) As Integer
        '受入先のコード
        For i As Integer = 0 To lc_m04_code.Length - 1
            If lc_m04_code(i) >= 0 Then
                If m04_code = lc_m04_code(i) Then
                    Return (m04_code)
                End If
            End If
        Next
        Return (0)

    End Function

    Public Function IsCode_m04_code2(ByVal m04_code As Integer) As Integer
        '受入先のコード
        For i As Integer = 0 To lc_m04_code.Length - 1
            If lc_m04_code(i) >= 0 Then
                If m04_code = lc_m04_code(i) Then
                    Return (m04_code)
                End If
            End If
        Next
        '  見つからない場合には　エラーをかえす
        Return (-1)

    End Function

    ''' <summary>
    ''' Present flag of the resource with this name, or -1 when the name is unknown; Make_WHERE_2
    ''' treats -1 as undecided.
    ''' </summary>
    Public Function Get_presentflag_m03_code(ByVal m03_name As String) As Integer
        '資源の寄贈区分
        For i As Integer = 0 To lc_m03_code.Length - 1
            If lc_m03_code(i) >= 0 Then
                If StrComp(lc_m03_name(i), m03_name) = 0 Then
                    Return (lc_m03_presentflag(i))
                End If
            End If
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' 0 and 1 become '0' and '1'; any other value gives ''.
    ''' </summary>
    Public Function Gets_m30_stopflg(ByVal flg As Integer) As String
        If flg = 0 Then
            Return ("0")
        ElseIf flg = 1 Then
            Return ("1")
        End If
        Return ("")
    End Function

    Public Function Gets_m37_code(ByVal m37_name As String) As String
        '寄贈者のコード
        For i As Integer = 0 To lc_m37_code.Length - 1
            If lc_m37_code(i) >= 0 Then
                If StrComp(m37_name, lc_m37_name(i)) = 0 Then
                    Return (lc_m37_code(i).ToString)
                End If
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Searches shelf names across all locations and returns the first match's code as text.
    ''' </summary>
    Public Function Gets_m31_code(ByVal m31_name As String) As String
        '所蔵場所のコード
        For i As Integer = 0 To lc_m31_code.Length - 1
            If lc_m31_code(i) >= 0 Then
                If StrComp(lc_m31_name(i), m31_name) = 0 Then
                    Return (lc_m31_code(i).ToString)
                End If
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Same as SetupSelect_m04_code_m37_code, with md as the first parameter and without the
    ''' leading blank item.
    ''' </summary>
    Public Sub SetupSelect_i_m04_code_m37_code(ByVal md As Integer, ByRef l_m04_code_m37_code As Label, ByVal i_m04_code_m37_code As ComboBox)
        '   md  0 m04_code
        '   md  1 m37_code
        Select Case md
            Case 0
                l_m04_code_m37_code.Text = "受入先"
            Case 1
                l_m04_code_m37_code.Text = "寄贈者"
            Case Else
                l_m04_code_m37_code.Text = "受入先・寄贈者"
        End Select
        i_m04_code_m37_code.Items.Clear()

        If md = -1 Then
            i_m04_code_m37_code.Items.Add("--受入先--")
        End If

        '*** m04_code
        If md <> 1 Then
            For i As Integer = 0 To lc_m04_code.Length - 1
                If lc_m04_code(i) >= 0 Then
                    i_m04_code_m37_code.Items.Add(lc_m04_name(i))
                End If
            Next
        End If

        If md = -1 Then
            i_m04_code_m37_code.Items.Add("--寄贈者--")
        End If

        '*** m37_code
        If md <> 0 Then
            For i As Integer = 0 To lc_m37_code.Length - 1
                If lc_m37_code(i) >= 0 Then
                    i_m04_code_m37_code.Items.Add(lc_m37_name(i))
                End If
            Next
        End If
        i_m04_code_m37_code.SelectedIndex = 0

    End Sub

    '-------------------------------------------------------------------
    ' 受入先・寄贈者の検索条件を作る
    '-------------------------------------------------------------------
    Public Function Make_WHERE_2(ByVal i_m03_code_Text As String, ByVal i_m04_code_m37_code_SelectedIndex As Integer, ByVal i_m04_code_m37_code_Text As String, ByRef dbf_m30_collection As Boolean) As String
        Dim presentflag As Integer
        Dim code_s As String
        Dim wh As String = ""
        ' The resource decides which table the selection belongs to: presentflag 0 means receiver
        ' and 1 means donor.
        presentflag = Get_presentflag_m03_code(i_m03_code_Text)
        If presentflag < 0 Then
            ' With an unknown resource, the combo position decides instead, using the same
            ' index-against-length test as IsSelected_m04_code but with <.
            If i_m04_code_m37_code_SelectedIndex < lc_m04_code.Length Then
                presentflag = 0
            Else
                presentflag = 1
            End If
        End If
        Select Case presentflag
            Case 0
                code_s = Gets_m04_code(i_m04_code_m37_code_Text)
                If code_s.Length > 0 Then
                    ' Adds a condition and tells the caller that the collection table must be
                    ' joined; text that is not a known name adds nothing. For example, a receiver
                    ' with code 3 gives ' AND m30_m04_code=3'.
                    wh = wh & " AND m30_m04_code=" & code_s
                    dbf_m30_collection = True
                End If
            Case 1
                code_s = Gets_m37_code(i_m04_code_m37_code_Text)
                If code_s.Length > 0 Then
                    wh = wh & " AND m30_m37_code=" & code_s
                    dbf_m30_collection = True
                End If
        End Select
        Return wh
    End Function

    ''' <summary>
    ''' Loads the users that appear in m30_m22_code for a caller-supplied FROM text and WHERE text.
    ''' Both are placed into the SQL as given, so wh must be a complete condition and fr must expose
    ''' m30_m22_code.
    ''' </summary>
    Public Sub Read_m30_m22_cause(ByRef SQL_Con As SqlClient.SqlConnection, ByRef fr As String, ByRef wh As String)
        ' m22 の統計的人数を求める
        Dim sqlcmd As SqlClient.SqlCommand

        'DB上の配列の数を求める
        Dim qrys As String
        Dim m22_code_up As Integer
        Dim i As Integer
        ' The count query sizes lc_m22_code and lc_m22_name before the rows are read.
        qrys = "SELECT COUNT(DISTINCT m30_m22_code) FROM " & fr & " WHERE " & wh
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            m22_code_up = SqlReader_t.GetSqlInt32(0).Value
        Else
            m22_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ReDim lc_m22_code(m22_code_up + 1)
        ReDim lc_m22_name(m22_code_up + 1)

        For i = 0 To m22_code_up + 1
            lc_m22_code(i) = ""
        Next i

        ' IN with a DISTINCT subquery returns each user once, matching the count taken above.
        qrys = "SELECT m22_code,m22_name FROM m22_user WHERE m22_code IN( SELECT DISTINCT m30_m22_code FROM " & fr & " WHERE " & wh & ")"

        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()

        i = 0
        Do Until Not SqlReader_t.Read
            If i < m22_code_up Then
                lc_m22_code(i) = SqlReader_t.GetSqlString(0).Value
                lc_m22_name(i) = SqlReader_t.GetSqlString(1).Value
                i = i + 1
            End If
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    ''' <summary>
    ''' Loads the writer types into slots 1 to count; slot 0 keeps code 0 and no name.
    ''' </summary>
    Public Sub Read_m36_writerdiv(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sqlcmd As SqlClient.SqlCommand
        Dim qrys As String
        Dim m36_code_up As Integer


        qrys = "SELECT count(m36_code) FROM m36_writerdiv"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            m36_code_up = SqlReader_t.GetSqlInt32(0).Value          '　m36_code_up
        Else
            m36_code_up = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m36_code(m36_code_up)
        ReDim lc_m36_name(m36_code_up)

        qrys = "SELECT m36_code,m36_name FROM m36_writerdiv ORDER BY m36_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        Dim i As Integer = 0

        Do Until Not SqlReader_t.Read
            ' Incrementing before storing puts the first row at slot 1.
            i = i + 1
            lc_m36_code(i) = SqlReader_t.GetSqlInt16(0).Value
            lc_m36_name(i) = SqlReader_t.GetSqlString(1).Value
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    '-------------------------------------------------------------------
    '' 著者タイプコンボボックスの設定
    '        m36_code の 11 が選択されたときは入力域が拡大される
    '-------------------------------------------------------------------
    Public Sub Setup_Select1_m36_writerdiv(ByRef w_m36 As ComboBox, ByVal w_name As String)

        w_m36.Items.Clear()
        ' Lists every loaded type starting at slot 1, then sets the text to w_name, which does not
        ' have to be in the list.
        For i As Integer = 1 To lc_m36_code.Length - 1
            w_m36.Items.Add(lc_m36_name(i))
        Next
        w_m36.Text = w_name

    End Sub

    ''' <summary>
    ''' Type code to name, '' on a miss.
    ''' </summary>
    Public Function name_m36_writerdiv(ByVal m36_code As Integer) As String

        For i As Integer = 1 To lc_m36_code.Length - 1
            If lc_m36_code(i) = m36_code Then
                Return (lc_m36_name(i))
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Type name to code, -1 on a miss; slot 0 is not searched.
    ''' </summary>
    Public Function code_m36_writerdiv(ByVal m36_name As String) As Integer

        For i As Integer = 1 To lc_m36_code.Length - 1
            If StrComp(lc_m36_name(i), m36_name) = 0 Then
                Return (lc_m36_code(i))
            End If
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' Unlike code_m36_writerdiv, this search starts at slot 0. That slot's code 0 passes the &gt;=
    ''' -1 test and its missing name compares equal to '', so an empty name returns 0 rather than
    ''' -1.
    ''' </summary>
    Public Function Get_m36_code(ByVal m36_name As String) As Integer

        For i As Integer = 0 To lc_m36_code.Length - 1
            If lc_m36_code(i) >= -1 Then
                If StrComp(lc_m36_name(i), m36_name) = 0 Then
                    Return (lc_m36_code(i))
                End If
            End If
        Next

        Return (-1)


    End Function

    ''' <summary>
    ''' Loads the special handling codes: sentinel -1 with an empty name at slot 0, rows at 1 to
    ''' lc_m11_NMAX. m11_code is read as a 32-bit value.
    ''' </summary>
    Public Sub Read_m11_special_name(ByRef SQL_Con As SqlClient.SqlConnection)


        ' Reset before counting, so a count query that returns no row leaves 0.
        lc_m11_NMAX = 0
        Dim sqlcmd As SqlClient.SqlCommand

        Dim qrys As String
        ' 特殊扱いの数を求める
        qrys = "SELECT count( m11_code ) FROM m11_special"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            lc_m11_NMAX = SqlReader_t.GetSqlInt32(0).Value
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m11_code(lc_m11_NMAX)
        ReDim lc_m11_name(lc_m11_NMAX)

        qrys = "SELECT m11_code,m11_name FROM m11_special ORDER BY m11_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        Dim i As Integer = 0
        lc_m11_code(i) = -1
        lc_m11_name(i) = ""

        Do Until Not SqlReader_t.Read
            i = i + 1
            lc_m11_code(i) = SqlReader_t.GetSqlInt32(0).Value
            lc_m11_name(i) = SqlReader_t.GetSqlString(1).Value
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Sub

    ''' <summary>
    ''' Code to name over slots 1 to lc_m11_NMAX; '' on a miss.
    ''' </summary>
    Public Function Get_m11_name(ByVal m11_code As Integer) As String
        For i As Integer = 1 To lc_m11_NMAX
            If lc_m11_code(i) = m11_code Then
                Return (lc_m11_name(i))
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Loads the job titles and their flags, with the sentinel at slot 0 and rows at 1 to
    ''' lc_m14_NMAX.
    ''' </summary>
    Public Sub Read_m14_authuser(ByRef SQL_Con As SqlClient.SqlConnection)

        '--------------------------
        '　職名情報　
        '--------------------------
        lc_m14_NMAX = 0
        Dim sqlcmd As SqlClient.SqlCommand

        '  職名数を求める
        Dim qrys As String
        qrys = "SELECT count( m14_code ) FROM m14_authuser"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            lc_m14_NMAX = SqlReader_t.GetSqlInt32(0).Value
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        ' 配列再設定
        ReDim lc_m14_code(lc_m14_NMAX)
        ReDim lc_m14_name(lc_m14_NMAX)
        ReDim lc_m14_groupflg(lc_m14_NMAX)
        ReDim lc_m14_sumflg(lc_m14_NMAX)
        ReDim lc_m14_updateflg(lc_m14_NMAX)
        ReDim lc_m14_m19_commendflg(lc_m14_NMAX)

        qrys = "SELECT m14_code,m14_name,m14_groupflg,m14_sumflg,m14_updateflg,m14_m19_commendflg FROM m14_authuser ORDER BY m14_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        Dim i As Integer = 0
        lc_m14_code(i) = -1
        lc_m14_name(i) = ""
        lc_m14_groupflg(i) = 0
        lc_m14_sumflg(i) = 0
        lc_m14_updateflg(i) = 0
        lc_m14_m19_commendflg(i) = 0

        Do Until Not SqlReader_t.Read
            i = i + 1
            lc_m14_code(i) = SqlReader_t.GetSqlInt16(0).Value
            lc_m14_name(i) = SqlReader_t.GetSqlString(1).Value
            lc_m14_groupflg(i) = SqlReader_t.GetSqlInt16(2).Value
            lc_m14_sumflg(i) = SqlReader_t.GetSqlInt16(3).Value
            lc_m14_updateflg(i) = SqlReader_t.GetSqlInt16(4).Value
            lc_m14_m19_commendflg(i) = SqlReader_t.GetSqlInt16(5).Value
        Loop
        SqlReader_t.Close()
        sqlcmd.Dispose()


    End Sub

    ' 職名選択コンボボックスの設定　
    Public Sub SetupSelect_m14_code(ByRef i_m14_code As ComboBox)


        i_m14_code.Items.Clear()
        ' Lists every slot, including the empty sentinel, so the combo index equals the cache
        ' index.
        For i As Integer = 0 To lc_m14_code.Length - 1
            i_m14_code.Items.Add(lc_m14_name(i))
        Next
        i_m14_code.SelectedIndex = 0


    End Sub


    ' 職名選択コンボボックスの設定　
    Public Sub SetupSelect_m14_code_3(ByRef i_m14_code As ComboBox)

        '更新権限のある人
        i_m14_code.Items.Clear()
        ' Lists only titles whose m14_updateflg is 0 and skips the sentinel, so the combo index no
        ' longer matches the cache index.
        For i As Integer = 1 To lc_m14_code.Length - 1
            If lc_m14_updateflg(i) = 0 Then
                i_m14_code.Items.Add(lc_m14_name(i))
            End If
        Next
        i_m14_code.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Number of job titles, not counting the sentinel.
    ''' </summary>
    Public Function Get_m14_size() As Integer
        Return (lc_m14_NMAX)
    End Function


    Public Function Get_m14_name(m14_code As Integer) As String
        For i As Integer = 1 To lc_m14_NMAX
            If lc_m14_code(i) = m14_code Then
                Return (lc_m14_name(i))
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Name to job title code, 0 on a miss.
    ''' </summary>
    Public Function code_m14_name(m14_name As String) As Integer
        For i As Integer = 1 To lc_m14_NMAX
            If StrComp(lc_m14_name(i), m14_name) = 0 Then
                Return lc_m14_code(i)
            End If
        Next
        Return 0
    End Function


    Public Function Get_m14_code(m14_name As String) As Integer
        '職名情報のコード
        ' 職名名称の報のコードを返す
        Return (code_m14_name(m14_name))

    End Function

    Private Function str_m01_name(ByVal m01_code As Integer) As String
        For i As Integer = 1 To lc_m01_NMAX
            If lc_m01_code(i) = m01_code Then
                Return (lc_m01_name(i))
            End If
        Next
        Return ("")
    End Function

    Private Function str_m02_name(ByVal m02_code As Integer) As String
        For i As Integer = 1 To lc_m02_NMAX
            If lc_m02_code(i) = m02_code Then
                Return (lc_m02_name(i))
            End If
        Next
        Return ("")
    End Function

    '-------------------------------------------------------------------
    ' 学年・組・番号の表示文字列を作る
    '-------------------------------------------------------------------
    Public Function Get_ClassNameNumber(ByVal m01_code As Integer, ByVal m02_code As Integer, ByVal m02_number As Integer) As String
        ' Example: grade name '3年', class '2' and number 15 give '3年2組15番'. TrimEnd stops a grade
        ' name that already ends in 年 from getting a second one.
        Dim m01_name_w As String = str_m01_name(m01_code)
        Dim grade_s As String
        Dim class_s As String
        Dim ret_s As String
        grade_s = m01_name_w.TrimEnd("年"c)
        class_s = str_m02_name(m02_code)
        ret_s = ""
        ' Each part is added only when present. Unknown grade or class codes give empty names and
        ' are skipped, and a number of 0 or less is left out.
        If grade_s.Length > 0 Then
            ret_s = ret_s & grade_s & "年"
        End If
        If class_s.Length > 0 Then
            ret_s = ret_s & class_s & "組"
        End If
        If m02_number > 0 Then
            ret_s = ret_s & m02_number.ToString & "番"
        End If
        Return ret_s
    End Function

    '-------------------------------------------------------------------
    ' システム設定値の読み書き
    '-------------------------------------------------------------------
    Public Function Read_m13_library_SystemValue_int16(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String) As Integer
        Dim sqlcmd As SqlClient.SqlCommand
        Dim SqlReader_t As SqlClient.SqlDataReader
        Dim rv As Integer
        ' Reads column Vn of the first m13_library row. Vn is placed into the SQL as a column
        ' name, so it must be a real column of the expected type. No row gives 0.
        Dim qrys As String = "SELECT " & Vn & " FROM m13_library"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            rv = SqlReader_t.GetSqlInt16(0).Value
        Else
            rv = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        Return rv
    End Function

    ''' <summary>
    ''' 32-bit counterpart of the int16 reader, also returning 0 when there is no row.
    ''' </summary>
    Public Function Read_m13_library_SystemValue_int32(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String) As Integer
        Dim sqlcmd As SqlClient.SqlCommand
        Dim SqlReader_t As SqlClient.SqlDataReader
        Dim rv As Integer
        Dim qrys As String = "SELECT " & Vn & " FROM m13_library"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            rv = SqlReader_t.GetSqlInt32(0).Value
        Else
            rv = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        Return rv
    End Function

    Public Function Write_m13_library_SystemValue_int16(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String, ByVal Vl As Integer) As Boolean
        Dim sqlcmd As SqlClient.SqlCommand
        Dim rv As Boolean = True
        ' Clamps the value to the smallint range before writing; for example, 40000 is stored as
        ' 32767.
        If Vl < -32768 Then
            Vl = -32768
        End If
        If Vl > 32767 Then
            Vl = 32767
        End If
        ' The UPDATE has no WHERE clause, so it sets the column on every m13_library row. The
        ' method always returns True; database errors surface as exceptions.
        Dim qrys As String = "UPDATE m13_library SET " & Vn & "=" & Vl.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        Return rv
    End Function

    ''' <summary>
    ''' Writes without clamping, to every m13_library row; returns True unless an exception is
    ''' thrown.
    ''' </summary>
    Public Function Write_m13_library_SystemValue_int32(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String, ByVal Vl As Integer) As Boolean
        Dim sqlcmd As SqlClient.SqlCommand
        Dim rv As Boolean = True
        Dim qrys As String = "UPDATE m13_library SET " & Vn & "=" & Vl.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        Return rv
    End Function

    Public Function Read_m13_library_SystemValue_datetime(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String) As DateTime
        Dim sqlcmd As SqlClient.SqlCommand
        Dim SqlReader_t As SqlClient.SqlDataReader
        ' Starts as DateTime's default value, which is returned when no row exists.
        Dim rv As DateTime = Nothing
        Dim qrys As String = "SELECT " & Vn & " FROM m13_library"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            rv = SqlReader_t.GetSqlDateTime(0).Value
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        Return rv
    End Function

    Public Function Write_m13_library_SystemValue_datetime(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String, ByVal Vl As DateTime) As Boolean
        Dim sqlcmd As SqlClient.SqlCommand
        Dim rv As Boolean = True
        Dim qrys As String
        ' Only the date part is written, in yyyy/MM/dd form; the time of Vl is dropped.
        qrys = "UPDATE m13_library SET " & Vn & "='" & Vl.ToString("yyyy/MM/dd") & "'"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        Return rv
    End Function

    ''' <summary>
    ''' String column reader; no row gives ''.
    ''' </summary>
    Public Function Read_m13_library_SystemValue_string(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String) As String
        Dim sqlcmd As SqlClient.SqlCommand
        Dim SqlReader_t As SqlClient.SqlDataReader
        Dim rv As String
        Dim qrys As String = "SELECT " & Vn & " FROM m13_library"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            rv = SqlReader_t.GetSqlString(0).Value
        Else
            rv = ""
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        Return rv
    End Function

    ''' <summary>
    ''' Reads column Vn of the m18_authoperate row with the given m18_code; 0 when that row is
    ''' missing.
    ''' </summary>
    Public Function Read_m18_library_SystemValue_int16(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String, ByVal m18_code As Integer) As Integer
        Dim sqlcmd As SqlClient.SqlCommand
        Dim SqlReader_t As SqlClient.SqlDataReader
        Dim rv As Integer
        Dim qrys As String = "SELECT " & Vn & " FROM m18_authoperate WHERE m18_code=" & m18_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            rv = SqlReader_t.GetSqlInt16(0).Value
        Else
            rv = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        Return rv
    End Function

    ''' <summary>
    ''' Reads column Vn of the first m57_uri row; '' when the table is empty.
    ''' </summary>
    Public Function Read_m57_uri_string(ByRef SQL_Con As SqlClient.SqlConnection, ByVal Vn As String) As String
        Dim sqlcmd As SqlClient.SqlCommand
        Dim SqlReader_t As SqlClient.SqlDataReader
        Dim rv As String
        Dim qrys As String = "SELECT " & Vn & " FROM m57_uri"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        SqlReader_t = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            rv = SqlReader_t.GetSqlString(0).Value
        Else
            rv = ""
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        Return rv
    End Function

    ''' <summary>
    ''' Copies library settings from m13_library, and network settings from m57_uri, into
    ''' SystemVarStruct and the NET_ fields. Each value is a separate query, so an open connection
    ''' is needed, and a NULL or wrongly typed column throws when its value is read.
    ''' </summary>
    Public Sub Read_SystemValue(ByRef SQL_Con As SqlClient.SqlConnection)
        SystemVarStruct.m13_equipflg01 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg01")
        SystemVarStruct.m13_equipflg02 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg02")
        SystemVarStruct.m13_equipflg03 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg03")
        SystemVarStruct.m13_equipflg04 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg04")
        SystemVarStruct.m13_equipflg05 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg05")
        SystemVarStruct.m13_equipflg06 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg06")
        SystemVarStruct.m13_equipflg07 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg07")
        SystemVarStruct.m13_equipflg08 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg08")
        SystemVarStruct.m13_equipflg12 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg12")
        SystemVarStruct.m13_equipflg13 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg13")
        SystemVarStruct.m13_equipflg14 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg14")
        SystemVarStruct.m13_equipflg15 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg15")
        SystemVarStruct.m13_equipflg16 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg16")
        SystemVarStruct.m13_equipflg17 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg17")
        SystemVarStruct.m13_equipflg18 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg18")
        SystemVarStruct.m13_equipflg23 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg23")
        SystemVarStruct.m13_rate = Read_m13_library_SystemValue_int32(SQL_Con, "m13_rate")
        SystemVarStruct.m13_tax = Read_m13_library_SystemValue_int32(SQL_Con, "m13_tax")
        ' Stored as a number but kept as a Boolean: any value above 0 is True.
        SystemVarStruct.m13_tax2 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_tax2") > 0
        SystemVarStruct.m13_cal_flg = Read_m13_library_SystemValue_int16(SQL_Con, "m13_cal_flg")
        SystemVarStruct.m13_newbook = Read_m13_library_SystemValue_int16(SQL_Con, "m13_newbook")
        SystemVarStruct.m13_m38_code = Read_m13_library_SystemValue_int16(SQL_Con, "m13_m38_code")
        SystemVarStruct.m13_m39_code = Read_m13_library_SystemValue_int16(SQL_Con, "m13_m39_code")
        SystemVarStruct.m13_comup1 = Read_m13_library_SystemValue_string(SQL_Con, "m13_comup1")
        SystemVarStruct.m13_comdn1 = Read_m13_library_SystemValue_string(SQL_Con, "m13_comdn1")
        SystemVarStruct.m13_comup2 = Read_m13_library_SystemValue_string(SQL_Con, "m13_comup2")
        SystemVarStruct.m13_comdn2 = Read_m13_library_SystemValue_string(SQL_Con, "m13_comdn2")
        NET_marcUri = Read_m57_uri_string(SQL_Con, "m57_marc_uri")
        NET_proxyAddr = Read_m57_uri_string(SQL_Con, "m57_proxy_addr")
        NET_proxyPort = Read_m57_uri_string(SQL_Con, "m57_proxy_port")
        NET_Protocol = Read_m57_uri_string(SQL_Con, "m57_Protocol")
        NET_m13_code = Read_m13_library_SystemValue_string(SQL_Con, "m13_code")
        NET_m13_password = Read_m13_library_SystemValue_string(SQL_Con, "m13_password")
    End Sub

    ''' <summary>
    ''' Builds the printed and displayed item codes from BookCode. The code is left-padded with
    ''' zeros to m13_equipflg01 characters, stripped of characters outside the allowed set, given a
    ''' check digit chosen by m13_equipflg12, and formatted according to m13_equipflg13.
    ''' </summary>
    Public Sub MakeBookCheckDigit(BookCode As String, ByRef Bprncode As String, ByRef Bdspcode As String, m13_equipflg21 As Integer, m13_equipflg01 As Integer, m13_equipflg12 As Integer, m13_equipflg13 As Integer)
        Dim d_No_work As String
        Select Case m13_equipflg21                             '  ■  図書の管理番号の標準形　1=数値・0=英数
            Case 1
                ' The numeric form keeps only digits and - $ / : + . characters. Padding happens
                ' before stripping, so removed characters shorten the result: '12A' with width 5
                ' becomes '0012A' and then '0012'.
                d_No_work = Regex.Replace(BookCode.PadLeft(m13_equipflg01, "0"c), "[^0-9\-\$\/\:\+\.]", "")
            Case Else
                ' The alphanumeric form also keeps upper-case letters, space and %; lower-case
                ' letters are removed.
                d_No_work = Regex.Replace(BookCode.PadLeft(m13_equipflg01, "0"c), "[^0-9A-Z\-\$\/\:\+\.\ \%]", "")
        End Select

        ' Check digit modes: 1 is modulus 10; 2 and 3 are modulus 11 with different starting
        ' weights; 4 is modulus 10 that returns X for any non-digit; 5 is a fixed '0'; any other
        ' value gives no digit.
        Dim ChkDgt As String = GetDigital(m13_equipflg12, d_No_work)

        Select Case m13_equipflg13                             '  ■　図書の管理番号の表示形　0=なし、1=なし、2=あり
            Case 1                                            ' 内部コードと表示管理番号
                ' Example: BookCode '123' with width 6 and mode 1 gives '000123' and check digit
                ' 0. With m13_equipflg13 = 1, the printed form is '0001230' and the displayed form
                ' '000123-0'. Value 2 puts the hyphen in both forms, and any other value in
                ' neither.
                Bprncode = d_No_work & ChkDgt
                Bdspcode = d_No_work & "-" & ChkDgt
            Case 2                                            ' 内部コードと表示管理番号
                Bprncode = d_No_work & "-" & ChkDgt
                Bdspcode = d_No_work & "-" & ChkDgt
            Case Else
                Bprncode = d_No_work & ChkDgt
                Bdspcode = d_No_work & ChkDgt
        End Select

        Select Case m13_equipflg21                             '  ■  図書の管理番号の標準形　1=数値・0=英数
            Case 1
            Case Else
                Bprncode = Bprncode
        End Select
    End Sub


    ''' <summary>
    ''' Check digit for user codes. m13_userflg02 chooses the mode as in GetDigital. m13_userflg03
    ''' sets the layout: 1 puts a hyphen only in the display form, 2 in both forms, otherwise none.
    ''' UsrCode is used as given, without padding or filtering.
    ''' </summary>
    Public Sub MakeUserCheckDigit(UsrCode As String, ByRef Udspcode As String, ByRef Ubarcode As String, m13_userflg02 As Integer, m13_userflg03 As Integer)
        Dim ChkDgt As String = GetDigital(m13_userflg02, UsrCode)

        Select Case m13_userflg03
            Case 1                                            ' 内部コードと表示管理番号
                Udspcode = UsrCode & "-" & ChkDgt
                Ubarcode = UsrCode & ChkDgt
            Case 2                                            ' 内部コードと表示管理番号
                Udspcode = UsrCode & "-" & ChkDgt
                Ubarcode = UsrCode & "-" & ChkDgt
            Case Else
                Udspcode = UsrCode & ChkDgt
                Ubarcode = UsrCode & ChkDgt
        End Select

    End Sub

    ''' <summary>
    ''' Dispatches on the check digit mode. An unknown mode yields an empty digit, so the code gets
    ''' no check character.
    ''' </summary>
    Private Function GetDigital(md As Integer, UsrCode As String) As String
        Select Case md
            Case 1 : Return CheckCDM10(UsrCode, 2, True)
            Case 2 : Return CheckCDM11(UsrCode, 1, False)
            Case 3 : Return CheckCDM11(UsrCode, 2, False)
            Case 4 : Return CheckCDHitachi(UsrCode, True)
            Case 5 : Return "0"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Modulus 10 check digit, read from the rightmost character. Characters in odd positions from
    ''' the right are multiplied by width, and when kbn is set a two-digit product contributes the
    ''' sum of its digits; the other characters are added as they are. Non-digits count as 0. The
    ''' result is (10 - sum mod 10) mod 10, as one character.
    ''' </summary>
    Private Function CheckCDM10(inStr As String, width As Integer, kbn As Boolean) As String
        Dim i As Integer
        Dim mk As Integer
        Dim gk As Integer

        Dim inLen As Integer = inStr.Length
        Dim kyu As Boolean = True

        gk = 0
        For i = 0 To inLen - 1
            If kyu Then
                ' Example: '1234' with width 2 and kbn: 4*2 = 8, plus 3 is 11, plus 2*2 = 4 is 15,
                ' plus 1 is 16; 16 mod 10 = 6, so the digit is '4'.
                mk = ChangeChar(Mid(inStr, inLen - i, 1)) * width

                If kbn AndAlso (mk >= 10) Then
                    gk = gk + (mk \ 10) + (mk Mod 10)
                Else
                    gk = gk + mk
                End If

            Else
                gk = gk + ChangeChar(Mid(inStr, inLen - i, 1))

            End If

            kyu = Not (kyu)

        Next
        mk = gk Mod 10

        If (mk = 0) Then
            CheckCDM10 = "0"
        Else

            CheckCDM10 = CStr(10 - mk)

        End If


    End Function

    ''' <summary>
    ''' Modulus 11 check digit. The i-th character from the right (counting from 0) is weighted
    ''' width + (i Mod 8), because Mod binds tighter than +, so the weights restart after eight
    ''' characters. A remainder below 2 gives '0'; otherwise the digit is 11 minus the remainder.
    ''' </summary>
    Private Function CheckCDM11(inStr As String, width As Integer, kbn As Boolean) As String
        Dim i As Integer
        Dim mk As Integer
        Dim gk As Integer

        Dim inLen As Integer = inStr.Length

        gk = 0

        For i = 0 To inLen - 1

            ' Example: '1234' with width 1 gives 4*1 + 3*2 + 2*3 + 1*4 = 20; 20 mod 11 = 9, so the
            ' digit is '2'. With width 2 the weights become 2 to 5, the sum is 30, the remainder
            ' 8, and the digit '3'.
            mk = ChangeChar(Mid(inStr, inLen - i, 1)) * (width + i Mod 8)

            If kbn AndAlso (mk >= 10) Then
                gk = gk + (mk \ 10) + (mk Mod 10)
            Else
                gk = gk + mk
            End If
        Next

        mk = gk Mod 11
        If mk < 2 Then
            CheckCDM11 = "0"
        Else
            CheckCDM11 = CStr(11 - mk)
        End If

    End Function

    ''' <summary>
    ''' Same weighting as CheckCDM10 with width 2, except that any non-digit character makes the
    ''' whole result 'X' at once.
    ''' </summary>
    Private Function CheckCDHitachi(inStr As String, kbn As Boolean) As String
        Dim i As Integer
        Dim mk As Integer
        Dim gk As Integer

        Dim inLen As Integer = inStr.Length

        Dim kyu As Boolean = True

        gk = 0

        Dim ninode As String
        For i = 0 To inLen - 1
            ninode = Mid(inStr, inLen - i, 1)
            If ninode >= "0" AndAlso ninode <= "9" Then
            Else
                Return "X"
            End If

            If kyu Then
                mk = CInt(Mid(inStr, inLen - i, 1)) * 2

                If kbn AndAlso (mk >= 10) Then
                    gk = gk + (mk \ 10) + (mk Mod 10)
                Else
                    gk = gk + mk
                End If

            Else
                gk = gk + CInt(Mid(inStr, inLen - i, 1))
            End If
            kyu = Not (kyu)

        Next
        mk = gk Mod 10

        If (mk = 0) Then
            CheckCDHitachi = "0"
        Else
            CheckCDHitachi = CStr(10 - mk)
        End If
    End Function

    ''' <summary>
    ''' A digit character gives its value and anything else gives 0, so letters do not change a
    ''' checksum.
    ''' </summary>
    Private Function ChangeChar(inChar As String) As Integer
        Select Case inChar
            Case "0" To "9"
                Return CInt(inChar)
            Case Else
                Return (0)
        End Select
    End Function

    ''' <summary>
    ''' Same mapping as ChangeChar, used by the cal_Degit_ checkers.
    ''' </summary>
    Private Function Char2Val(inChar As String) As Integer
        Select Case inChar
            Case "0" To "9"
                Return (CInt(inChar))
            Case Else
                Return (0)
        End Select
    End Function


    '  桁数より１コード取得
    '   入力   code    対象文字列(数字のみ)
    '           Nc      チェックだけ = False   チェック修正 = True
    '   戻り   Boolean      チェック結果 [省略可能]

    '   出力   code     チェック結果 [省略可能]
    Public Function cal_Degit_M10_1(ByRef code As String, Nc As Boolean) As Boolean
        ' Checks the last character of code as a modulus 10 check digit over the characters before
        ' it, and rewrites it first when Nc is True. Codes shorter than three characters return
        ' False unchanged.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim cp As Integer

        cp = 0
        k = code.Length - 1
        If k > 1 Then
            For j = 0 To k - 1
                ' j counts from the character just left of the check digit, so even j (0, 2, …)
                ' are doubled, matching CheckCDM10 with width 2.
                i = Char2Val(code.Substring(k - j - 1, 1))
                If (j Mod 2) = 0 Then
                    i = i * 2
                End If
                ' Adds the two digits of a doubled value (14 becomes 5); values that were not
                ' doubled are below 10 and pass through unchanged.
                i = (i \ 10) + (i Mod 10)

                cp = cp + i
            Next
        Else
            Return False
        End If
        ' Example: for '12344', the body 1234 sums to 16, so cp = 4 and the trailing 4 is
        ' accepted.
        cp = cp Mod 10
        If cp > 0 Then
            cp = 10 - cp
        Else
            cp = 0
        End If
        If Nc Then
            ' Replaces the last character with the computed digit, so the test below then
            ' succeeds.
            code = code.Substring(0, k) & CStr(cp)
        End If
        ' A non-digit last character makes CInt throw unless Nc has already replaced it above.
        If CInt(code.Substring(k, 1)) <> cp Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Same as cal_Degit_M10_1, except doubled values are added whole. For example, body '56' gives
    ''' 12 + 5 = 17 and digit 3, where cal_Degit_M10_1 gives 1 + 2 + 5 = 8 and digit 2.
    ''' </summary>
    Public Function cal_Degit_M10_2(ByRef code As String, Nc As Boolean) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim cp As Integer

        cp = 0
        k = code.Length - 1
        If k > 1 Then
            For j = 0 To k - 1
                i = Char2Val(code.Substring(k - j - 1, 1))
                If (j Mod 2) = 0 Then
                    i = i * 2
                End If

                cp = cp + i
            Next
        Else
            Return False
        End If
        cp = cp Mod 10
        If cp > 0 Then
            cp = 10 - cp
        Else
            cp = 0
        End If
        If Nc Then
            code = code.Substring(0, k) & CStr(cp)
        End If
        If CInt(code.Substring(k, 1)) <> cp Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Modulus 11 check with weights 1 + (j Mod 8), counted from the right of the body; remainders
    ''' 0 and 1 give 0. Example: body '1234' gives 4 + 6 + 6 + 4 = 20, remainder 9, digit 2, the
    ''' same as CheckCDM11 with width 1.
    ''' </summary>
    Public Function cal_Degit_M11_1(ByRef code As String, Nc As Boolean) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim cp As Integer

        cp = 0
        k = code.Length - 1
        If k > 1 Then
            For j = 0 To k - 1
                i = Char2Val(code.Substring(k - j - 1, 1)) * (1 + j Mod 8)
                cp = cp + i
            Next


        Else
            Return False
        End If

        cp = cp Mod 11
        If cp > 1 Then
            cp = 11 - cp
        Else
            cp = 0
        End If

        If Nc Then
            code = code.Substring(0, k) & CStr(cp)
        End If

        If CInt(code.Substring(k, 1)) <> cp Then
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' Weights are 2 + (j Mod 8): body '1234' gives 8 + 9 + 8 + 5 = 30, remainder 8, digit 3.
    ''' </summary>
    Public Function cal_Degit_M11_2(ByRef code As String, Nc As Boolean) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim cp As Integer

        cp = 0
        k = code.Length - 1
        If k > 1 Then
            For j = 0 To k - 1
                i = Char2Val(code.Substring(k - j - 1, 1)) * (2 + j Mod 8)
                cp = cp + i
            Next


        Else
            Return False
        End If

        cp = cp Mod 11
        If cp > 1 Then
            cp = 11 - cp
        Else
            cp = 0
        End If

        If Nc Then
            code = code.Substring(0, k) & CStr(cp)
        End If

        If CInt(code.Substring(k, 1)) <> cp Then
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' Modulus 10 check like cal_Degit_M10_1, except that a non-digit anywhere in the body makes
    ''' the expected check character 'X'.
    ''' </summary>
    Public Function cal_Degit_HtchS(ByRef code As String, Nc As Boolean) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim cp As Integer


        cp = 0
        k = code.Length - 1
        If k > 1 Then
            Dim ninode As String
            For j = 0 To k - 1
                ninode = code.Substring(k - j - 1, 1)
                If ninode >= "0" And ninode <= "9" Then

                Else
                    ' At the first non-digit, the check character becomes 'X' when Nc is set, and
                    ' the result is whether code ends in 'X'; the digit sum is abandoned.
                    If Nc Then
                        code = code.Substring(0, k) & "X"
                    End If
                    If code.Substring(k, 1) <> "X" Then
                        Return False
                    Else
                        Return True
                    End If
                End If
                i = Char2Val(code.Substring(k - j - 1, 1))
                If (j Mod 2) = 0 Then
                    i = i * 2
                End If
                i = (i \ 10) + (i Mod 10)
                cp = cp + i
            Next
        Else
            Return False
        End If


        cp = cp Mod 10

        If cp > 0 Then
            cp = 10 - cp
        Else
            cp = 0
        End If
        If Nc Then
            code = code.Substring(0, k) & CStr(cp)
        End If
        If CInt(code.Substring(k, 1)) <> cp Then
            Return False
        Else
            Return True
        End If


    End Function



    ''' <summary>
    ''' Normalises an entered item code. in_m30_code may be rewritten for display, db_m30_code
    ''' receives the stored form, and the result is True when the code is acceptable. A leading '*'
    ''' marks a free-form code of 1 to 12 characters, stored as typed after the '*'.
    ''' </summary>
    Public Function cal_Zousyono(ByRef in_m30_code As String, ByRef db_m30_code As String, m30_code_manual As Boolean) As Boolean
        Dim t As String
        Dim nc As Boolean = False
        Dim cks As Boolean = False
        db_m30_code = ""
        Dim v As String
        If Left(in_m30_code & " ", 1) = "*" Then 'in_m30_codeの先頭に*が入力された
            '一般文字列
            in_m30_code = Mid(in_m30_code, 2)
            If 1 <= in_m30_code.Length And in_m30_code.Length <= 12 Then
                db_m30_code = in_m30_code
                cks = True
            End If

        Else
            ' Hyphens and spaces are ignored for the length and check digit tests.
            v = in_m30_code.Replace("-", "").Replace(" ", "")
            ' With a check digit mode set, the code must have m13_equipflg01 body characters plus
            ' one check character.
            If SystemVarStruct.m13_equipflg12 > 0 Then
                ' Manual entry may leave out the check character. A space is then appended to fill
                ' the check position, and nc tells the checker to write the computed digit there.
                If m30_code_manual And v.Length = SystemVarStruct.m13_equipflg01 Then
                    v = v & " "
                    nc = True
                End If

                If v.Length = SystemVarStruct.m13_equipflg01 + 1 Then
                    t = v.Substring(0, v.Length - 1)

                    ' v is passed ByRef, so with nc set the checker replaces the trailing space
                    ' with the computed digit. Modes outside 1 to 5 leave cks False.
                    Select Case SystemVarStruct.m13_equipflg12
                        Case 1
                            cks = cal_Degit_M10_1(v, nc)
                        Case 2
                            cks = cal_Degit_M11_1(v, nc)
                        Case 3
                            cks = cal_Degit_M11_2(v, nc)
                        Case 4
                            cks = cal_Degit_HtchS(v, nc)
                        ' Mode 5 accepts any check character and stores '0' in its place.
                        Case 5
                            cks = True
                            v = t & "0"
                    End Select
                    If cks Then
                        ' Example: width 4, mode 1 and manual entry '1234'. v becomes '1234 ', the
                        ' checker writes '12344', db_m30_code is '1234', and when m13_equipflg13
                        ' is 2, in_m30_code becomes '1234-4'.
                        db_m30_code = v.Substring(0, SystemVarStruct.m13_equipflg01)
                        If SystemVarStruct.m13_equipflg13 = 2 Then
                            in_m30_code = db_m30_code & "-" & v.Substring(SystemVarStruct.m13_equipflg01, 1)
                        End If

                    End If
                End If

            Else
                ' Without a check digit mode, the code must be exactly m13_equipflg01 characters
                ' and is stored as typed, with hyphens and spaces removed.
                If v.Length = SystemVarStruct.m13_equipflg01 Then
                    in_m30_code = v
                    db_m30_code = v
                    cks = True
                End If

            End If
        End If
        Return cks
    End Function

    ''' <summary>
    ''' Passes the code through CvIMEv1.StrToHankaku, then keeps only ASCII letters, digits and - ;
    ''' : , . / characters; for example, 'ab 12-3' becomes 'ab12-3'.
    ''' </summary>
    Public Function Str_m30_code(ByVal m30_cd As String) As String
        ' 全角半角変換
        m30_cd = CvIMEv1.StrToHankaku(m30_cd)

        ' m30_codeで有効な文字のみにする
        Return System.Text.RegularExpressions.Regex.Replace(m30_cd, "[^0-9A-Za-z\-\;\:\,\.\/]", "")
    End Function

    ''' <summary>
    ''' 所蔵コードが論理的に存在するかチェックする（削除されている物も含む）
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="m30_code"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function m30_code_exist_all_0(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String) As Boolean
        ' True when any m30_collection row has this code after Str_m30_code normalisation,
        ' whatever state that row is in.
        Dim sqlcmd As SqlClient.SqlCommand
        Dim SqlReader_t As SqlClient.SqlDataReader
        m30_code_exist_all_0 = False

        Dim qrys As String
        qrys = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_code=@m30_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.Parameters.AddWithValue("@m30_code", If(Str_m30_code(m30_code), ""))
        SqlReader_t = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            If 0 < SqlReader_t.GetSqlInt32(0).Value Then
                m30_code_exist_all_0 = True
            End If
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
    End Function

    ''' <summary>
    ''' Turns the two-character sequences backslash-n and backslash-N into line breaks.
    ''' </summary>
    Public Function StrtoDisp(ByVal in_str As String) As String
        Return in_str.Replace("\n", vbNewLine).Replace("\N", vbNewLine)
    End Function

    ''' <summary>
    ''' Prepares text for storage: single quotes become the full-width ’, backslashes are doubled,
    ''' each CR becomes backslash-N and each LF is dropped, so a CRLF line break becomes one
    ''' backslash-N.
    ''' </summary>
    Public Function DisptoStr(ByVal in_disp As String) As String
        Return in_disp.Replace("'", "’").Replace("\", "\\").Replace(vbCr, "\N").Replace(vbLf, "")
    End Function

    ''' <summary>
    ''' Same escaping as DisptoStr after a full-width StrConv; single quotes are not replaced.
    ''' </summary>
    Public Function TexttoName(ByRef in_name As String) As String
        Return StrConv(in_name, vbWide).Replace("\", "\\").Replace(vbCr, "\N").Replace(vbLf, "")
    End Function

    ''' <summary>
    ''' Same escaping after a half-width StrConv.
    ''' </summary>
    Public Function TexttoText(ByRef in_name As String) As String
        Return StrConv(in_name, vbNarrow).Replace("\", "\\").Replace(vbCr, "\N").Replace(vbLf, "")
    End Function

    ''' <summary>
    ''' Combo flag: index 0 or no selection (-1) gives '0', and any later item gives '1'. The close,
    ''' repair, exhibition, stop and loss helpers below use the same rule.
    ''' </summary>
    Public Function get_m30_furnishingsflg(ByRef in_m30_furnishingsflg As ComboBox) As String
        ' 備品型
        If in_m30_furnishingsflg.SelectedIndex < 1 Then
            Return "0"
        End If
        Return "1"
    End Function

    ''' <summary>
    ''' Checked gives '1' and unchecked gives '0'.
    ''' </summary>
    Public Function get_m30_taxflg(ByRef in_m30_taxflg As CheckBox) As String
        '税込
        If in_m30_taxflg.Checked = True Then
            Return "1"
        End If
        Return "0"
    End Function

    Public Function get_m30_closeflg(ByRef in_m30_closeflg As ComboBox) As String
        ' 閉架
        If in_m30_closeflg.SelectedIndex < 1 Then
            Return "0"
        End If
        Return "1"
    End Function

    Public Function get_m30_repairflg(ByRef in_m30_repairflg As ComboBox) As String
        ' 修理中
        If in_m30_repairflg.SelectedIndex < 1 Then
            Return "0"
        End If
        Return "1"
    End Function

    Public Function get_m30_exhibitionflg(ByRef in_get_m30_exhibitionflg As ComboBox) As String
        ' 展示中
        If in_get_m30_exhibitionflg.SelectedIndex < 1 Then
            Return "0"
        End If
        Return "1"
    End Function

    Public Function get_m30_stopflg(ByRef in_m30_stopflg As ComboBox) As String
        ' 貸出禁止
        If in_m30_stopflg.SelectedIndex < 1 Then
            Return "0"
        End If
        Return "1"
    End Function

    Public Function get_m30_lossflg(ByRef in_m30_lossflg As ComboBox) As String
        ' 紛失中
        If in_m30_lossflg.SelectedIndex < 1 Then
            Return "0"
        End If
        Return "1"
    End Function

    ''' <summary>
    ''' Three-way flag: index 0 or no selection gives '0', index 1 gives '1', and index 2 or later
    ''' gives '2'.
    ''' </summary>
    Public Function get_m30_unknownflg(ByRef in_m30_unknownflg As ComboBox) As String
        ' 処分
        If in_m30_unknownflg.SelectedIndex < 1 Then
            Return "0"
        ElseIf in_m30_unknownflg.SelectedIndex < 2 Then
            Return "1"
        End If
        Return "2"
    End Function

    ''' <summary>
    ''' Same day at 23:59:59, with any fractional seconds dropped.
    ''' </summary>
    Public Function DateEnd(ByVal in_date As Date) As Date
        DateEnd = New Date(DatePart(DateInterval.Year, in_date), _
                           DatePart(DateInterval.Month, in_date), _
                           DatePart(DateInterval.Day, in_date), 23, 59, 59)

    End Function
    ''' <summary>
    ''' Same day at midnight.
    ''' </summary>
    Public Function DateStart(ByVal in_date As Date) As Date
        DateStart = New Date(DatePart(DateInterval.Year, in_date), _
                             DatePart(DateInterval.Month, in_date), _
                             DatePart(DateInterval.Day, in_date), 0, 0, 0)

    End Function


    Public Function MakeDispDateMin(ByVal in_date As Date) As String
        ' Compares the four-digit year as text, so years before 1800, such as the DataMinConst1
        ' sentinel, show as blank.
        If in_date.ToString("yyyy") < "1800" Then
            Return ("")
        Else
            Return (in_date.ToString("yyyy/MM/dd"))
        End If
    End Function

    ''' <summary>
    ''' A negative price, such as the -1 that Conv_Price_str_int32 returns when there is no price,
    ''' shows as blank.
    ''' </summary>
    Public Function MakeDispKakaku(ByVal in_kakaku As Int32) As String
        If in_kakaku < 0 Then
            Return ("")
        Else
            Return (in_kakaku.ToString)
        End If
    End Function


    Public Function Check_date(ByVal dts As String) As Boolean
        ' The unfilled mask pattern counts as a valid empty date.
        If dts = "____/__/__" Then
            Return True
        End If
        If IsDate(dts) Then
            ' The first four characters are compared as text with 1800 and 2100, so the year must
            ' come first; a parseable date written day-first fails here.
            If ("1800" <= Mid(dts, 1, 4)) And (Mid(dts, 1, 4) <= "2100") Then
                Return (True)
            Else
                Return (False)
            End If
        Else
            Return (False)
        End If

    End Function

    ''' <summary>
    ''' Only tests whether the text parses as a date under the current culture.
    ''' </summary>
    Public Function Check_date_for_Date_YYYYMMDD(ByVal dts As String) As Boolean
        If IsDate(dts) Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    ''' <summary>
    ''' Adds ndy days to a date whose leading year is 1800 to 2100 and returns it as yyyy/MM/dd.
    ''' Invalid or out-of-range input gives ''.
    ''' </summary>
    Public Function Make_newbookday1(ByVal dts As String, ByVal ndy As Integer) As String
        If IsDate(dts) Then
            If ("1800" <= Mid(dts, 1, 4)) And (Mid(dts, 1, 4) <= "2100") Then

                Dim No_1 As DateTime
                No_1 = CType(dts, DateTime)
                No_1 = No_1.AddDays(ndy)
                Make_newbookday1 = No_1.ToString("yyyy/MM/dd")
            Else
                Make_newbookday1 = ""
            End If
        Else
            Make_newbookday1 = ""
        End If
    End Function
    ''' <summary>
    ''' Same as Make_newbookday1, but it returns the fixed floor date string used elsewhere for 'no
    ''' date' instead of ''.
    ''' </summary>
    Public Function w_Make_newbookday2(ByVal dts As String, ByVal ndy As Integer) As String
        If IsDate(dts) Then
            If ("1800" <= Mid(dts, 1, 4)) And (Mid(dts, 1, 4) <= "2100") Then

                Dim No_1 As DateTime
                No_1 = CType(dts, DateTime)
                No_1 = No_1.AddDays(ndy)
                Return (No_1.ToString("yyyy/MM/dd"))
            Else
                Return ("1799/01/01")
            End If
        End If
        Return ("1799/01/01")
    End Function

    ''' <summary>
    ''' True when a user with this code exists. The code goes through DisptoStr first, so it is
    ''' compared in its stored, escaped form.
    ''' </summary>
    Public Function Check_m22_code_def(ByRef SQL_Con As SqlClient.SqlConnection, ByVal in_m22_code As String) As Boolean
        Dim sqlcmd As SqlClient.SqlCommand
        '  検索 t_string をもつ件数を求める
        Dim iQ As Integer
        Dim qrys As String
        Dim str_tr As String = DisptoStr(in_m22_code)
        qrys = "SELECT count(m22_code) FROM m22_user WHERE m22_code=@m22_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.Parameters.AddWithValue("@m22_code", If(str_tr, ""))
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            iQ = SqlReader_t.GetSqlInt32(0).Value
        Else
            iQ = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

        If iQ > 0 Then
            Return True
        End If
        Return False

    End Function


    ''' <summary>
    ''' Opens its own connection from the configured connection string for a one-off existence
    ''' check.
    ''' </summary>
    Public Function Check_m22_code(ByVal in_m22_code As String) As Boolean
        Dim SQL_Con As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Check_m22_code = Check_m22_code_def(SQL_Con, in_m22_code)
        SQL_Con.Close()
        SQL_Con.Dispose()
        Return Check_m22_code
    End Function


    ''' <summary>
    ''' Keeps only digits. Empty or digit-free input gives '0'; one to four digits give their number
    ''' without leading zeros ('0012mm' gives '12'); five or more digits give '9999'.
    ''' </summary>
    Public Function Check_print_Margin_str(ByVal MarginStr As String) As String
        Dim MarginSizeStr As String = "0"
        If MarginStr.Length > 0 Then
            MarginSizeStr = Regex.Replace(MarginStr, "[^0-9]", "")
            If MarginSizeStr.Length > 0 Then
                If MarginSizeStr.Length <= 4 Then
                    MarginSizeStr = CInt(MarginSizeStr).ToString
                Else
                    MarginSizeStr = "9999"
                End If
            Else
                MarginSizeStr = "0"
            End If

        End If

        Return MarginSizeStr
    End Function

    ''' <summary>
    ''' Numeric twin of Check_print_Margin_str, with the same rules.
    ''' </summary>
    Public Function Print_Margin_Val(ByVal MarginStr As String) As Integer
        Dim MarginSizeStr As String = "0"
        Dim MarginSizeVal As Integer = 0
        If MarginStr.Length > 0 Then
            MarginSizeStr = Regex.Replace(MarginStr, "[^0-9]", "")
            If MarginSizeStr.Length > 0 Then
                If MarginSizeStr.Length <= 4 Then
                    MarginSizeVal = CInt(MarginSizeStr)
                Else
                    MarginSizeVal = 9999
                End If
            Else
                MarginSizeVal = 0
            End If

        End If

        Return MarginSizeVal
    End Function

    Public Function Conv_Price_str_int32(ByVal in_price As String) As Int32
        If IsDBNull(in_price) Then
            Return -1
        End If
        If IsNothing(in_price) Then
            Return -1
        End If
        ' Converts to half-width and keeps only digits, so '￥1,200' gives 1200 and a minus sign is
        ' dropped; input with no digits gives -1.
        Dim price_str As String = Regex.Replace(StrConv(in_price, vbNarrow), "[^0-9]", "")
        If price_str.Length = 0 Then
            Return -1
        End If
        Return CInt(price_str)
    End Function


    ''' <summary>
    ''' Converts to half-width, pads with spaces and cuts to exactly 10 characters, the length of
    ''' yyyy/MM/dd.
    ''' </summary>
    Public Function Conv_Date_str_Date(ByVal in_date As String) As String
        Return (Mid(StrConv(in_date, vbNarrow) & "          ", 1, 10))
    End Function


    ''' <summary>
    ''' Validates a date entry: d receives the trimmed text and v the date as yyyy/MM/dd. Accepted
    ''' years are 1900 to 2099, because the upper test is against '2100/00/00', which sorts before
    ''' any real 2100 date. With md set, a date outside that range, or text that is not 8 characters
    ''' long and does not parse, is replaced by today and accepted.
    ''' </summary>
    Public Function DtCnvChck_IsDate(ByRef in_str As String, ByRef d As String, ByRef v As String, md As Boolean) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            Dim t As String
            If IsDate(in_str) Then

                t = CType(in_str, DateTime).ToString("yyyy/MM/dd")
                If t < "1900/01/01" Or "2100/00/00" < t Then
                    If md Then
                        v = Today.ToString("yyyy/MM/dd")
                        Return True
                    End If
                Else
                    v = t
                    Return True
                End If
                ' An out-of-range date with md off is rejected.
                Return False
            End If

            Dim cd As String

            ' An 8-character entry is read as yyyyMMdd, and slashes are inserted before parsing
            ' again. If that parse also fails, md is not applied and the entry is rejected.
            If in_str.Length = 8 Then
                cd = Mid(in_str, 1, 4) & "/" & Mid(in_str, 5, 2) & "/" & Mid(in_str, 7, 2)
                If IsDate(cd) Then
                    t = CType(cd, DateTime).ToString("yyyy/MM/dd")
                    If t < "1900/01/01" Or "2100/00/00" < t Then
                        If md Then
                            v = Today.ToString("yyyy/MM/dd")
                            Return True
                        End If
                    Else
                        v = t
                        Return True
                    End If
                End If
            Else
                If md Then
                    v = Today.ToString("yyyy/MM/dd")
                    Return True
                End If
            End If

            v = ""
        Else
            d = ""
            v = ""
        End If
        Return False
    End Function

    ''' <summary>
    ''' All-digit text is taken as a code and other text as a name. The code must be cached and
    ''' above 0. An empty string fails.
    ''' </summary>
    Public Function DtCnvChck_Is_m15_code(ByRef in_str As String, ByRef d As String, ByRef v As Integer) As Boolean


        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            ' Removing all digits leaves nothing for all-digit text, which selects the code
            ' branch: '12' is checked as code 12, while 'Book' is looked up as a name.
            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 Then
                    v = CInt(in_str)
                    If IsCode_m15_code(v) > 0 Then
                        Return True
                    End If
                End If
            Else
                v = Get_m15_code(in_str)
                If v > 0 Then
                    Return True
                End If
            End If
        Else
            in_str = ""
        End If
        v = 0
        Return False
    End Function
    Public Function DtCnvChck_Ism30code(ByVal in_str As String, ByRef d As String, ByRef v As String, cd As Boolean) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            ' A leading '*' followed by at least two more characters marks a free-form code; with
            ' cd set, its last character is dropped as a check character.
            If Left(in_str, 1) = "*" AndAlso 3 <= in_str.Length Then
                v = Mid(in_str, 2)
                If cd Then
                    v = Mid(v, 1, (v.Length - 1))
                End If

                Return True
            End If

            ' Otherwise only digits and - $ : / . + characters are allowed, with 3 to 13
            ' characters in total.
            If Regex.Replace(in_str, "[0-9\-\$\:\/\.\+]", "").Length = 0 Then
                If 3 <= in_str.Length And in_str.Length <= 13 Then
                    ' cd means the input already carries a check character: all-digit input of
                    ' width + 1 characters loses its last character, without verification.
                    If cd Then
                        If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                            If in_str.Length = SystemVarStruct.m13_equipflg01 + 1 Then
                                v = Mid(in_str, 1, (in_str.Length - 1))
                                Return True
                            End If
                        End If
                    Else
                        ' With a check mode and width + 1 digits, the check character is
                        ' recomputed with GetDigital. For example, width 6, mode 1 and '0001230'
                        ' give t '000123' and u '0', a match, so v is '000123'. A mismatch is
                        ' rejected.
                        If SystemVarStruct.m13_equipflg12 > 0 AndAlso Regex.Replace(in_str, "[0-9]", "").Length = 0 AndAlso in_str.Length = SystemVarStruct.m13_equipflg01 + 1 Then
                            Dim t As String
                            Dim u As String
                            t = Mid(in_str, 1, SystemVarStruct.m13_equipflg01)
                            u = GetDigital(SystemVarStruct.m13_equipflg12, t)

                            If in_str = t & u Then
                                v = Mid(in_str, 1, (in_str.Length - 1))
                                Return True
                            End If
                        Else
                            ' Input of exactly the body width is accepted as it is, even when a
                            ' check mode is set.
                            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                                If in_str.Length = SystemVarStruct.m13_equipflg01 Then
                                    v = in_str
                                    Return True
                                End If
                            End If

                        End If
                    End If
                End If
            End If
            v = ""
        Else
            d = ""
            v = ""
        End If
        Return False
    End Function
    Public Function DtCnvChck_nameZ(ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal l As Integer) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then

            ' Trims, converts with CvIMEv1.StrToZenkaku and accepts the result when it has at most
            ' l characters; a null input is accepted as empty.
            d = CvIMEv1.StrToZenkaku(in_str.Trim)
            If d.Length <= l Then
                v = d

                Return True
            End If

        Else
            d = ""
            v = ""
            Return True
        End If
        v = ""
        Return False
    End Function


    Public Function DtCnvChck_NDC(ByRef in_str As String, ByRef d As String, ByRef v As String, md As Boolean) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then

            d = CvIMEv1.StrToHankaku(in_str.Trim)

            ' md strips characters outside the NDC set; without md, any such character rejects the
            ' entry.
            If md Then
                d = Regex.Replace(d, "[^0-9A-Za-z\.\,\-\(\)\[\]\<\>\/]", "")
            End If

            If d.Length <= 10 Then
                ' Allowed characters are ASCII letters, digits and . , - ( ) [ ] < > /, with at
                ' most 10 characters after conversion.
                If Regex.Replace(d, "[0-9A-Za-z\.\,\-\(\)\[\]\<\>\/]", "").Length = 0 Then
                    v = d
                    Return True
                End If
            End If
        Else
            d = ""
            v = ""
            Return True
        End If
        v = ""
        Return False
    End Function


    Public Function DtCnvChck_ISBN_1(ByRef in_str As String, ByRef d As String, ByRef v13 As String, ByRef v10 As String) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            d = in_str
            Dim code As String
            ' Hyphens and spaces are removed after half-width conversion; an empty result is
            ' accepted with both outputs empty.
            code = CvIMEv1.StrToHankaku(in_str.Trim).Replace("-", "").Replace(" ", "")
            If code.Length = 0 Then
                v13 = ""
                v10 = ""
                Return True
            End If
            ' 9 or 10 characters go to the ISBN-10 routine and 12 or 13 to the ISBN-13 routine.
            ' Any other length, or a routine returning False, rejects the entry.
            If code.Length = 9 Or code.Length = 10 Then
                If CvIMEv1.cal_isbn10(code, v10, v13) Then
                    Return True
                End If
            End If
            If code.Length = 12 Or code.Length = 13 Then
                If CvIMEv1.cal_isbn13(code, v10, v13) Then
                    Return True
                End If
            End If
        Else
            d = ""
            v13 = ""
            v10 = ""
            Return True
        End If
        v13 = ""
        v10 = ""
        Return False
    End Function

    Public Function DtCnvChck_ISBN_2(ByRef in_str As String, ByRef d As String, ByRef v13 As String, ByRef v10 As String) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            d = in_str
            Dim code As String
            code = CvIMEv1.StrToHankaku(in_str.Trim).Replace("-", "").Replace(" ", "")
            If code.Length = 0 Then
                v13 = ""
                v10 = ""
                Return True
            End If
            If code.Length <= 18 Then
                ' Lenient form. The character test runs on the raw in_str, so input with spaces or
                ' full-width digits fails it even though code has been cleaned. Allowed text that
                ' the ISBN routines do not accept is returned unchanged in both outputs and
                ' accepted.
                If Regex.Replace(in_str, "[0-9Xx\-]", "").Length = 0 Then
                    If code.Length = 9 Or code.Length = 10 Then
                        If CvIMEv1.cal_isbn10(code, v10, v13) Then
                            Return True
                        End If
                    End If
                    If code.Length = 12 Or code.Length = 13 Then
                        If CvIMEv1.cal_isbn13(code, v10, v13) Then
                            Return True
                        End If
                    End If
                    v13 = code
                    v10 = code
                    Return True
                End If
            End If
        Else
            d = ""
            v13 = ""
            v10 = ""
            Return True
        End If
        v13 = ""
        v10 = ""
        Return False
    End Function


    Public Function DtCnvChck_writerK(ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal erc As Boolean) As Boolean
        Dim i As Integer = 0
        Dim j As Integer
        Dim wrk As String
        Dim wd() As String

        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            ' Writers are separated by the full-width '／／'. Each part is either a name of at most
            ' 180 characters or 'name∥type', where type must be a known writer type name.
            in_str = CvIMEv1.StrToZenkaku(in_str).Trim

            For Each wrk In Split(in_str, "／／")
                wd = Split(wrk, "∥")
                If wd.Length = 1 Then
                    If wd(0).Length > 180 Then
                        i = i + 1
                    End If
                ElseIf wd.Length = 2 Then
                    j = Get_m36_code(wd(1))
                    If j < 0 Then
                        ' With erc set, an unknown type is tolerated.
                        If Not erc Then
                            i = i + 1
                        End If
                    End If
                Else
                    ' A part with more than one '∥' counts as an error.
                    i = i + 1
                End If
            Next
            ' Any error rejects the whole entry, but d still receives the converted text for
            ' display.
            If i = 0 Then
                d = in_str
                v = in_str
                Return True
            Else
                d = in_str
            End If
        Else
            d = ""
            v = ""
            Return True
        End If
        v = ""
        Return False
    End Function

    ''' <summary>
    ''' Like DtCnvChck_writerK without type parts: every part between '／／' separators must be 180
    ''' characters or fewer.
    ''' </summary>
    Public Function DtCnvChck_writerY(ByRef in_str As String, ByRef d As String, ByRef v As String) As Boolean
        Dim i As Integer = 0
        Dim wrk As String

        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = CvIMEv1.StrToZenkaku(in_str).Trim

            For Each wrk In Split(in_str, "／／")
                If wrk.Length > 180 Then
                    i = i + 1
                End If

            Next
            If i = 0 Then
                d = in_str
                v = in_str
                Return True
            Else
                d = in_str
            End If
        Else
            d = ""
            v = ""
            Return True
        End If
        v = ""
        Return False
    End Function

    ''' <summary>
    ''' Location given as a code or a name. All-digit input of 1 to 9 characters (short enough for
    ''' CInt not to overflow) must be a cached code above 0; other text must be a cached location
    ''' name. Empty text fails.
    ''' </summary>
    Public Function DtCnvChck_m05_code_1(ByRef in_str As String, ByRef d As String, ByRef v As Integer) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 And in_str.Length < 10 Then
                    v = CInt(in_str)
                    If IsCode_m05_code(v) > 0 Then
                        Return True
                    End If
                Else
                    v = 0
                    Return False
                End If
            Else
                v = Get_m05_code(in_str)
                If v >= 0 Then
                    Return True
                End If
            End If
        Else
            in_str = ""
        End If
        v = 0
        Return False
    End Function

    Public Function DtCnvChck_m05_code_2(ByRef in_str As String, ByRef d As String, ByRef v As Integer) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 And in_str.Length < 10 Then
                    v = CInt(in_str)
                    If IsCode_m05_code(v) > 0 Then
                        Return True
                    End If
                Else
                    v = 0
                    Return False
                End If
            Else
                ' Names are accepted even when unknown, leaving v at -1 for the caller to handle.
                v = Get_m05_code(in_str)
                Return True
            End If
        Else
            in_str = ""
        End If
        v = 0
        Return False
    End Function


    Public Function DtCnvChck_m04_code_1(ByRef in_str As String, ByRef d As String, ByRef v As Integer) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 And in_str.Length < 10 Then
                    v = CInt(in_str)
                    ' IsCode_m04_code2 returns -1 on a miss, so code 0 is accepted here, unlike in
                    ' the location check.
                    If IsCode_m04_code2(v) >= 0 Then
                        Return True
                    End If
                Else
                    v = 0
                    Return False
                End If
            Else
                v = Get_m04_code(in_str)
                If v >= 0 Then
                    Return True
                End If
            End If
        Else
            in_str = ""
        End If
        v = 0
        Return False
    End Function

    Public Function DtCnvChck_m04_code_2(ByRef in_str As String, ByRef d As String, ByRef v As Integer) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 And in_str.Length < 10 Then
                    v = CInt(in_str)
                    If IsCode_m04_code2(v) >= 0 Then
                        Return True
                    End If
                Else
                    v = 0
                    Return False
                End If
            Else
                ' Unknown names are accepted with v = -1.
                v = Get_m04_code(in_str)
                Return True
            End If
        Else
            in_str = ""
        End If
        v = 0
        Return False
    End Function

    Public Function DtCnvChck_m03_code_1(ByRef in_str As String, ByRef d As String, ByRef v As Integer) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 And in_str.Length < 10 Then
                    v = CInt(in_str)
                    ' Resource codes follow the receiver rules, so a cached code 0 is accepted.
                    If IsCode_m03_code2(v) >= 0 Then
                        Return True
                    End If
                Else
                    v = 0
                    Return False
                End If
            Else
                v = Get_m03_code2(in_str)
                If v >= 0 Then
                    Return True
                End If
            End If
        Else
            in_str = ""
        End If
        v = 0
        Return False
    End Function


    Public Function DtCnvChck_m03_code_2(ByRef in_str As String, ByRef d As String, ByRef v As Integer) As Boolean
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 And in_str.Length < 10 Then
                    v = CInt(in_str)
                    If IsCode_m03_code2(v) >= 0 Then
                        Return True
                    End If
                Else
                    v = 0
                    Return False
                End If
            Else
                ' Uses Get_m03_code, which returns 0 on a miss, so an unknown name is accepted
                ' with v = 0 rather than -1.
                v = Get_m03_code(in_str)
                Return True
            End If
        Else
            in_str = ""
        End If
        v = 0
        Return False
    End Function

    ''' <summary>
    ''' Computes the next shelf number under pre_ksno with nlen trailing digits, continuing from the
    ''' current maximum. Returns 0 with nxt_ksno set; 1 when the digits would overflow but the count
    ''' shows unused numbers under the prefix; 2 when every number is taken.
    ''' </summary>
    Private Function GetNextNN2(ByRef SQL_Con As SqlClient.SqlConnection, ByVal pre_ksno As String, ByVal nlen As Integer, ByRef nxt_ksno As String) As Integer
        'pre_ksnoをスタートとし　長さnlen文字で　既存コードの最大の物の次を返す
        'iRet 0  空の開架番号を返す  1 空の開架番号はない   2 使用出来る最大の値を超えている
        Dim sqlcmd As SqlClient.SqlCommand
        Dim ksno As String
        Dim c As Integer = 0
        ' 検索　上記をもつ件数を求める
        Dim qrys As String
        ' COUNT and MAX over codes starting with pre_ksno. MAX compares text, which orders digit
        ' strings of equal length numerically.
        qrys = "SELECT COUNT(j23_ksno_code),MAX(j23_ksno_code) FROM j23_book1 WHERE j23_ksno_code LIKE @pre_ksno"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.Parameters.AddWithValue("@pre_ksno", pre_ksno & "%")
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        Dim N As Int64 = 0

        c = 0
        nxt_ksno = ""
        If SqlReader_t.Read() Then
            c = SqlReader_t.GetSqlInt32(0).Value
            If c > 0 Then
                ksno = SqlReader_t.GetSqlString(1).Value
                ' Reads the nlen characters ending at position ksno_len; codes shorter than that
                ' are padded with zeros. Example: prefix 'NX1234567890', nlen 8 and maximum
                ' 'NX123456789000000042' give 42.
                If ksno.Length > 0 Then
                    '開架番号 
                    N = CvIMEv1.StrToLong(Mid(ksno & "000000000000000000", ksno_len - nlen + 1, nlen))

                End If

            End If
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        ' N is the next value, and c becomes the number of codes including the new one.
        N = N + 1
        c = c + 1

        If N < (10 ^ nlen) Then
            ' Adding 100000000000000 and taking the right nlen digits zero-pads N: 43 with nlen 8
            ' gives '00000043', so the result is 'NX1234567890' followed by '00000043'.
            nxt_ksno = pre_ksno & Right((100000000000000 + N).ToString, nlen)
            Return (0)
        ElseIf c >= (10 ^ nlen) Then
            Return (2)

        End If
        Return (1)
    End Function

    ''' <summary>
    ''' Looks for the highest next digit N, from 9 down to 0, whose sub-range pre_ksno &amp; N still
    ''' has room. Such a sub-range has nlen - 1 trailing digits and holds 10^(nlen - 1) codes, and
    ''' cmax is one less, so any count up to cmax leaves a gap. Returns -1 when every sub-range is
    ''' full.
    ''' </summary>
    Private Function GetNextNN1(ByRef SQL_Con As SqlClient.SqlConnection, ByVal pre_ksno As String, ByVal nlen As Integer) As Integer
        'pre_ksnoをスタートとし　5桁に対して4桁の空いている物があれば
        'その4+1桁の数を返す
        '     5桁に対して4+2桁の空きは無視する

        Dim sqlcmd As SqlClient.SqlCommand

        Dim N As Integer

        Dim c As Integer
        Dim cmax As Integer = CInt(10 ^ (nlen - 1)) - 1

        For N = 9 To 0 Step -1
            ' 検索　上記をもつ件数を求める
            Dim qrys As String
            qrys = " SELECT COUNT(j23_ksno_code) FROM j23_book1 WHERE j23_ksno_code LIKE @pre_ksno"
            sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
            ' LIKE with prefix & N & '%' counts the codes in that sub-range.
            sqlcmd.Parameters.AddWithValue("@pre_ksno", pre_ksno & N.ToString & "%")
            Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
            If SqlReader_t.Read() Then
                c = SqlReader_t.GetSqlInt32(0).Value
            End If
            SqlReader_t.Close()
            sqlcmd.Dispose()

            If c <= cmax Then
                Return (N)
            End If
        Next

        Return (-1)
    End Function

    ''' <summary>
    ''' Issues a new shelf number. The prefix is md followed by the library code, padded or cut to
    ''' 12 characters, plus the two-digit year when the year option is on. It first tries to
    ''' continue after the highest existing number with 8 digits (6 with the year). When that range
    ''' is used up, it goes down one digit at a time into the highest sub-range that still has room.
    ''' </summary>
    Public Function GetNextNN(ByRef SQL_Con As SqlClient.SqlConnection, ByVal md As String) As String
        ' 開架番号を自動的に発行する
        ' 入力   SQLCONECTION   SQLDATABASE参照用
        '  　　　md  発行対象  "NX"  新規図書
        Const mg As Integer = 2
        Dim use_YY As Integer
        Dim k As Integer
        Dim rdy As Integer
        Dim nxt_ksno As String
        Dim km As String

        If md = "NX" Then
            use_YY = use_YY_nx ' 新規図書処理で使う年度を求める
        Else
            use_YY = use_YY_zz ' 相当する物を選択
        End If
        ' The value CvIMEv1.StrChkNumeric returns for m13_code is appended to md, and the result
        ' is padded with zeros and cut to 12 characters.
        km = Mid(md & CvIMEv1.StrChkNumeric(SystemVarStruct.m13_code, 10) & "0000000000", 1, 12)
        If use_YY = 1 Then
            km = km & Today.ToString("yy")
        End If
        ' k is the number of trailing digits still free; 12 + 8 and 14 + 6 both add up to the 20
        ' characters of ksno_len.
        For k = 8 - use_YY * mg To 1 Step -1
            If GetNextNN2(SQL_Con, km, k, nxt_ksno) = 0 Then
                Exit For
            End If
            ' With no next number at this length, the next digit is fixed to the chosen sub-range
            ' and the search retries with one digit fewer.
            rdy = GetNextNN1(SQL_Con, km, k)
            km = km & rdy.ToString
        Next
        ' If no length produced a number, the accumulated prefix itself is returned, provided the
        ' last sub-range search succeeded; otherwise the result is ''.
        If (nxt_ksno.Length = 0) And (rdy >= 0) Then
            nxt_ksno = km
        End If
        Return (nxt_ksno)
    End Function

    ''' <summary>
    ''' Produces an ISBN-10 and an ISBN-13 from 9 or 10 digits. Non-digits, including a final X, are
    ''' removed first, so an ISBN-10 ending in X arrives with 9 digits and its check digit is
    ''' recomputed.
    ''' </summary>
    Public Function xx_cal_isbn10(ByRef isbn10in As String, ByRef isbn10out As String, ByRef isbn13out As String) As Boolean
        Dim A As Integer
        Dim bd As String
        Dim code As String

        code = Regex.Replace(isbn10in, "[^0-9]", "")

        If code.Length = 9 Or code.Length = 10 Then
            bd = code.Substring(0, 9)
            Dim isbn13 As String = "978" & bd
            Dim B As Integer
            Dim C As Integer = 0

            ' ISBN-10 weights run from 10 down to 2 over the first nine digits. 11 - sum mod 11
            ' gives 1 to 11, with 10 written as X and 11 as 0.
            For A = 0 To 8
                C = C + (10 - A) * CInt(bd.Substring(A, 1))
            Next
            ' Example: body 410109205 sums to 119; 119 mod 11 = 9, so the check digit is 2.
            Dim cd10 As String = (11 - C Mod 11).ToString
            If cd10 = "10" Then
                cd10 = "X"
            End If
            If cd10 = "11" Then
                cd10 = "0"
            End If

            C = 0
            B = 3
            ' ISBN-13 weights alternate 3 and 1, starting with 3 on the rightmost of the twelve
            ' digits. For 978410109205 the sum is 82, so the check digit is 8.
            For A = 11 To 0 Step -1
                C = C + B * CInt(isbn13.Substring(A, 1))
                If B = 3 Then
                    B = 1
                Else
                    B = 3
                End If
            Next
            Dim cd13 As String = (10 - C Mod 10).ToString
            If cd13 = "10" Then
                cd13 = "0"
            End If
            isbn10out = bd & cd10
            isbn13out = isbn13 & cd13
            Return (True)

        End If
        Return (False)


    End Function

    ''' <summary>
    ''' Produces an ISBN-10 and an ISBN-13 from 12 or 13 digits. A 978 prefix yields both, and 979
    ''' yields only the ISBN-13, with the ISBN-10 set to ''. Any other prefix still returns True but
    ''' leaves both outputs as they were.
    ''' </summary>
    Public Function xx_cal_isbn13(ByRef isbn13in As String, ByRef isbn10out As String, ByRef isbn13out As String) As Boolean
        Dim i As Integer
        Dim isbn10 As String
        Dim isbn13 As String

        Dim code As String

        code = Regex.Replace(isbn13in, "[^0-9]", "")

        If code.Length = 12 Or code.Length = 13 Then
            Dim A As Integer
            Dim C As Integer
            Dim cd10 As String
            Dim cd13 As String
            If code.Substring(0, 3) = "978" Then
                isbn10 = code.Substring(3, 9)
                isbn13 = "978" & isbn10

                C = 0
                For i = 0 To 8
                    C = C + (10 - i) * CInt(isbn10.Substring(i, 1))
                Next
                cd10 = (11 - C Mod 11).ToString
                If cd10 = "10" Then
                    cd10 = "X"
                End If
                If cd10 = "11" Then
                    cd10 = "0"
                End If

                C = 0
                A = 3
                For i = 11 To 0 Step -1
                    C = C + A * CInt(isbn13.Substring(i, 1))
                    If A = 3 Then
                        A = 1
                    Else
                        A = 3
                    End If
                Next
                cd13 = (10 - C Mod 10).ToString
                If cd13 = "10" Then
                    cd13 = "0"
                End If

                isbn10out = isbn10 & cd10
                isbn13out = isbn13 & cd13
            End If
            If code.Substring(0, 3) = "979" Then
                isbn10 = code.Substring(3, 9)
                isbn13 = "979" & isbn10

                C = 0
                A = 3
                For i = 11 To 0 Step -1
                    C = C + A * CInt(isbn13.Substring(i, 1))
                    If A = 3 Then
                        A = 1
                    Else
                        A = 3
                    End If
                Next
                cd13 = (10 - C Mod 10).ToString
                If cd13 = "10" Then
                    cd13 = "0"
                End If

                isbn10out = ""
                isbn13out = isbn13 & cd13
            End If
            Return (True)
        End If
        Return (False)

    End Function

    Public Function DtCnvChck_m30_stopflg(ByRef in_str As String, ByRef d As String, ByRef v As Integer) As Boolean
        ' Always returns True. v is 1 when the text starts with 禁, a full-width １ or 1, and 0 for
        ' anything else, including null.
        v = 0
        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str
            If Mid(in_str, 1, 1) = "禁" Then
                v = 1
                Return True
            End If
            If Mid(in_str, 1, 1) = "１" Then
                v = 1
                Return True
            End If
            If Mid(in_str, 1, 1) = "1" Then
                v = 1
                Return True
            End If
        Else
            d = ""
        End If
        Return True
    End Function


    ''' <summary>
    ''' Shelf code or name within location v_m05. Nothing is valid, with v = 0; an empty string
    ''' fails.
    ''' </summary>
    Public Function DtCnvChck_m31_code_1(ByRef in_str As String, ByRef d As String, ByRef v As Integer, ByRef v_m05 As Integer) As Boolean

        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str

            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 Then
                    v = CInt(in_str)
                    ' IsCode_m31_code returns 0 on a miss, so shelf code 0 is rejected here.
                    If IsCode_m31_code(v_m05, v) > 0 Then
                        Return True
                    End If
                End If
            Else
                ' Name lookup within v_m05; a result of 0 or less, including -1 for no match,
                ' rejects the entry.
                v = Get_m31_code2(v_m05, in_str)
                If v > 0 Then
                    Return True
                End If
            End If


        Else
            in_str = ""
            d = ""
            v = 0
            Return True
        End If
        v = 0
        Return False
    End Function

    ''' <summary>
    ''' Same as DtCnvChck_m31_code_1, except that a non-numeric name is accepted even when it is not
    ''' found, leaving v = -1.
    ''' </summary>
    Public Function DtCnvChck_m31_code_2(ByRef in_str As String, ByRef d As String, ByRef v As Integer, ByRef v_m05 As Integer) As Boolean

        If (Not IsDBNull(in_str)) And (Not IsNothing(in_str)) Then
            in_str = in_str.Trim
            d = in_str

            If Regex.Replace(in_str, "[0-9]", "").Length = 0 Then
                If in_str.Length > 0 Then
                    v = CInt(in_str)
                    If IsCode_m31_code(v_m05, v) > 0 Then
                        Return True
                    End If
                End If
            Else
                v = Get_m31_code2(v_m05, in_str)
                Return True
            End If
        Else
            in_str = ""
            d = ""
            v = 0
            Return True
        End If
        v = 0
        Return False
    End Function

    ''' <summary>
    ''' Title code j23_code of the record with this shelf number; 0 when there is none.
    ''' </summary>
    Public Function Get_j23_code_from_KSNO(ByRef SQL_Con As SqlClient.SqlConnection, ByVal ksno As String) As Integer
        Dim sqlcmd As SqlClient.SqlCommand
        Get_j23_code_from_KSNO = 0
        Dim qrys As String
        qrys = "SELECT j23_code FROM j23_book1 WHERE j23_ksno_code=@ksno"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.Parameters.AddWithValue("@ksno", If(ksno, ""))
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            Get_j23_code_from_KSNO = SqlReader_t.GetSqlInt32(0).Value
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()

    End Function

    ''' <summary>
    ''' Finds the location by name and creates it when absent. v receives the existing or new code,
    ''' and False means no free code was left.
    ''' </summary>
    Public Function TableAdd_m05_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef v As Integer, ByRef n As String) As Boolean
        v = Get_m05_code(n)
        If v < 0 Then
            If Not New_m05_code(SQL_Con, v, n) Then
                Return False
            End If
        End If
        Return True
    End Function

    Public Function TableAdd_m04_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef v As Integer, ByRef n As String) As Boolean
        v = Get_m04_code(n)
        If v < 0 Then
            If Not New_m04_code(SQL_Con, v, n) Then
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Uses Get_m03_code2 because it returns -1 on a miss, which the v &lt; 0 test needs;
    ''' Get_m03_code would return 0, which looks like a found code.
    ''' </summary>
    Public Function TableAdd_m03_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef v As Integer, ByRef n As String) As Boolean
        v = Get_m03_code2(n)
        If v < 0 Then
            If Not New_m03_code(SQL_Con, v, n) Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shelf counterpart within location v_m05. Get_m31_code2 searches an unknown location as
    ''' location 0, but the new shelf is inserted under v_m05 as given.
    ''' </summary>
    Public Function TableAdd_m31_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef v_m05 As Integer, ByRef v As Integer, ByRef n As String) As Boolean
        v = Get_m31_code2(v_m05, n)
        If v < 0 Then
            If Not New_m31_code(SQL_Con, v_m05, v, n) Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Deletes the reservation rows with m30_valid = 10 that DtCnvChck_Ism30codeNew inserts.
    ''' </summary>
    Public Sub Clear_Temp_m30_code(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim qrys As String
        Dim sqlcmd As SqlClient.SqlCommand
        qrys = "DELETE FROM m30_collection WHERE m30_valid=10"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

    End Sub

    ''' <summary>
    ''' Reserves a new item code. Returns False when a row already has the code; otherwise inserts a
    ''' bare row with m30_valid = 10 and m30_syncflg = 0 and returns True. Clear_Temp_m30_code
    ''' removes these rows.
    ''' </summary>
    Public Function DtCnvChck_Ism30codeNew(ByRef SQL_Con As SqlClient.SqlConnection, ByVal new_m30_code As String) As Boolean

        Dim sqlcmd As SqlClient.SqlCommand
        Dim c As Integer = 0
        Dim qrys As String
        ' 検索　上記をもつ件数を求める
        qrys = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_code=@m30_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.Parameters.AddWithValue("@m30_code", If(new_m30_code, ""))
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            c = SqlReader_t.GetSqlInt32(0).Value
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        If c > 0 Then
            Return False
        End If
        qrys = "INSERT INTO m30_collection (m30_code,m30_valid,m30_syncflg) VALUES ( @m30_code,10,0)"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.Parameters.AddWithValue("@m30_code", If(new_m30_code, ""))
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Builds label text from up to three lines set in SystemVarStruct by Read_m38_label_prm. Each
    ''' line is a left field, a separator and a right field. Field codes 1 to 7 pick m30_another,
    ''' m30_ndc, m30_writermarc, m30_libmarc, m30_volmarc, the receive year yny or ywi from
    ''' CvIMEv1.ConvertToWareki. Separator codes 1 to 3 pick a space, / or -. Any other code adds
    ''' nothing.
    ''' </summary>
    Public Function make_label_str(ByVal m30_another As String, _
                                   ByVal m30_ndc As String, _
                                   ByVal m30_writermarc As String, _
                                   ByVal m30_libmarc As String, _
                                   ByVal m30_volmarc As String, _
                                   ByVal m30_receiveday As String _
                                    ) As String
        Dim d_No As String = ""
        Dim yny As String
        Dim d1 As DateTime
        ' m30_receiveday must parse as a date; CType throws otherwise.
        d1 = CType(m30_receiveday, DateTime)
        yny = d1.Year.ToString
        Dim ywi As String = CvIMEv1.ConvertToWareki(d1, 2, 1)
        d_No = ""
        If SystemVarStruct.m38_step >= 1 Then
            Select Case SystemVarStruct.m38_1factorleft
                Case 1
                    d_No = d_No & m30_another
                Case 2
                    d_No = d_No & m30_ndc
                Case 3
                    d_No = d_No & m30_writermarc
                Case 4
                    d_No = d_No & m30_libmarc
                Case 5
                    d_No = d_No & m30_volmarc
                Case 6
                    d_No = d_No & yny
                Case 7
                    d_No = d_No & ywi
            End Select
            Select Case SystemVarStruct.m38_1stop
                Case 1
                    d_No = d_No & " "
                Case 2
                    d_No = d_No & "/"
                Case 3
                    d_No = d_No & "-"
            End Select
            Select Case SystemVarStruct.m38_1factorright
                Case 1
                    d_No = d_No & m30_another
                Case 2
                    d_No = d_No & m30_ndc
                Case 3
                    d_No = d_No & m30_writermarc
                Case 4
                    d_No = d_No & m30_libmarc
                Case 5
                    d_No = d_No & m30_volmarc
                Case 6
                    d_No = d_No & yny
                Case 7
                    d_No = d_No & ywi
            End Select
        End If
        If SystemVarStruct.m38_step >= 2 Then
            d_No = d_No & "\n"
            Select Case SystemVarStruct.m38_2factorleft
                Case 1
                    d_No = d_No & m30_another
                Case 2
                    d_No = d_No & m30_ndc
                Case 3
                    d_No = d_No & m30_writermarc
                Case 4
                    d_No = d_No & m30_libmarc
                Case 5
                    d_No = d_No & m30_volmarc
                Case 6
                    d_No = d_No & yny
                Case 7
                    d_No = d_No & ywi
            End Select
            Select Case SystemVarStruct.m38_2stop
                Case 1
                    d_No = d_No & " "
                Case 2
                    d_No = d_No & "/"
                Case 3
                    d_No = d_No & "-"
            End Select
            Select Case SystemVarStruct.m38_2factorright
                Case 1
                    d_No = d_No & m30_another
                Case 2
                    d_No = d_No & m30_ndc
                Case 3
                    d_No = d_No & m30_writermarc
                Case 4
                    d_No = d_No & m30_libmarc
                Case 5
                    d_No = d_No & m30_volmarc
                Case 6
                    d_No = d_No & yny
                Case 7
                    d_No = d_No & ywi
            End Select
        End If
        If SystemVarStruct.m38_step >= 3 Then
            d_No = d_No & "\n"
            Select Case SystemVarStruct.m38_3factorleft
                Case 1
                    d_No = d_No & m30_another
                Case 2
                    d_No = d_No & m30_ndc
                Case 3
                    d_No = d_No & m30_writermarc
                Case 4
                    d_No = d_No & m30_libmarc
                Case 5
                    d_No = d_No & m30_volmarc
                Case 6
                    d_No = d_No & yny
                Case 7
                    d_No = d_No & ywi
            End Select
            Select Case SystemVarStruct.m38_3stop
                Case 1
                    d_No = d_No & " "
                Case 2
                    d_No = d_No & "/"
                Case 3
                    d_No = d_No & "-"
            End Select
            Select Case SystemVarStruct.m38_3factorright
                Case 1
                    d_No = d_No & m30_another
                Case 2
                    d_No = d_No & m30_ndc
                Case 3
                    d_No = d_No & m30_writermarc
                Case 4
                    d_No = d_No & m30_libmarc
                Case 5
                    d_No = d_No & m30_volmarc
                Case 6
                    d_No = d_No & yny
                Case 7
                    d_No = d_No & ywi
            End Select
        End If
        Return d_No
    End Function


    ''' <summary>
    ''' Call-number text made of five fields joined by four separators, as set by
    ''' Read_m39_askmarcl_prm. It uses the same field and separator codes as make_label_str, on a
    ''' single line.
    ''' </summary>
    Public Function make_askmarc_str(ByVal m30_another As String, _
                                     ByVal m30_ndc As String, _
                                     ByVal m30_writermarc As String, _
                                     ByVal m30_libmarc As String, _
                                     ByVal m30_volmarc As String, _
                                     ByVal m30_receiveday As String _
                                     ) As String
        Dim d_No As String = ""
        Dim yny As String
        Dim d1 As DateTime
        d1 = CType(m30_receiveday, DateTime)
        yny = d1.Year.ToString
        Dim ywi As String = CvIMEv1.ConvertToWareki(d1, 2, 1)
        d_No = ""
        Select Case SystemVarStruct.m39_factor1
            Case 1
                d_No = d_No & m30_another
            Case 2
                d_No = d_No & m30_ndc
            Case 3
                d_No = d_No & m30_writermarc
            Case 4
                d_No = d_No & m30_libmarc
            Case 5
                d_No = d_No & m30_volmarc
            Case 6
                d_No = d_No & yny
            Case 7
                d_No = d_No & ywi
        End Select
        Select Case SystemVarStruct.m39_stop1
            Case 1
                d_No = d_No & " "
            Case 2
                d_No = d_No & "/"
            Case 3
                d_No = d_No & "-"
        End Select
        Select Case SystemVarStruct.m39_factor2
            Case 1
                d_No = d_No & m30_another
            Case 2
                d_No = d_No & m30_ndc
            Case 3
                d_No = d_No & m30_writermarc
            Case 4
                d_No = d_No & m30_libmarc
            Case 5
                d_No = d_No & m30_volmarc
            Case 6
                d_No = d_No & yny
            Case 7
                d_No = d_No & ywi
        End Select
        Select Case SystemVarStruct.m39_stop2
            Case 1
                d_No = d_No & " "
            Case 2
                d_No = d_No & "/"
            Case 3
                d_No = d_No & "-"
        End Select
        Select Case SystemVarStruct.m39_factor3
            Case 1
                d_No = d_No & m30_another
            Case 2
                d_No = d_No & m30_ndc
            Case 3
                d_No = d_No & m30_writermarc
            Case 4
                d_No = d_No & m30_libmarc
            Case 5
                d_No = d_No & m30_volmarc
            Case 6
                d_No = d_No & yny
            Case 7
                d_No = d_No & ywi
        End Select
        Select Case SystemVarStruct.m39_stop3
            Case 1
                d_No = d_No & " "
            Case 2
                d_No = d_No & "/"
            Case 3
                d_No = d_No & "-"
        End Select
        Select Case SystemVarStruct.m39_factor4
            Case 1
                d_No = d_No & m30_another
            Case 2
                d_No = d_No & m30_ndc
            Case 3
                d_No = d_No & m30_writermarc
            Case 4
                d_No = d_No & m30_libmarc
            Case 5
                d_No = d_No & m30_volmarc
            Case 6
                d_No = d_No & yny
            Case 7
                d_No = d_No & ywi
        End Select
        Select Case SystemVarStruct.m39_stop4
            Case 1
                d_No = d_No & " "
            Case 2
                d_No = d_No & "/"
            Case 3
                d_No = d_No & "-"
        End Select
        Select Case SystemVarStruct.m39_factor5
            Case 1
                d_No = d_No & m30_another
            Case 2
                d_No = d_No & m30_ndc
            Case 3
                d_No = d_No & m30_writermarc
            Case 4
                d_No = d_No & m30_libmarc
            Case 5
                d_No = d_No & m30_volmarc
            Case 6
                d_No = d_No & yny
            Case 7
                d_No = d_No & ywi
        End Select
        Return d_No
    End Function

    ''' <summary>
    ''' Rebuilds the lending summary row of one title. It deletes the title's j23_book5 row, inserts
    ''' a fresh one computed from m30_collection and d03_reserve, then copies j23_search_flg1 into
    ''' j23_book1 to j23_book4. The delete must come first so that each title keeps one row, and the
    ''' copies must come after the insert because they read j23_book5.
    ''' </summary>
    Public Function BooKLendCount(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer) As Boolean
        ' j23_book5の更新を行う
        ' 入力　j23_code
        Dim sqlcmd As SqlClient.SqlCommand
        Dim qrys As String

        qrys = "DELETE FROM j23_book5 WHERE j23_code =" & j23_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        ' For each search flag, the columns are: the flag of one collection row (0 when there is
        ' none); the count of items with m30_valid 0, m30_lendflg 0, m30_lossflg 0 and m30_remove
        ' below 0; that count restricted to m30_lendingflg 1; the open reservations; and the same
        ' two counts with m30_stopflg 1. The final column is the earliest new-book date after
        ' 1800, or the fixed floor date. The reservation count is the same for both flags.
        qrys = "INSERT INTO j23_book5 ( j23_code," & _
              "j23_search_flg1," & _
              "j23_bk_n_forlend1," & _
              "j23_bk_n_lend1," & _
              "j23_bk_n_reserve1," & _
              "j23_bk_n_stop1," & _
              "j23_bk_n_lend_stop1," & _
              "j23_search_flg2," & _
              "j23_bk_n_forlend2," & _
              "j23_bk_n_lend2," & _
              "j23_bk_n_reserve2," & _
              "j23_bk_n_stop2," & _
              "j23_bk_n_lend_stop2," & _
              "j23_bk_ndate )" & vbCrLf & _
               " SELECT j23_code" & vbCrLf & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg1 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 ), ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg2 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 ), ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )" & vbCrLf & _
            " from j23_book1 WHERE j23_code =" & j23_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        ' Sets j23_search_flg1 from the new summary row for this title, in each of the four
        ' j23_book tables.
        qrys = "UPDATE j23_book1 SET j23_book1.j23_search_flg1=(SELECT j23_book5.j23_search_flg1 FROM j23_book5 WHERE j23_book1.j23_code=j23_book5.j23_code ) WHERE j23_book1.j23_code =" & j23_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        qrys = "UPDATE j23_book2 SET j23_book2.j23_search_flg1=(SELECT j23_book5.j23_search_flg1 FROM j23_book5 WHERE j23_book2.j23_code=j23_book5.j23_code ) WHERE j23_book2.j23_code =" & j23_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        qrys = "UPDATE j23_book3 SET j23_book3.j23_search_flg1=(SELECT j23_book5.j23_search_flg1 FROM j23_book5 WHERE j23_book3.j23_code=j23_book5.j23_code ) WHERE j23_book3.j23_code =" & j23_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        qrys = "UPDATE j23_book4 SET j23_book4.j23_search_flg1=(SELECT j23_book5.j23_search_flg1 FROM j23_book5 WHERE j23_book4.j23_code=j23_book5.j23_code ) WHERE j23_book4.j23_code =" & j23_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        Return True

    End Function

    ''' <summary>
    ''' Batch form of BooKLendCount. It inserts summary rows for titles that have none (or whose
    ''' j23_bk_n_stop1 is NULL), then copies j23_search_flg1 only where a j23_book table differs.
    ''' Existing summary rows are not recomputed.
    ''' </summary>
    Public Function BooKLendCountCheck(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        Dim sqlcmd As SqlClient.SqlCommand
        ' データが未登録の図書を登録する    -----------
        Dim qrys As String
        qrys = "INSERT INTO j23_book5 ( j23_code," & _
            "j23_search_flg1," & _
            "j23_bk_n_forlend1," & _
            "j23_bk_n_lend1," & _
            "j23_bk_n_reserve1," & _
            "j23_bk_n_stop1," & _
            "j23_bk_n_lend_stop1," & _
            "j23_search_flg2," & _
            "j23_bk_n_forlend2," & _
            "j23_bk_n_lend2," & _
            "j23_bk_n_reserve2," & _
            "j23_bk_n_stop2," & _
            "j23_bk_n_lend_stop2," & _
            "j23_bk_ndate )" & vbCrLf & _
             " SELECT j23_code" & vbCrLf & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg1 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 ), ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg2 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 ), ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )" & vbCrLf & _
            " from j23_book1 WHERE j23_code IN ( SELECT j23_book1.j23_code FROM j23_book1 LEFT JOIN j23_book5 ON j23_book1.j23_code = j23_book5.j23_code WHERE ISNULL( j23_book5.j23_bk_n_stop1, -1) = -1 )"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        ' 更新が必要な図書更新
        '   j23_book1
        qrys = "UPDATE j23_book1 SET j23_book1.j23_search_flg1=(SELECT j23_book5.j23_search_flg1 FROM j23_book5 WHERE j23_book1.j23_code=j23_book5.j23_code ) WHERE j23_book1.j23_code IN ( SELECT j23_book1.j23_code FROM j23_book1 JOIN j23_book5 ON j23_book1.j23_code=j23_book5.j23_code WHERE j23_book1.j23_search_flg1<>j23_book5.j23_search_flg1)"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        '   j23_book2
        qrys = "UPDATE j23_book2 SET j23_book2.j23_search_flg1=(SELECT j23_book5.j23_search_flg1 FROM j23_book5 WHERE j23_book2.j23_code=j23_book5.j23_code ) WHERE j23_book2.j23_code IN ( SELECT j23_book2.j23_code FROM j23_book2 JOIN j23_book5 ON j23_book2.j23_code=j23_book5.j23_code WHERE j23_book2.j23_search_flg1<>j23_book5.j23_search_flg1)"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        '   j23_book3
        qrys = "UPDATE j23_book3 SET j23_book3.j23_search_flg1=(SELECT j23_book5.j23_search_flg1 FROM j23_book5 WHERE j23_book3.j23_code=j23_book5.j23_code ) WHERE j23_book3.j23_code IN ( SELECT j23_book3.j23_code FROM j23_book3 JOIN j23_book5 ON j23_book3.j23_code=j23_book5.j23_code WHERE j23_book3.j23_search_flg1<>j23_book5.j23_search_flg1)"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        '   j23_book4
        qrys = "UPDATE j23_book4 SET j23_book4.j23_search_flg1=(SELECT j23_book5.j23_search_flg1 FROM j23_book5 WHERE j23_book4.j23_code=j23_book5.j23_code ) WHERE j23_book4.j23_code IN ( SELECT j23_book4.j23_code FROM j23_book4 JOIN j23_book5 ON j23_book4.j23_code=j23_book5.j23_code WHERE j23_book4.j23_search_flg1<>j23_book5.j23_search_flg1)"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        Return True

    End Function


    ''' <summary>
    ''' Variant that fills the reservation columns with counts of items having m30_lendingflg 2
    ''' instead of d03_reserve counts, and does not copy the search flag to the j23_book tables.
    ''' </summary>
    Public Function xxx_BooKLendCount(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer) As Boolean
        ' j23_book5の更新を行う
        ' 入力　j23_code
        Dim sqlcmd As SqlClient.SqlCommand
        Dim qrys As String

        qrys = "DELETE FROM j23_book5 WHERE j23_code =" & j23_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        qrys = "INSERT INTO j23_book5 ( j23_code," & _
              "j23_search_flg1," & _
              "j23_bk_n_forlend1," & _
              "j23_bk_n_lend1," & _
              "j23_bk_n_reserve1," & _
              "j23_bk_n_stop1," & _
              "j23_bk_n_lend_stop1," & _
              "j23_search_flg2," & _
              "j23_bk_n_forlend2," & _
              "j23_bk_n_lend2," & _
              "j23_bk_n_reserve2," & _
              "j23_bk_n_stop2," & _
              "j23_bk_n_lend_stop2," & _
              "j23_bk_ndate )" & vbCrLf & _
               " SELECT j23_code" & vbCrLf & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg1 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=2 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg2 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=2 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )" & vbCrLf & _
            " from j23_book1 WHERE j23_code =" & j23_code.ToString
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        Return True

    End Function

    ''' <summary>
    ''' Batch insert counterpart of xxx_BooKLendCount, for titles that have no summary row.
    ''' </summary>
    Public Function xxx_BooKLendCountCheck(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        Dim sqlcmd As SqlClient.SqlCommand
        ' データが未登録の図書を登録する    -----------
        Dim qrys As String
        qrys = "INSERT INTO j23_book5 ( j23_code," & _
            "j23_search_flg1," & _
            "j23_bk_n_forlend1," & _
            "j23_bk_n_lend1," & _
            "j23_bk_n_reserve1," & _
            "j23_bk_n_stop1," & _
            "j23_bk_n_lend_stop1," & _
            "j23_search_flg2," & _
            "j23_bk_n_forlend2," & _
            "j23_bk_n_lend2," & _
            "j23_bk_n_reserve2," & _
            "j23_bk_n_stop2," & _
            "j23_bk_n_lend_stop2," & _
            "j23_bk_ndate )" & vbCrLf & _
             " SELECT j23_code" & vbCrLf & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg1 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=2 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg2 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=2 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & vbCrLf & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & vbCrLf & _
            ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )" & vbCrLf & _
            " from j23_book1 WHERE j23_code IN ( SELECT j23_book1.j23_code FROM j23_book1 LEFT JOIN j23_book5 ON j23_book1.j23_code = j23_book5.j23_code WHERE ISNULL( j23_book5.j23_bk_n_stop1, -1) = -1 )"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()

        Return True
    End Function
    ''' <summary>
    ''' Delegates to Search_lib.NewbookFlgMod with an empty second argument and reports True.
    ''' </summary>
    Public Function BookNewbookCheck(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        Call Search_lib.NewbookFlgMod(SQL_Con, "")
        Return (True)
    End Function

    ''' <summary>
    ''' Builds a URL-encoded form body for a search by ISBN: credentials, Version, Operation E1,
    ''' Start 1, Count 99, query field ISBN and query word in_ISBN10, joined with '&amp;'.
    ''' </summary>
    Public Function SearchIMarcData_ISBN_PostData(ByVal in_ISBN10 As String, ByVal in_ISBN13 As String) As String
        'ISBNによるデータをリクエストするPOSTデータを作成し返す
        Dim iw_sb As String = ""

        iw_sb = iw_sb + MakePostData("LibraryId", NET_m13_code) + "&"
        iw_sb = iw_sb + MakePostData("LibraryPwd", NET_m13_password) + "&"
        iw_sb = iw_sb + MakePostData("Version", "1.0.1") + "&"
        iw_sb = iw_sb + MakePostData("Operation", "E1") + "&"
        iw_sb = iw_sb + MakePostData("Start", "1") + "&"
        iw_sb = iw_sb + MakePostData("Count", "99") + "&"

        iw_sb = iw_sb + MakePostData("Qc1", "ISBN") + "&"
        iw_sb = iw_sb + MakePostData("Qw1", in_ISBN10)

        Return iw_sb
    End Function

    ''' <summary>
    ''' Same body with query field KSNO and the given shelf number.
    ''' </summary>
    Public Function SearchIMarcData_KSNO_PostData(ByVal in_KSNO As String) As String
        'KSNOによるデータをリクエストするPOSTデータを作成し返す
        Dim iw_sb As String = ""

        iw_sb = iw_sb + MakePostData("LibraryId", NET_m13_code) + "&"
        iw_sb = iw_sb + MakePostData("LibraryPwd", NET_m13_password) + "&"
        iw_sb = iw_sb + MakePostData("Version", "1.0.1") + "&"
        iw_sb = iw_sb + MakePostData("Operation", "E1") + "&"
        iw_sb = iw_sb + MakePostData("Start", "1") + "&"
        iw_sb = iw_sb + MakePostData("Count", "99") + "&"

        iw_sb = iw_sb + MakePostData("Qc1", "KSNO") + "&"
        iw_sb = iw_sb + MakePostData("Qw1", in_KSNO)

        Return iw_sb
    End Function


    ''' <summary>
    ''' Returns name=value with the value URL-encoded in UTF-8, so spaces become '+' and non-ASCII
    ''' text becomes percent escapes.
    ''' </summary>
    Private Function MakePostData(ByVal name As String, ByVal value As String) As String
        MakePostData = name & "=" & System.Web.HttpUtility.UrlEncode(value, enc)
    End Function


    ''' <summary>
    ''' Converts to full-width, turns tabs into full-width spaces, then trims, which also removes
    ''' full-width spaces at both ends.
    ''' </summary>
    Public Function ConvSearchString(ByVal in_str As String) As String
        Return StrConv(in_str, vbWide).Replace(vbTab, "　").Trim
    End Function

    ''' <summary>
    ''' Thin wrapper over CvIMEv1.CnvSrchKey.
    ''' </summary>
    Public Function ConvSrchKey(ByVal in_str As String) As String

        Return CvIMEv1.CnvSrchKey(in_str)
    End Function

    Public Function ConvSrchKey2(ByVal in_str As String) As String

        Return CvIMEv1.CnvSrchKey2(in_str)
    End Function

    ''' <summary>
    ''' Japanese era name and year for April 1 of yyyy, from JapaneseCalendar. Era numbers 1 to 4
    ''' give 明治, 大正, 昭和 or 平成 followed by the era year. A year whose April 1 is not after the
    ''' cut-off literal, or whose era number is outside 1 to 4, returns the Gregorian year as
    ''' digits.
    ''' </summary>
    Public Function Wareki(ByVal yyyy As Integer) As String
        Dim jpn As New System.Globalization.JapaneseCalendar
        Dim yw4 As DateTime = New DateTime(yyyy, 4, 1)
        Dim yws As String = ""
        If yw4 > #4/1/1869# Then
            Select Case jpn.GetEra(yw4)
                Case 1
                    yws = "明治"
                Case 2
                    yws = "大正"
                Case 3
                    yws = "昭和"
                Case 4
                    yws = "平成"
            End Select
        End If
        If yws.Length > 0 Then
            yws = yws & jpn.GetYear(yw4).ToString
        Else
            yws = yyyy.ToString
        End If
        Return yws
    End Function

    '-------------------------------------------------------------------
    '　ラベル印刷項目を読み込む
    '-------------------------------------------------------------------
    Public Function Read_m38_label_prm(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m38_code As Integer) As Boolean
        Dim sqlcmd As SqlClient.SqlCommand

        Dim qrys As String
        ' Reads one m38_label row, selected by code, into SystemVarStruct; m38_code is formatted
        ' into the SQL as a number.
        qrys = "SELECT m38_step,m38_Type,m38_1factorleft,m38_1stop" & _
               ",m38_1factorright,m38_2factorleft,m38_2stop,m38_2factorright" & _
               ",m38_3factorleft,m38_3stop,m38_3factorright" & _
               ",m38_NDC_marc,m38_NDC_marc1" & _
               " FROM m38_label WHERE m38_code=" & m38_code.ToString

        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            SystemVarStruct.m38_step = SqlReader_t.GetSqlInt16(0).Value
            SystemVarStruct.m38_Type = SqlReader_t.GetSqlInt16(1).Value
            SystemVarStruct.m38_1factorleft = SqlReader_t.GetSqlInt16(2).Value
            SystemVarStruct.m38_1stop = SqlReader_t.GetSqlInt16(3).Value
            SystemVarStruct.m38_1factorright = SqlReader_t.GetSqlInt16(4).Value
            SystemVarStruct.m38_2factorleft = SqlReader_t.GetSqlInt16(5).Value
            SystemVarStruct.m38_2stop = SqlReader_t.GetSqlInt16(6).Value
            SystemVarStruct.m38_2factorright = SqlReader_t.GetSqlInt16(7).Value
            SystemVarStruct.m38_3factorleft = SqlReader_t.GetSqlInt16(8).Value
            SystemVarStruct.m38_3stop = SqlReader_t.GetSqlInt16(9).Value
            SystemVarStruct.m38_3factorright = SqlReader_t.GetSqlInt16(10).Value
            SystemVarStruct.m38_NDC_marc = SqlReader_t.GetSqlInt16(11).Value
            SystemVarStruct.m38_NDC_marc1 = SqlReader_t.GetSqlInt16(12).Value
        Else
            SystemVarStruct.m38_step = 0
            SystemVarStruct.m38_Type = 0
            SystemVarStruct.m38_1factorleft = 0
            SystemVarStruct.m38_1stop = 0
            SystemVarStruct.m38_1factorright = 0
            SystemVarStruct.m38_2factorleft = 0
            SystemVarStruct.m38_2stop = 0
            SystemVarStruct.m38_2factorright = 0
            SystemVarStruct.m38_3factorleft = 0
            SystemVarStruct.m38_3stop = 0
            SystemVarStruct.m38_3factorright = 0
            SystemVarStruct.m38_NDC_marc = 0
            SystemVarStruct.m38_NDC_marc1 = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        ' A missing row or a step of 0 means there is no label layout, and the method returns
        ' False.
        If SystemVarStruct.m38_step = 0 Then
            Return False
        End If
        Return True

    End Function

    '-------------------------------------------------------------------
    '　請求記号の印刷項目を読み込む
    '-------------------------------------------------------------------
    Public Function Read_m39_askmarcl_prm(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m39_code As Integer) As Boolean
        Dim sqlcmd As SqlClient.SqlCommand
        Dim N_w As Integer
        N_w = 0

        Dim qrys As String
        ' Reads one m39_askmarc row, selected by code, into SystemVarStruct. A missing row sets
        ' every field to 0 and the method returns False.
        qrys = "SELECT m39_factor1,m39_stop1,m39_factor2,m39_stop2" & _
               ",m39_factor3,m39_stop3,m39_factor4,m39_stop4" & _
               ",m39_factor5 FROM m39_askmarc WHERE m39_code=" & m39_code.ToString

        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()

        If SqlReader_t.Read() Then
            N_w = 1
            SystemVarStruct.m39_factor1 = SqlReader_t.GetSqlInt16(0).Value
            SystemVarStruct.m39_stop1 = SqlReader_t.GetSqlInt16(1).Value
            SystemVarStruct.m39_factor2 = SqlReader_t.GetSqlInt16(2).Value
            SystemVarStruct.m39_stop2 = SqlReader_t.GetSqlInt16(3).Value
            SystemVarStruct.m39_factor3 = SqlReader_t.GetSqlInt16(4).Value
            SystemVarStruct.m39_stop3 = SqlReader_t.GetSqlInt16(5).Value
            SystemVarStruct.m39_factor4 = SqlReader_t.GetSqlInt16(6).Value
            SystemVarStruct.m39_stop4 = SqlReader_t.GetSqlInt16(7).Value
            SystemVarStruct.m39_factor5 = SqlReader_t.GetSqlInt16(8).Value
        Else
            SystemVarStruct.m39_factor1 = 0
            SystemVarStruct.m39_stop1 = 0
            SystemVarStruct.m39_factor2 = 0
            SystemVarStruct.m39_stop2 = 0
            SystemVarStruct.m39_factor3 = 0
            SystemVarStruct.m39_stop3 = 0
            SystemVarStruct.m39_factor4 = 0
            SystemVarStruct.m39_stop4 = 0
            SystemVarStruct.m39_factor5 = 0
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
        If N_w = 0 Then
            Return (False)
        End If
        Return (True)

    End Function

    ''' <summary>
    ''' True gives '1' and False gives '0'.
    ''' </summary>
    Public Function Conv_FT_01(ByVal flg As Boolean) As String
        If flg Then
            Return ("1")
        End If
        Return ("0")
    End Function

    ''' <summary>
    ''' Title code of the item with this code; 0 when the item does not exist.
    ''' </summary>
    Public Function Get_j23_code_by_m30_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String) As Integer
        Dim sqlcmd As SqlClient.SqlCommand
        Get_j23_code_by_m30_code = 0
        Dim qrys As String
        qrys = "SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code"
        sqlcmd = New SqlClient.SqlCommand(qrys, SQL_Con)
        sqlcmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        Dim SqlReader_t As SqlClient.SqlDataReader = sqlcmd.ExecuteReader()
        If SqlReader_t.Read() Then
            Get_j23_code_by_m30_code = SqlReader_t.GetSqlInt32(0).Value
        End If
        SqlReader_t.Close()
        sqlcmd.Dispose()
    End Function

End Module
