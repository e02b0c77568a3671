' Converts a library database held in three Jet .mdb files into the SQL Server schema, using a
' form that runs once on Load and then disposes itself. Init2 reads the command line and
' configuration, builds the Jet connection strings and sets ExecCode. DorlaRa_Load runs ConvertV45
' only when ExecCode is 0. ConvGoV45 empties the target tables, then calls the ConvGo_* steps in a
' fixed order over one shared SqlConnection, each step running only if the previous one returned
' True. Book conversion passes state through the m30_/j23_ fields, Next_j23_code and the m36
' writer-division cache. The final code goes to the process exit code and to a result file next to
' the database file.
Option Strict On
Option Explicit On 
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Book
Imports CvIMEv1


Public Class DorlaRa

#Region "プログラムの初期化処理"
    ''' <summary>
    ''' Result code of the run. 0 means the arguments were accepted and conversion may run, or has
    ''' succeeded. Init2 sets -1 for bad arguments and -2 when a numeric argument does not parse.
    ''' ConvertV45 yields 5 on failure and 9 on cancel, and Form_Closing sets 3. WriteResFile writes
    ''' it, and DorlaRa_Load also uses it as the process exit code.
    ''' </summary>
    Private ExecCode As Integer = 0
    ''' <summary>
    ''' Connection string for the target SQL Server database, built in Init2 from the loaded
    ''' configuration; every ConvGo_* step writes through one connection opened with it.
    ''' </summary>
    Private Sql_Cons_jboxv2 As String = ""
    ''' <summary>
    ''' Value passed to sp_helpfile by GetJboxV5R2_DbPath to locate the database file on the server.
    ''' </summary>
    Private Sql_Dbfile As String = ""
    ''' <summary>
    ''' Folder of the SQL Server data file; WriteResFile puts the result file here.
    ''' </summary>
    Private DbPath As String = ""
    ''' <summary>
    ''' Prefix and suffix pairs: Init2 joins each prefix, the source folder from the command line
    ''' and the matching suffix into AcName1 (kodb.mdb), AcName2 (tsdb.mdb, whose suffix also
    ''' carries login options) and AcName3 (tstr.mdb).
    ''' </summary>
    Private AcName1a As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    Private AcName2a As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    Private AcName3a As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    Private AcName1b As String = "\kodb.mdb"
    Private AcName2b As String = "\tsdb.mdb;Jet OLEDB:Database Password=<password>;User ID=admin"
    Private AcName3b As String = "\tstr.mdb"
    ''' <summary>
    ''' Finished Jet connection strings. They are filled only in the five-argument branch of Init2;
    ''' every other branch leaves ExecCode non-zero, so no step ever opens them.
    ''' </summary>
    Private AcName1 As String = ""
    Private AcName2 As String = ""
    Private AcName3 As String = ""
    ''' <summary>
    ''' File name of the result file written into DbPath.
    ''' </summary>
    Private RsFileAC As String = "JboxAcConv.res"

    ''' <summary>
    ''' Selects the offset that ConvGo_m22 and ConvGo_d0x add to source school years: 1 and 3 add 5,
    ''' 2 adds 11, and any other value adds nothing. The default is 3; the fourth command-line
    ''' argument overrides it.
    ''' </summary>
    Private m01_type As Integer = 3
    ''' <summary>
    ''' History switch: ConvGo_d0x imports lending history from AcName3 only when this is 1. Other
    ''' values still clear d01_lend and d02_return, so both tables end up empty.
    ''' </summary>
    Private d0x_type As Integer = 1

    ''' <summary>
    ''' Decides whether a conversion may run. GetCommandLineArgs puts the executable path at index
    ''' 0, so five entries mean four arguments: the literal ConvertV45, the folder holding the .mdb
    ''' files, m01_type and d0x_type. A six-entry command line with ConvertV45 never starts a
    ''' conversion; its second argument only becomes the recorded result. Any other form shows a
    ''' message and records -1.
    ''' </summary>
    Private Sub Init2()
        Dim commandLine() As String = System.Environment.GetCommandLineArgs()
        ConfigVarInit()
        ' The configuration must be loaded before the helpers below receive DB_Sql_Con_Sv,
        ' DB_Sql_Con_Db and TryModeFlag.
        LoadConfig()
        ' The target server and database come only from configuration; the command line supplies
        ' just the source folder and the two type switches.
        Sql_Cons_jboxv2 = DbConnectionStringServer(DB_Sql_Con_Sv, DB_Sql_Con_Db, TryModeFlag, 5)
        Sql_Dbfile = JboxV5R2_Lib.DbConnectionStringServerDbn(DB_Sql_Con_Db, TryModeFlag)
        ' Must follow the two assignments above, because it opens Sql_Cons_jboxv2 and queries with
        ' Sql_Dbfile.
        DbPath = GetJboxV5R2_DbPath()
        If (commandLine.Length = 5) Then
            If (commandLine(1) = "ConvertV45") Then
                ' Example: folder D:\src gives the prefix followed by D:\src\kodb.mdb. Every
                ' suffix starts with a backslash, so the folder argument is given without a
                ' trailing one.
                AcName1 = AcName1a + commandLine(2) + AcName1b
                AcName2 = AcName2a + commandLine(2) + AcName2b
                AcName3 = AcName3a + commandLine(2) + AcName3b
                ' StrToInteger from CvIMEv1 parses the two switches; they select the grade offset
                ' and the history mode used by later steps.
                m01_type = CvIMEv1.StrToInteger(commandLine(3))
                d0x_type = CvIMEv1.StrToInteger(commandLine(4))
                ExecCode = 0
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OKOnly, "データベース変換")
            End If
        ElseIf (commandLine.Length = 6) Then
            If (commandLine(1) = "ConvertV45") Then
                Try
                    ' In the six-entry form the argument after ConvertV45 is taken as a ready-made
                    ' result code. Example: 7 gives ExecCode 7 and a non-number gives -2. A 0 is
                    ' turned into -1 just below, so this branch never leaves ExecCode at 0, and
                    ' DorlaRa_Load only records the value.
                    ExecCode = CInt(commandLine(2))
                Catch ex As Exception
                    ExecCode = -2 '正規化異常
                End Try
                If ExecCode = 0 Then
                    ExecCode = -1
                End If
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OKOnly, "データベース変換")
            End If
        Else
            ' Any other argument count, including starting the program with no arguments, is
            ' rejected with -1.
            ExecCode = -1
            MsgBox("このプログラムは単体で起動できません。", MsgBoxStyle.OKOnly, "データベース変換")
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加してください。
        Init2()
    End Sub

#End Region
#Region "内部処理"
#Region "全モジュール共通処理"
#Region "補助関数"
    ''' <summary>
    ''' Asks SQL Server for the file named by Sql_Dbfile through the sp_helpfile system procedure,
    ''' on a connection of its own, and returns the directory part of the first row's filename
    ''' column. It returns an empty string when no row comes back, and also on any error, after
    ''' showing the exception message.
    ''' </summary>
    Private Function GetJboxV5R2_DbPath() As String
        GetJboxV5R2_DbPath = ""
        Dim sql_com As SqlCommand
        Dim sql_str As String
        Dim sql_dtr As SqlDataReader
        Dim SQL_Con As SqlConnection = Nothing
        Try
            SQL_Con = New SqlConnection(Sql_Cons_jboxv2)
            SQL_Con.Open()

            sql_str = "sp_helpfile " + Sql_Dbfile
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_dtr = sql_com.ExecuteReader
            If sql_dtr.Read Then
                ' Trim strips the trailing spaces of the filename value before GetDirectoryName
                ' splits off the folder; only the first row is used.
                GetJboxV5R2_DbPath = System.IO.Path.GetDirectoryName(sql_dtr.GetSqlString(sql_dtr.GetOrdinal("filename")).Value.Trim)
            End If
            sql_dtr.Close()


            SQL_Con.Close()
            SQL_Con.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
            If Not SQL_Con Is Nothing Then SQL_Con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit between quotes in the SQL text built throughout
    ''' the file; for example it's becomes it''s. Only quotes change, so every caller still wraps
    ''' the result in quotes itself.
    ''' </summary>
    Private Function SqlEsc(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

#End Region
#End Region
#Region "旧システム変換（ＪＢｏｘＶ４．５以前対応）"

    ''' <summary>
    ''' Empties every table the conversion refills, plus the s00_version rows whose k starts with
    ''' PT. m13_library is left alone; ConvGo_m38 and ConvGo_m39 only update it. Each DELETE commits
    ''' on its own, so a cancel leaves the tables cleared so far empty and the rest unchanged.
    ''' Returns False when a DELETE fails, and True otherwise.
    ''' </summary>
    Private Function ConvGo_InitDB(ByRef SQL_ConW As SqlConnection) As Boolean
        Dim sql_com As SqlCommand = Nothing
        Dim sql_str As String
        Try
            ' Tables are cleared in a fixed list order: history and log tables, the masters up to
            ' m22_user, the six j23_book tables, then the remaining masters.
            sql_str = "DELETE FROM d01_lend"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            ' DoEvents processes pending window messages. Only then can the cancel button's click
            ' handler run and set ProgPnl_Break while this sequence of statements holds the UI
            ' thread.
            Application.DoEvents()
            If ProgPnl_Break Then
                ' Returning True on cancel does not stop the chain at once. ConvGoV45 still calls
                ' ConvGo_000, which has no cancel check, and only then sees ProgPnl_Break and
                ' stops.
                Return True
            End If
            sql_str = "DELETE FROM d02_return"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM d03_reserve"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM d30_checklog"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM d99_log"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m01_grade"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m02_class"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m03_resource"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m04_receive"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m05_location"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m06_cause"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m07_ndcbig"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m07b_ndcmid"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m08_ndc"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m09_color"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m10_calendar"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m11_special"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m11b_special"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m14_authuser"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m15_media"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m16_lend"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m17_speciallend"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m19_commend"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m20_keyword"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m21_subject"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m22_user"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM j23_book1"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM j23_book2"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM j23_book3"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM j23_book4"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM j23_book5"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM j23_book6"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m24_bookwriter"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m25_writer"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m26_publishing"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m27_item"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m29_searchuser"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m30_collection"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m31_bookshelf"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m36_writerdiv"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m37_present"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m38_label"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m39_askmarc"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM m54_award"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
            sql_str = "DELETE FROM s00_version WHERE k LIKE 'PT%'"
            sql_com = New SqlCommand(sql_str, SQL_ConW)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
            Application.DoEvents()
            If ProgPnl_Break Then
                Return True
            End If
        Catch ex As Exception
            ' ConvGoV45 stops at this False, so a failed DELETE prevents every later step from
            ' running.
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Seeds m01_grade with fixed rows, codes 3 to 21 plus 99, without reading any source file. The
    ''' codes line up with the offsets used in ConvGo_m22 and ConvGo_d0x: with m01_type 1 or 3,
    ''' source year 1 becomes 6, and with type 2 it becomes 12. Those are the first rows at which
    ''' m01_impnum restarts at 1. There is no Try here, so a failed INSERT propagates through
    ''' ConvGoV45 to DorlaRa_Load, which records 5.
    ''' </summary>
    Private Function ConvGo_m01(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As SqlCommand
        Dim str1 As String

        ' Every step starts by showing its name and a dash in the progress labels and pumping
        ' messages, so the panel updates before any database work.
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The cancel check comes before any row is written, so a cancelled run leaves m01_grade
        ' empty.
        If ProgPnl_Break Then
            Return False
        End If
        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 3,  '３歳','年少'    ,1,1)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 4,  '４歳','年中'    ,1,2)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 5,  '５歳','年長'    ,1,3)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 6,  '６歳','小学１年',0,1)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 7,  '７歳','小学２年',0,2)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 8,  '８歳','小学３年',0,3)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 9,  '９歳','小学４年',0,4)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(10,'１０歳','小学５年',0,5)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(11,'１１歳','小学６年',0,6)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(12,'１２歳','中学１年',1,1)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(13,'１３歳','中学２年',1,2)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(14,'１４歳','中学３年',1,3)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(15,'１５歳','高校１年',1,1)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(16,'１６歳','高校２年',1,2)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(17,'１７歳','高校３年',1,3)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(18,'１８歳','大学１年',1,1)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(19,'１９歳','大学２年',1,2)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(20,'２０歳','大学３年',1,3)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(21,'２１歳','大学４年',1,4)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        ' Code 99 is the grade that ConvGo_m22 gives to members whose management flag is above 1.
        str1 = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(99,'その他','その他'  ,0,0)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Copies class names from 組字m in kodb.mdb (AcName1) into m02_class. Rows whose code is 0 or
    ''' less are skipped. A null name is stored as an empty string; otherwise the name passes
    ''' through StrToZenkakuL with 38. Any exception on either database is caught and returns False,
    ''' and rows already inserted stay.
    ''' </summary>
    Private Function ConvGo_m02(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim str1 As String
        Dim str2 As String

        Dim code As Integer
        Dim name1 As String
        Dim rdr1 As OleDbDataReader
        Dim rdrW As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            SQL_Con1 = New OleDbConnection(AcName1)
            SQL_Con1.Open()
            str1 = "SELECT 組番,組字 FROM 組字m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            While rdr1.Read
                ' GetInt16 expects a 16-bit integer column; a null code or another type throws and
                ' ends the step with False.
                code = rdr1.GetInt16(0)
                If code > 0 Then
                    If IsDBNull(rdr1.GetValue(1)) Then
                        name1 = ""
                    Else
                        name1 = StrToZenkakuL(rdr1.GetString(1), 38)
                    End If
                    ' The code goes in as a number and the name through SqlEsc, because the
                    ' statement is assembled as text.
                    str2 = "INSERT INTO m02_class (m02_code,m02_name) VALUES (" + code.ToString + ",'" + SqlEsc(name1) + "')"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End While
            ' On success the reader, command and connection are released in that order; the Catch
            ' path disposes only the connection.
            rdr1.Close()
            cmd1.Dispose()
            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Copies funding sources from 財源m in tsdb.mdb (AcName2) into m03_resource. Code 0 is kept and
    ''' only negative codes are skipped, unlike ConvGo_m02. m03_valid is 0 when the converted name
    ''' is non-empty and 1 when it is empty.
    ''' </summary>
    Private Function ConvGo_m03(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim str1 As String
        Dim str2 As String

        Dim code As Integer
        Dim name1 As String
        Dim valid1 As Integer
        Dim rdr1 As OleDbDataReader
        Dim rdrW As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()
            str1 = "SELECT code,Name FROM 財源m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            While rdr1.Read
                code = rdr1.GetInt16(0)
                If code >= 0 Then
                    If IsDBNull(rdr1.GetValue(1)) Then
                        name1 = ""
                    Else
                        name1 = StrToZenkakuL(rdr1.GetString(1), 38)
                    End If
                    ' Example: a row with code 2 and a null name is written as code 2, name '' and
                    ' valid 1; the same row with a name gets valid 0.
                    If name1.Length > 0 Then
                        valid1 = 0
                    Else
                        valid1 = 1
                    End If
                    str2 = "INSERT INTO m03_resource (m03_code,m03_name,m03_valid) VALUES (" + code.ToString + ",'" + SqlEsc(name1) + "'," + valid1.ToString + ")"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End While
            rdr1.Close()
            cmd1.Dispose()
            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Follows the ConvGo_m03 pattern for 受入m into m04_receive. Here the Jet query already turns a
    ''' null Name into an empty string with IIF, so the IsDBNull branch is only a second guard.
    ''' </summary>
    Private Function ConvGo_m04(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim str1 As String
        Dim str2 As String

        Dim code As Integer
        Dim name1 As String
        Dim valid1 As Integer
        Dim rdr1 As OleDbDataReader
        Dim rdrW As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()
            str1 = "SELECT code,IIF(IsNULL(Name),'',Name) FROM 受入m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            While rdr1.Read
                code = rdr1.GetInt16(0)
                If code >= 0 Then
                    If IsDBNull(rdr1.GetValue(1)) Then
                        name1 = ""
                    Else
                        name1 = StrToZenkakuL(rdr1.GetString(1), 38)
                    End If
                    If name1.Length > 0 Then
                        valid1 = 0
                    Else
                        valid1 = 1
                    End If
                    str2 = "INSERT INTO m04_receive (m04_code,m04_name,m04_valid) VALUES (" + code.ToString + ",'" + SqlEsc(name1) + "'," + valid1.ToString + ")"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End While
            rdr1.Close()
            cmd1.Dispose()
            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Follows the ConvGo_m03 pattern for 場所m into m05_location. ConvGo_m31 later sets m05_valid to
    ''' 0 for every location code that books use, so a location with an empty name that holds books
    ''' also ends up 0.
    ''' </summary>
    Private Function ConvGo_m05(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim str1 As String
        Dim str2 As String

        Dim code As Integer
        Dim name1 As String
        Dim valid1 As Integer
        Dim rdr1 As OleDbDataReader
        Dim rdrW As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()
            str1 = "SELECT code,IIF(IsNULL(Name),'',Name) FROM 場所m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            While rdr1.Read
                code = rdr1.GetInt16(0)
                If code >= 0 Then
                    If IsDBNull(rdr1.GetValue(1)) Then
                        name1 = ""
                    Else
                        name1 = StrToZenkakuL(rdr1.GetString(1), 38)
                    End If
                    If name1.Length > 0 Then
                        valid1 = 0
                    Else
                        valid1 = 1
                    End If
                    str2 = "INSERT INTO m05_location (m05_code,m05_name,m05_valid) VALUES (" + code.ToString + ",'" + SqlEsc(name1) + "'," + valid1.ToString + ")"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End While
            rdr1.Close()
            cmd1.Dispose()
            SQL_Con1.Close()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Follows the ConvGo_m03 pattern for 事由m into m06_cause. The same codes appear later as a
    ''' book's 事由code, which ConvGo_m30_read_TosyoM reads into m30_remove.
    ''' </summary>
    Private Function ConvGo_m06(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim str1 As String
        Dim str2 As String

        Dim code As Integer
        Dim name1 As String
        Dim valid1 As Integer
        Dim rdr1 As OleDbDataReader
        Dim rdrW As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()
            str1 = "SELECT code,IIF(IsNULL(Name),'',Name) FROM 事由m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            While rdr1.Read
                code = rdr1.GetInt16(0)
                If code >= 0 Then
                    If IsDBNull(rdr1.GetValue(1)) Then
                        name1 = ""
                    Else
                        name1 = StrToZenkakuL(rdr1.GetString(1), 38)
                    End If
                    If name1.Length > 0 Then
                        valid1 = 0
                    Else
                        valid1 = 1
                    End If
                    str2 = "INSERT INTO m06_cause (m06_code,m06_name,m06_valid) VALUES (" + code.ToString + ",'" + SqlEsc(name1) + "'," + valid1.ToString + ")"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End While
            rdr1.Close()
            cmd1.Dispose()
            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Assigns a colour code to each NDC top-level class. It only updates m07_ndcbig rows that
    ''' ConvGo_m08 created, so it must run after that step; ConvGoV45 calls them in that order. For
    ''' each key it reads the column named NDC plus the key from the first 環境m row with gakkoucode
    ''' above '0'. A value from 0 to 20 is stored as m07_m09_code, the range of the first block of
    ''' m09_color codes.
    ''' </summary>
    Private Function ConvGo_m07(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim str1 As String
        Dim str2 As String

        ' Ten digits and 26 letters give 36 keys, one per NDC column queried in 環境m.
        Dim NdcBigKey() As String = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", _
                                     "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", _
                                     "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", _
                                     "U", "V", "W", "X", "Y", "Z"}

        Dim code As Integer
        Dim ndc As String
        Dim rdr1 As OleDbDataReader
        Dim rdrW As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()


            For Each ndc In NdcBigKey
                ' Example: key A queries column NDCA. A key with no m07_ndcbig row makes the
                ' UPDATE change nothing; a missing column throws and ends the step with False.
                str1 = "SELECT NDC" + ndc + " FROM 環境m WHERE gakkoucode>'0'"
                cmd1 = New OleDbCommand(str1, SQL_Con1)
                rdr1 = cmd1.ExecuteReader
                If rdr1.Read Then
                    code = rdr1.GetInt16(0)
                    ' Values outside 0–20 are skipped, so that class gets no colour code from this
                    ' step.
                    If code >= 0 And code <= 20 Then
                        str2 = "UPDATE m07_ndcbig SET m07_m09_code = " + code.ToString + " WHERE m07_code='" + ndc + "'"
                        cmd2 = New SqlCommand(str2, SqlConW)
                        cmd2.ExecuteNonQuery()
                        cmd2.Dispose()
                    End If
                End If
                rdr1.Close()
                cmd1.Dispose()
            Next
            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function


    ''' <summary>
    ''' Fills m08_ndc from the NDCm rows with 種別code 1 and derives the two upper levels from each
    ''' code. The code is padded with 00, and its first three characters become key1, key2 and key3.
    ''' The first name seen for a middle or top class is the one kept, because later rows find the
    ''' count above zero and insert nothing.
    ''' </summary>
    Private Function ConvGo_m08(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim str1 As String
        Dim str2 As String

        Dim code As String
        Dim name1 As String
        Dim key1 As String
        Dim key2 As String
        Dim key3 As String
        Dim cnt As Integer

        Dim rdr1 As OleDbDataReader
        Dim rdrW As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()

            str1 = "SELECT code,名称 FROM NDCm WHERE 種別code=1"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            While rdr1.Read
                code = rdr1.GetString(0)
                If IsDBNull(rdr1.GetValue(1)) Then
                    name1 = ""
                Else
                    name1 = StrToZenkakuL(rdr1.GetString(1), 28)
                End If
                ' Example: code 91 pads to 9100 and gives keys 9, 1 and 0, so it also names middle
                ' class 9/1. Code 9 pads to 900 and also names middle class 9/0 and top class 9.
                ' Code 913 gives key3 3 and adds only its m08_ndc row.
                key1 = Mid((code + "00"), 1, 1)
                key2 = Mid((code + "00"), 2, 1)
                key3 = Mid((code + "00"), 3, 1)
                str2 = "INSERT INTO m08_ndc (m08_code,m08_ndckey1,m08_ndckey2,m08_name) VALUES ('" + SqlEsc(code) + "','" + SqlEsc(key1) + "','" + SqlEsc(key2) + "','" + SqlEsc(name1) + "')"
                cmd2 = New SqlCommand(str2, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()

                ' Only codes whose third character is 0 can create a middle class, and only those
                ' whose second character is also 0 can create a top class.
                If key3 = "0" Then
                    str2 = "SELECT COUNT(*) FROM m07b_ndcmid WHERE m07b_m07_code='" + SqlEsc(key1) + "' AND m07b_code='" + SqlEsc(key2) + "'"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    rdrW = cmd2.ExecuteReader
                    rdrW.Read()
                    ' COUNT(*) always returns exactly one row, so Read is not checked before
                    ' reading it.
                    cnt = rdrW.GetSqlInt32(0).Value
                    rdrW.Close()
                    cmd2.Dispose()
                    If cnt < 1 Then
                        str2 = "INSERT INTO m07b_ndcmid (m07b_m07_code,m07b_code,m07b_name) VALUES ('" + SqlEsc(key1) + "','" + SqlEsc(key2) + "','" + SqlEsc(name1) + "')"
                        cmd2 = New SqlCommand(str2, SqlConW)
                        cmd2.ExecuteNonQuery()
                        cmd2.Dispose()
                        If key2 = "0" And key2 = "0" Then
                            str2 = "SELECT COUNT(*) FROM m07_ndcbig WHERE m07_code='" + SqlEsc(key1) + "'"
                            cmd2 = New SqlCommand(str2, SqlConW)
                            rdrW = cmd2.ExecuteReader
                            rdrW.Read()
                            cnt = rdrW.GetSqlInt32(0).Value
                            rdrW.Close()
                            cmd2.Dispose()
                            If cnt < 1 Then
                                str2 = "INSERT INTO m07_ndcbig (m07_code,m07_name) VALUES ('" + SqlEsc(key1) + "','" + SqlEsc(name1) + "')"
                                cmd2 = New SqlCommand(str2, SqlConW)
                                cmd2.ExecuteNonQuery()
                                cmd2.Dispose()
                            End If
                        End If
                    End If
                End If
            End While
            rdr1.Close()
            cmd1.Dispose()
            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Seeds m09_color with fixed rows and reads no source data. Codes 1–20 form one set with
    ''' m09_colorflg1 1. Codes 31 to 90 form a second, non-contiguous set with m09_colorflg2 1,
    ''' reusing some of the same RGB triples. Red, green and blue are stored as separate 0–255
    ''' numbers. There is no Try, so a failed INSERT propagates to DorlaRa_Load.
    ''' </summary>
    Private Function ConvGo_m09(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As SqlCommand
        Dim str1 As String

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If
        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 1,'赤'    , 237,  28,  36, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 2,'橙'    , 242, 101,  34, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 3,'えんじ', 102,   0,  51, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 4,'牡丹'  , 158,  17, 101, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 5,'桃'    , 240, 110, 170, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 6,'桜'    , 246, 150, 121, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 7,'黄'    , 255, 242,   0, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 8,'紫'    , 102,  45, 145, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 9,'紺'    ,  29,  30,  85, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 10,'群青' ,  46,  49, 146, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 11,'青'   ,   0, 114, 188, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 12,'空'   ,   0, 174, 239, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 13,'若葉' ,   0, 136, 109, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 14,'緑'   ,   0, 166,  81, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 15,'黄緑' , 141, 198,  63, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 16,'茶'   , 140,  98,  57, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 17,'焦茶' , 115,  99,  87, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 18,'灰色' , 129, 129, 129, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 19,'黒'   ,   0,   0,   0, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 20,'白'   , 255, 255, 255, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        ' The second set starts here: m09_colorflg1 0 and m09_colorflg2 1.
        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 31,'白'   , 255, 255, 255, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 38,'黒'   ,   0,   0,   0, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 40,'赤'   , 237,  28,  36, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 47,'緑'   ,   0, 166,  81, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 48,'群青' ,  46,  49, 146, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 55,'牡丹' , 158,  17, 101, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 66,'紫'   , 102,  45, 145, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 70,'青'   ,   0, 114, 188, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 80,'黄緑' , 141, 198,  63, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 83,'橙'   , 242, 101,  34, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)VALUES( 90,'茶'   , 140,  98,  57, 0, 1, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Seeds m11_special with five fixed rows, codes 0 to 4, each with -1 in m11_reserve,
    ''' m11_normal and m11_temporary.
    ''' </summary>
    Private Function ConvGo_m11(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As SqlCommand
        Dim str1 As String

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If
        str1 = "INSERT INTO m11_special (m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)VALUES( 0,'通常期間'  ,-1,-1,-1 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m11_special (m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)VALUES( 1,'テスト期間',-1,-1,-1 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m11_special (m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)VALUES( 2,'夏休み'    ,-1,-1,-1 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m11_special (m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)VALUES( 3,'冬休み'    ,-1,-1,-1 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m11_special (m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)VALUES( 4,'読書週間'  ,-1,-1,-1 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Seeds the two authority rows, codes 1 and 2, that later steps depend on. ConvGo_m16 writes
    ''' lending rules for exactly these two codes and ConvGo_m22 assigns every member to one of
    ''' them, so the codes must change together.
    ''' </summary>
    Private Function ConvGo_m14(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As SqlCommand
        Dim str1 As String

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If
        str1 = "INSERT INTO m14_authuser (m14_code,m14_name,m14_groupflg,m14_reserve,m14_normal,m14_temporary,m14_sumflg,m14_updateflg,m14_m19_commendflg)VALUES( 1,'子ども', 0,  5,  2,  2, 0, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m14_authuser (m14_code,m14_name,m14_groupflg,m14_reserve,m14_normal,m14_temporary,m14_sumflg,m14_updateflg,m14_m19_commendflg)VALUES( 2,'先生'  , 0, 10, 11, 10, 1, 0, 0 )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Seeds twelve fixed media rows (1–11 and 99), then adds each 媒体m code from tsdb.mdb that is
    ''' positive and not already present. Example: source code 3 is skipped because the seed holds
    ''' 3, while source code 12 is added with its name through StrToZenkakuL with 10. The seed
    ''' inserts are inside the Try, so a failure there also returns False.
    ''' </summary>
    Private Function ConvGo_m15(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim rdr1 As OleDbDataReader
        Dim rdr2 As SqlDataReader
        Dim str1 As String
        Dim str2 As String
        Dim code As Integer
        Dim name1 As String
        Dim cnt As Integer
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 1,'図書'            , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 2,'新聞・雑誌'      , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 3,'録音資料'        , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 4,'映像資料'        , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 5,'コンピュータ資料', 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 6,'パンフレット資料', 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 7,'点訳本'          , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 8,'ＤＡＩＳＹ資料'  , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 9,'大活字本'        , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 10,'点訳付き絵本'   , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 11,'さわる絵本'     , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES( 99,'その他'         , 0 )"
            cmd2 = New SqlCommand(str2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()

            str1 = "SELECT 媒体code,IIF(IsNULL(媒体name),'',媒体name) FROM 媒体m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader

            While rdr1.Read
                ' CInt accepts whichever numeric type the column holds; a null code would throw
                ' and end the step with False.
                code = CInt(rdr1.GetValue(0))
                ' The query's IIF has already turned a null name into an empty string, so
                ' GetString never sees a null here.
                name1 = StrToZenkakuL(rdr1.GetString(1), 10)

                str2 = "SELECT COUNT(*) FROM m15_media WHERE m15_code=" + code.ToString
                cmd2 = New SqlCommand(str2, SqlConW)
                rdr2 = cmd2.ExecuteReader
                rdr2.Read()
                cnt = rdr2.GetSqlInt32(0).Value
                rdr2.Close()
                cmd2.Dispose()

                ' Codes of 0 or below are never added, and seeded codes keep their fixed names
                ' rather than the source names.
                If code > 0 And cnt < 1 Then
                    str2 = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)VALUES(" + code.ToString + ",'" + SqlEsc(name1) + "',0)"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End While
            rdr1.Close()
            cmd1.Dispose()
            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Writes lending limits per authority and media. Each 種別m code from tsdb.mdb is treated as a
    ''' media code, and when m15_media holds that code two m16_lend rows are inserted. Authority 1
    ''' takes the 子供 columns and authority 2 the 職員 columns. Must run after ConvGo_m14 and
    ''' ConvGo_m15.
    ''' </summary>
    Private Function ConvGo_m16(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim rdr1 As OleDbDataReader
        Dim rdr2 As SqlDataReader
        Dim str1 As String
        Dim str2 As String
        Dim code As Integer
        Dim cnt As Integer

        Dim c1_w1 As Integer
        Dim c1_w2 As Integer

        Dim c2_w1 As Integer
        Dim c2_w2 As Integer

        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        Try
            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()

            ' IIF replaces null counts and limits with 0 inside Jet, so CInt below always receives
            ' a number.
            str1 = "SELECT code,IIF(IsNULL(子供冊数),0,子供冊数),IIF(IsNULL(子供期限),0,子供期限),IIF(IsNULL(職員冊数),0,職員冊数),IIF(IsNULL(職員期限),0,職員期限) FROM 種別m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader()

            While rdr1.Read

                code = CInt(rdr1.GetValue(0))
                ' Example: 子供冊数 2 and 子供期限 14 give authority 1 the values 2, 14, 14, 0, 1, 1. The
                ' period goes to both m16_normalnew and m16_normal2, and the last three columns
                ' are fixed.
                c1_w1 = CInt(rdr1.GetValue(1))
                c1_w2 = CInt(rdr1.GetValue(2))
                c2_w1 = CInt(rdr1.GetValue(3))
                c2_w2 = CInt(rdr1.GetValue(4))

                str2 = "SELECT COUNT(*) FROM m15_media WHERE m15_code=" + code.ToString
                cmd2 = New SqlCommand(str2, SqlConW)
                rdr2 = cmd2.ExecuteReader()
                rdr2.Read()
                cnt = rdr2.GetSqlInt32(0).Value
                rdr2.Close()
                cmd2.Dispose()

                ' Codes missing from m15_media are dropped without a message, so no m16 row names
                ' a media code that m15_media lacks.
                If cnt > 0 Then
                    str2 = "INSERT INTO m16_lend (m16_m14_code,m16_m15_code,m16_normal1,m16_normalnew,m16_normal2,m16_temporary1,m16_temporary2,m16_extension)VALUES(1," + code.ToString + "," + c1_w1.ToString + "," + c1_w2.ToString + "," + c1_w2.ToString + ",0,1,1)"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()

                    str2 = "INSERT INTO m16_lend (m16_m14_code,m16_m15_code,m16_normal1,m16_normalnew,m16_normal2,m16_temporary1,m16_temporary2,m16_extension)VALUES(2," + code.ToString + "," + c2_w1.ToString + "," + c2_w2.ToString + "," + c2_w2.ToString + ",0,1,1)"
                    cmd2 = New SqlCommand(str2, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End While
            rdr1.Close()
            cmd1.Dispose()

            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Copies members from 会員m in kodb.mdb into m22_user. The management flag picks the authority:
    ''' above 1 gives m14 code 2 and grade 99; otherwise code 1 and the source year shifted by
    ''' m01_type. Sex 男 maps to 1, 女 to 2 and anything else to 0, and a positive 卒業 sets the
    ''' graduation flag. m22_update gets the start of the current April-based year, and both
    ''' timestamps get the registration date.
    ''' </summary>
    Private Function ConvGo_m22(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim rdr1 As OleDbDataReader
        Dim rdr2 As SqlDataReader

        Dim c1_1 As String
        Dim c1_2 As String
        Dim c1_3 As String
        Dim c2_2 As String
        Dim c3_1 As DateTime
        Dim c3_2 As DateTime

        Dim str1 As String
        Dim strN As String

        Dim m02 As Integer
        Dim c1_4 As String
        Dim c1_9 As String
        Dim c2_9 As Integer
        Dim c2_10 As Integer
        Dim c2_11 As Integer
        Dim c2_12 As Integer

        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection

        Dim SqlDateMinS As String


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If
        ' Example: run in February, the value is April 1 of the previous year; run in April or
        ' later, April 1 of the current year.
        If Today.Month < 4 Then
            SqlDateMinS = (Today.Year - 1).ToString + "/04/01"
        Else
            SqlDateMinS = (Today.Year).ToString + "/04/01"
        End If
        Try
            SQL_Con1 = New OleDbConnection(AcName1)
            SQL_Con1.Open()

            ' Columns 6 to 8 are the member's year, class and number, and column 9 is the
            ' graduation value; all four may be null.
            strN = "SELECT 会員Cd,登録年月日,管理FLG,IIF(IsNULL(Name),'',Name),IIF(IsNULL(Yomi),'',Yomi),性別,年2,組2,番2,卒業 FROM 会員m"
            cmd1 = New OleDbCommand(strN, SQL_Con1)
            rdr1 = cmd1.ExecuteReader

            While rdr1.Read
                ' Columns 0 to 2 are read without a null check, so a null there throws and the
                ' Catch returns False for the whole step; columns 3 and 4 are made non-null by
                ' IIF.
                c1_1 = rdr1.GetString(0)
                c3_1 = rdr1.GetDateTime(1)
                c3_2 = c3_1
                c2_9 = rdr1.GetInt16(2)
                c1_4 = rdr1.GetString(3)
                c1_9 = rdr1.GetString(4)
                c1_3 = "0"
                If Not IsDBNull(rdr1.GetValue(5)) Then
                    ' A value other than the two listed leaves c1_3 at 0.
                    If rdr1.GetString(5) = "男" Then c1_3 = "1"
                    If rdr1.GetString(5) = "女" Then c1_3 = "2"
                End If
                If IsDBNull(rdr1.GetValue(6)) Then
                    c2_10 = 0
                Else
                    c2_10 = rdr1.GetInt16(6)
                End If
                If IsDBNull(rdr1.GetValue(7)) Then
                    c2_11 = 0
                Else
                    c2_11 = rdr1.GetInt16(7)
                End If
                If IsDBNull(rdr1.GetValue(8)) Then
                    c2_12 = 0
                Else
                    c2_12 = rdr1.GetInt16(8)
                End If
                If IsDBNull(rdr1.GetValue(9)) Then
                    c1_2 = "0"
                Else
                    If rdr1.GetInt16(9) > 0 Then
                        c1_2 = "1"
                    Else
                        c1_2 = "0"
                    End If
                End If
                ' m02 is the authority code written to m22_m14_code, not a class code; c2_10
                ' becomes the grade.
                If c2_9 > 1 Then
                    m02 = 2
                    c2_10 = 99
                Else
                    m02 = 1
                    ' Example: with m01_type 1 or 3, year 4 becomes grade 9; with type 2, year 1
                    ' becomes 12. An m01_type outside 1–3 leaves the year unshifted.
                    Select Case m01_type
                        Case 1
                            c2_10 += 5
                        Case 2
                            c2_10 += 11
                        Case 3
                            c2_10 += 5
                    End Select
                End If
                ' Negative class numbers are clamped to 0.
                If c2_11 < 0 Then
                    c2_11 = 0
                End If
                ' Any grade under 3 after the shift, for example year 1 with an m01_type outside
                ' 1–3, is stored as 0.
                If c2_10 < 3 Then
                    c2_10 = 0
                End If

                str1 = "INSERT INTO m22_user ( " + _
                                              "m22_code," + _
                                              "m22_m14_code," + _
                                              "m22_m01_code," + _
                                              "m22_m02_code," + _
                                              "m22_number," + _
                                              "m22_sex," + _
                                              "m22_name," + _
                                              "m22_namey," + _
                                              "m22_validflg," + _
                                              "m22_graduationflg," + _
                                              "m22_info," + _
                                              "m22_update," + _
                                              "m22_instime," + _
                                              "m22_updtime" + _
                                            ") VALUES ( '" + _
                                              SqlEsc(c1_1) + "'," + _
                                              m02.ToString + "," + _
                                              c2_10.ToString + "," + _
                                              c2_11.ToString + "," + _
                                              c2_12.ToString + "," + _
                                              c1_3 + ",'" + _
                                              SqlEsc(c1_4) + "','" + _
                                              SqlEsc(c1_9) + "',0" + _
                                              "," + c1_2 + _
                                              ",'" + c2_2 + "'" + _
                                              ",'" + SqlDateMinS + "'" + _
                                              ",'" + c3_1.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                                              ",'" + c3_2.ToString("yyyy/MM/dd HH:mm:ss") + _
                                               "')"

                cmd2 = New SqlCommand(str1, SqlConW)
                cmd2.ExecuteNonQuery()
                ' Each member is inserted as soon as it is read, so a failure partway leaves the
                ' earlier members in m22_user.
                cmd2.Dispose()

            End While
            rdr1.Close()
            cmd1.Dispose()
            SQL_Con1.Close()
            SQL_Con1.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try

        Return okflg
    End Function

    ''' <summary>
    ''' Copies one row of the book query in ConvGo_m30 into the shared m30_/j23_/m24_ fields by
    ''' column position, so the column list there and the indexes here must change together. Columns
    ''' 3, 17, 20, 28 and 33 are not read. Null text becomes an empty string and null codes become
    ''' 0, and the loss and removal days fall back to a fixed early placeholder date.
    ''' </summary>
    Private Sub ConvGo_m30_read_TosyoM(ByRef rdrR As OleDbDataReader)

        ' Columns 0, 2, 6, 9 and 10 have no null check. A null there throws, and with no Catch in
        ' ConvGo_m30 the exception reaches DorlaRa_Load, which records 5.
        Me.m30_code = rdrR.GetString(0)
        Me.m30_m15_code = rdrR.GetInt16(1)
        Me.m30_j23_ksno_code = rdrR.GetString(2)
        If IsDBNull(rdrR.GetValue(4)) Then
            Me.m30_isbn_inp = ""
        Else
            ' Column 4 is ISBN2; the ISBN column at index 3 is skipped.
            Me.m30_isbn_inp = rdrR.GetString(4)
        End If
        If IsDBNull(rdrR.GetValue(5)) Then
            Me.m30_info = ""
        Else
            Me.m30_info = rdrR.GetString(5)
        End If
        ' Column 6 is Bunrui. It becomes m30_ndc, which feeds both the collection's NDC columns
        ' and the bibliographic record's NDC fields.
        Me.m30_ndc = rdrR.GetString(6)
        If IsDBNull(rdrR.GetValue(7)) Then
            m30_libmarc = ""
        Else
            Me.m30_libmarc = rdrR.GetString(7)
        End If
        ' The writer mark is a copy of TosyoKigo, the same value as the library mark.
        Me.m30_writermarc = Me.m30_libmarc
        If IsDBNull(rdrR.GetValue(8)) Then
            Me.m30_volmarc = ""
        Else
            Me.m30_volmarc = rdrR.GetString(8)
        End If

        Me.m30_receiveday = rdrR.GetDateTime(9)
        Me.m30_inputday = rdrR.GetDateTime(10)

        If IsDBNull(rdrR.GetValue(11)) Then
            Me.m30_m05_code = 0
        Else
            Me.m30_m05_code = rdrR.GetInt16(11)
        End If
        If IsDBNull(rdrR.GetValue(12)) Then
            Me.m30_m31_code = 0
        Else
            ' haikaCD is read as a 32-bit integer, as ConvGo_m31 reads it, while the other code
            ' columns are 16-bit.
            Me.m30_m31_code = rdrR.GetInt32(12)
        End If
        If IsDBNull(rdrR.GetValue(13)) Then
            Me.m30_m04_code = 0
        Else
            Me.m30_m04_code = rdrR.GetInt16(13)
        End If
        If IsDBNull(rdrR.GetValue(14)) Then
            Me.m30_m03_code = 0
        Else
            Me.m30_m03_code = rdrR.GetInt16(14)
        End If
        If IsDBNull(rdrR.GetValue(15)) Then
            Me.j23_bname = ""
        Else
            Me.j23_bname = rdrR.GetString(15)
        End If
        If IsDBNull(rdrR.GetValue(16)) Then
            Me.j23_bnamey = ""
        Else
            Me.j23_bnamey = rdrR.GetString(16)
        End If
        If IsDBNull(rdrR.GetValue(18)) Then
            Me.m24_m25_name_all = ""
        Else
            Me.m24_m25_name_all = rdrR.GetString(18)
        End If
        If IsDBNull(rdrR.GetValue(19)) Then
            Me.m24_m25_namey_all = ""
        Else
            Me.m24_m25_namey_all = rdrR.GetString(19)
        End If
        If IsDBNull(rdrR.GetValue(21)) Then
            Me.j23_pname = ""
        Else
            Me.j23_pname = rdrR.GetString(21)
        End If
        If IsDBNull(rdrR.GetValue(22)) Then
            Me.j23_pnamey = ""
        Else
            Me.j23_pnamey = rdrR.GetString(22)
        End If
        If IsDBNull(rdrR.GetValue(23)) Then
            Me.j23_nname = ""
        Else
            Me.j23_nname = rdrR.GetString(23)
        End If
        If IsDBNull(rdrR.GetValue(24)) Then
            Me.j23_nnamey = ""
        Else
            Me.j23_nnamey = rdrR.GetString(24)
        End If
        If IsDBNull(rdrR.GetValue(25)) Then
            Me.j23_nname2 = ""
        Else
            Me.j23_nname2 = rdrR.GetString(25)
        End If
        If IsDBNull(rdrR.GetValue(26)) Then
            Me.j23_nnamey2 = ""
        Else
            Me.j23_nnamey2 = rdrR.GetString(26)
        End If
        If IsDBNull(rdrR.GetValue(27)) Then
            Me.j23_pdate = ""
        Else
            Me.j23_pdate = rdrR.GetString(27)
        End If
        If IsDBNull(rdrR.GetValue(29)) Then
            Me.j23_page = ""
        Else
            Me.j23_page = rdrR.GetString(29)
        End If
        If IsDBNull(rdrR.GetValue(30)) Then
            Me.j23_size = ""
        Else
            Me.j23_size = rdrR.GetString(30)
        End If
        If IsDBNull(rdrR.GetValue(31)) Then
            Me.j23_volume = ""
        Else
            Me.j23_volume = rdrR.GetString(31)
        End If
        If IsDBNull(rdrR.GetValue(32)) Then
            Me.j23_version = ""
        Else
            Me.j23_version = rdrR.GetString(32)
        End If
        If IsDBNull(rdrR.GetValue(34)) Then
            Me.j23_price = ""
        Else
            ' The price is kept as text, so an empty string can stand for no price;
            ' ConvGo_m30_new_m30_collection turns empty into 0.
            Me.j23_price = rdrR.GetInt32(34).ToString
        End If
        If IsDBNull(rdrR.GetValue(35)) Then
            Me.j23_m15_code = 1
        Else
            Me.j23_m15_code = rdrR.GetInt16(35)
            ' Media codes below 1 are raised to 1, so the bibliographic record always has a media
            ' code of at least 1.
            If Me.j23_m15_code < 1 Then
                Me.j23_m15_code = 1
            End If
        End If
        If IsDBNull(rdrR.GetValue(36)) Then
            Me.m30_lossday = #1/1/1799#
        Else
            Me.m30_lossday = rdrR.GetDateTime(36)
        End If
        If IsDBNull(rdrR.GetValue(37)) Then
            Me.m30_removeday = #1/1/1799#
        Else
            Me.m30_removeday = rdrR.GetDateTime(37)
        End If

        If IsDBNull(rdrR.GetValue(38)) Then
            Me.m30_remove = -1
        Else
            Me.m30_remove = rdrR.GetInt16(38)
            ' A 事由code of 0 is treated like a missing one and stored as -1;
            ' ConvGo_m30_new_m30_collection may change it again based on jyouFlg.
            If Me.m30_remove = 0 Then Me.m30_remove = -1
        End If
        If IsDBNull(rdrR.GetValue(39)) Then
            Me.jyouFlg = 0
        Else
            Me.jyouFlg = rdrR.GetInt16(39)
        End If

        If IsDBNull(rdrR.GetValue(40)) Then
            Me.m30_askmarc_str = ""
        Else
            Me.m30_askmarc_str = rdrR.GetString(40)
        End If
        If IsDBNull(rdrR.GetValue(41)) Then
            Me.j23_cnote = ""
        Else
            Me.j23_cnote = rdrR.GetString(41)
        End If
        If IsDBNull(rdrR.GetValue(42)) Then
            Me.j23_cnotey = ""
        Else
            Me.j23_cnotey = rdrR.GetString(42)
        End If
    End Sub

    ''' <summary>
    ''' Per-book working fields. ConvGo_m30_read_TosyoM fills them for the current source row and
    ''' the insert helpers read them, so each book is written completely before the next row is
    ''' read.
    ''' </summary>
    Private m30_code As String
    Private m30_m15_code As Integer
    Private m30_j23_ksno_code As String
    Private m30_isbn_inp As String
    Private m30_info As String
    Private m30_ndc As String
    Private m30_libmarc As String
    Private m30_writermarc As String
    Private m30_volmarc As String
    Private m30_inputday As DateTime
    Private m30_receiveday As DateTime
    Private m30_m05_code As Integer
    Private m30_m31_code As Integer
    Private m30_m04_code As Integer
    Private m30_m03_code As Integer

    Private j23_bname As String
    Private j23_bnamey As String

    Private m24_m25_name_all As String
    Private m24_m25_namey_all As String
    Private j23_pname As String
    Private j23_pnamey As String
    Private j23_nname As String
    Private j23_nnamey As String
    Private j23_nname2 As String
    Private j23_nnamey2 As String
    Private j23_pdate As String
    Private j23_page As String
    Private j23_size As String
    Private j23_volume As String
    Private j23_version As String
    Private j23_price As String
    Private j23_m15_code As Integer
    Private m30_lossday As DateTime
    Private m30_removeday As DateTime
    Private m30_remove As Integer
    Private jyouFlg As Integer
    Private m30_askmarc_str As String

    Private j23_cnote As String
    Private j23_cnotey As String

    ''' <summary>
    ''' Next free j23 code. ConvGo_m30 seeds it from MAX(j23_code)+1, and it advances by one for
    ''' each new bibliographic record.
    ''' </summary>
    Private Next_j23_code As Integer
    ''' <summary>
    ''' Scratch value shared by ConvGo_m30 (match count, then matched code) and
    ''' ConvGo_m30_j23_book_movZZ (array index); neither relies on it after returning.
    ''' </summary>
    Private n As Integer
    ''' <summary>
    ''' Code of the bibliographic record that the current collection row points to: either an
    ''' existing match or the code just allocated.
    ''' </summary>
    Private j23_code As Integer

    ''' <summary>
    ''' KSNO code that the next new j23_book1 row receives.
    ''' </summary>
    Private New_ksno_code As String

    ''' <summary>
    ''' Creates a new bibliographic record that keeps the source KSNO as its own code.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newNN(ByRef SqlConW As SqlConnection)
        New_ksno_code = m30_j23_ksno_code
        ConvGo_m30_j23_book_newXX(SqlConW)
    End Sub

    ''' <summary>
    ''' Creates a new bibliographic record under a newly numbered ZZ code obtained from GetNextNN.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newZZ(ByRef SqlConW As SqlConnection)
        New_ksno_code = GetNextNN(SqlConW, "ZZ")
        ConvGo_m30_j23_book_newXX(SqlConW)
    End Sub

    ''' <summary>
    ''' Gives a new ZZ code to each existing bibliographic record whose local code equals the
    ''' current KSNO and whose own code starts with NN. Once it returns, no record with that local
    ''' code keeps an NN code. Collection rows are not touched here;
    ''' ConvGo_m30_mod_m30_collection_KSNO resynchronises them after all books are done.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_movZZ(ByRef SqlConW As SqlConnection)
        Dim sql_cmd As SqlCommand
        Dim sql_str As String
        Dim sql_dtr As SqlDataReader
        Dim JBCnt As Integer
        Dim JBKey() As Integer

        sql_str = "SELECT COUNT(j23_code) FROM j23_book1 WHERE j23_code_local='" + SqlEsc(Me.m30_j23_ksno_code) + "' AND j23_ksno_code LIKE 'NN%'"
        sql_cmd = New SqlCommand(sql_str, SqlConW)
        sql_dtr = sql_cmd.ExecuteReader
        sql_dtr.Read()
        JBCnt = sql_dtr.GetSqlInt32(0).Value
        sql_dtr.Close()
        sql_cmd.Dispose()
        ' ReDim to JBCnt gives JBCnt+1 slots. The read loop stops advancing at JBCnt, so n ends as
        ' the number of stored rows and the update loop runs from 0 to n-1. Example: 3 rows give n
        ' 3 and JBCnt 2; no rows give JBCnt -1 and no update.
        ReDim JBKey(JBCnt)

        n = 0
        sql_str = "SELECT j23_code FROM j23_book1 WHERE j23_code_local='" + SqlEsc(Me.m30_j23_ksno_code) + "' AND j23_ksno_code LIKE 'NN%'"
        sql_cmd = New SqlCommand(sql_str, SqlConW)
        sql_dtr = sql_cmd.ExecuteReader
        While sql_dtr.Read
            JBKey(n) = sql_dtr.GetSqlInt32(0).Value
            If n < JBCnt Then
                n += 1
            End If
        End While
        JBCnt = n - 1
        sql_dtr.Close()
        sql_cmd.Dispose()

        For n = 0 To JBCnt
            ' A new number is drawn for each record, so every renamed record gets its own code.
            New_ksno_code = GetNextNN(SqlConW, "ZZ")

            sql_str = "UPDATE j23_book1 SET j23_ksno_code='" + SqlEsc(New_ksno_code) + "' WHERE j23_code=" + JBKey(n).ToString
            sql_cmd = New SqlCommand(sql_str, SqlConW)
            sql_cmd.ExecuteNonQuery()
            sql_cmd.Dispose()
        Next n

    End Sub

    ''' <summary>
    ''' Inserts one m30_collection row for the current book, pointing at j23_code. jyouFlg picks the
    ''' status flags: 1 sets the lending flag, 2 the exhibition flag, 4 the stop flag and 5 the loss
    ''' flag. Values 0 to 5 also reset m30_remove to -1, while 6 keeps a removal code and raises -1
    ''' to 0. Other values leave m30_remove as read.
    ''' </summary>
    Private Sub ConvGo_m30_new_m30_collection(ByRef SqlConW As SqlConnection)
        Dim cmd As SqlCommand
        Dim str1 As String
        Dim flg2, flg3, flg4, flgMax As Integer
        Dim pap, pap105, papN As Integer
        Dim pri As Integer

        flgMax = 0
        flg2 = 0
        flg3 = 0
        flg4 = 0

        Select Case jyouFlg
            Case 0
                m30_remove = -1
            Case 1
                m30_remove = -1
                flg2 = 1
            Case 2
                m30_remove = -1
                flg3 = 1
            Case 3
                m30_remove = -1
            Case 4
                m30_remove = -1
                flgMax = 1
            Case 5
                m30_remove = -1
                flg4 = 1
            Case 6
                If m30_remove < 0 Then m30_remove = 0
            Case Else

        End Select

        If Me.j23_price.Length < 1 Then
            pri = 0
        Else
            pri = CInt(Me.j23_price)
        End If
        papN = pri
        ' m30_price keeps the source price, and m30_price2 holds the price divided by 1.05 and
        ' rounded by CInt, which rounds halves to even. Example: 1050 gives 1000 and 1000 gives
        ' 952; an empty price gives 0 in all three price columns.
        pap105 = CInt(papN / 1.05)
        pap = pap105

        ' Appending a space before StrToHankaku2L with 1 means the text passed in is never empty,
        ' even when m30_ndc is. The two exhibit columns repeat the book's own location and shelf
        ' codes.
        str1 = "INSERT INTO m30_collection (m30_code,m30_j23_code,m30_stopflg,m30_m05_code,m30_m31_code,m30_m15_code,m30_ndc,m30_ndc1,m30_pricew,m30_inputday,m30_receiveday,m30_m04_code,m30_price,m30_price2,m30_furnishings,m30_pdate,m30_writermarc,m30_libmarc,m30_volmarc,m30_lendingflg,m30_exhibitionflg,m30_exhibit_m05_cd,m30_exhibit_m31_cd,m30_lossflg,m30_lossday,m30_remove,m30_removeday,m30_askmarc_str)" + _
                            "VALUES('" + _
                            SqlEsc(StrToHankakuL(Me.m30_code, 13)) + "'" + _
                            "," + Me.j23_code.ToString + _
                            "," + flgMax.ToString + _
                            "," + Me.m30_m05_code.ToString + _
                            "," + Me.m30_m31_code.ToString + _
                            "," + Me.m30_m15_code.ToString + _
                            ",'" + SqlEsc(StrToHankaku2L(Me.m30_ndc, 10)) + "'" + _
                            ",'" + SqlEsc(StrToHankaku2L(Me.m30_ndc + " ", 1)) + "'" + _
                            "," + pri.ToString + _
                            ",'" + Me.m30_inputday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                            ",'" + Me.m30_receiveday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                            "," + Me.m30_m04_code.ToString + _
                            "," + papN.ToString + _
                            "," + pap.ToString + _
                            ",'" + SqlEsc(StrL(Me.m30_info, 20)) + "'" + _
                            ",'" + SqlEsc(StrToHankaku2L(Me.j23_pdate, 10)) + "'" + _
                            ",'" + SqlEsc(StrToHankaku2L(Me.m30_writermarc, 20)) + "'" + _
                            ",'" + SqlEsc(StrToHankaku2L(Me.m30_libmarc, 20)) + "'" + _
                            ",'" + SqlEsc(StrToHankaku2L(Me.m30_volmarc, 20)) + "'" + _
                            "," + flg2.ToString + _
                            "," + flg3.ToString + _
                            "," + Me.m30_m05_code.ToString + _
                            "," + Me.m30_m31_code.ToString + _
                            "," + flg4.ToString + _
                            ",'" + Me.m30_lossday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                            "," + Me.m30_remove.ToString + _
                            ",'" + Me.m30_removeday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                            ",'" + SqlEsc(Me.m30_askmarc_str) + "')"

        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Copies each collection row's j23_ksno_code from its bibliographic record in one statement.
    ''' ConvGo_m30_j23_book_movZZ can rename records after collection rows already point at them, so
    ''' running this once after all books brings every row up to date. A row whose j23 code has no
    ''' j23_book1 row gets NULL.
    ''' </summary>
    Private Sub ConvGo_m30_mod_m30_collection_KSNO(ByRef SqlConW As SqlConnection)
        Dim cmd As SqlCommand
        Dim rdrW As SqlDataReader

        Dim str1 As String
        str1 = "UPDATE m30_collection SET m30_j23_ksno_code=(SELECT j23_ksno_code FROM j23_book1 WHERE j23_code=m30_j23_code)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub


    ''' <summary>
    ''' Writes the four j23_book tables for a new record and then its writer rows. The writer rows
    ''' use the j23_code allocated by the first call, so the two calls must stay in this order.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newXX(ByRef SqlConW As SqlConnection)
        ConvGo_m30_j23_book_newXX_m30(SqlConW)
        ConvGo_m30_j23_book_newXX_m24(SqlConW)
    End Sub

    ''' <summary>
    ''' Allocates the next j23 code and writes j23_book1 to j23_book4 from the current fields.
    ''' j23_rname and j23_rnamey repeat the title, and the book3 and book4 columns hold CnvSrchKeyL
    ''' forms of the same texts. j23_MARC_ndc gets the NDC only for NN records and is empty
    ''' otherwise. The publication date text goes unchanged into both j23_year and j23_pymd.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newXX_m30(ByRef SqlConW As SqlConnection)
        Dim cmd As SqlCommand
        Dim str1 As String

        ' The code is consumed before anything is written, so if an insert below throws, that code
        ' is skipped.
        j23_code = Next_j23_code
        Next_j23_code += 1

        Dim c_isbn10 As String
        Dim c_isbn13 As String
        ' cal_isbn fills c_isbn10 and c_isbn13 from the single source ISBN2 value.
        cal_isbn(Me.m30_isbn_inp, c_isbn10, c_isbn13)

        Dim c_ndc30 As String
        Dim c_page As Integer
        Dim c_rndc As String

        c_ndc30 = StrToHankakuL(m30_ndc, 30)
        ' Cnv_Number_page turns the page text into the integer stored in j23_rpage.
        c_page = Cnv_Number_page(j23_page)

        ' Padding with two spaces makes Mid return two characters even for codes shorter than two.
        If Mid(New_ksno_code + Space(2), 1, 2) = "NN" Then
            c_rndc = c_ndc30
        Else
            c_rndc = ""
        End If

        '書誌：主情報
        str1 = "INSERT INTO j23_book1 (j23_code,j23_ksno_code,j23_code_local,j23_isbn10,j23_isbn13,j23_bname,j23_bnamey,j23_rname,j23_rnamey,j23_nname,j23_nnamey,j23_nname2,j23_nnamey2,j23_cnote,j23_cnotey)" + _
                "VALUES(" + j23_code.ToString + ",'" + SqlEsc(New_ksno_code) + "'" + ",'" + SqlEsc(Me.m30_j23_ksno_code) + "'" + ",'" + SqlEsc(c_isbn10) + "'" + ",'" + SqlEsc(c_isbn13) + "'" + ",'" + _
                SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_bname, 180)) + "'" + ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_bnamey, 180)) + "'" + _
                ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_bname, 180)) + "'" + ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_bnamey, 180)) + "'" + _
                ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_nname, 140)) + "'" + ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_nnamey, 140)) + "'" + _
                ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_nname2, 95)) + "'" + ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_nnamey2, 95)) + "'" + _
                ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_cnote, 290)) + "'" + ",'" + SqlEsc(CvIMEv1.StrToZenkakuL(Me.j23_cnotey, 290)) + "')"

        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO j23_book2 (j23_code,j23_pname,j23_pnamey,j23_pdate,j23_m15_code,j23_page,j23_size,j23_volume,j23_version,j23_ndc,j23_MARC_ndc,j23_price)" + _
                "VALUES(" + j23_code.ToString + ",'" + SqlEsc(Me.j23_pname) + "'" + ",'" + SqlEsc(Me.j23_pnamey) + "'" + ",'" + SqlEsc(StrToHankaku2L(Me.j23_pdate, 48)) + "'" + "," + Me.j23_m15_code.ToString + _
                ",'" + SqlEsc(StrToHankaku2L(Me.j23_page, 48)) + "'" + ",'" + SqlEsc(StrToHankaku2L(Me.j23_size, 48)) + "'" + ",'" + SqlEsc(StrToHankaku2L(Me.j23_volume, 48)) + "'" + ",'" + SqlEsc(StrToHankaku2L(Me.j23_version, 48)) + "'" + _
                ",'" + SqlEsc(StrToHankaku2L(c_ndc30, 48)) + "'" + ",'" + SqlEsc(StrToHankaku2L(c_rndc, 48)) + "'" + ",'" + SqlEsc(StrToHankaku2L(Me.j23_price, 48)) + "')"

        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO j23_book3 (j23_code,j23_bnamekey,j23_bnameykey,j23_rnamekey,j23_rnameykey,j23_nnamekey,j23_nnameykey,j23_nname2key,j23_nnamey2key,j23_cnotekey,j23_cnoteykey)" + _
                "VALUES(" + j23_code.ToString + ",'" + _
                SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_bname, 180)) + "'" + ",'" + SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_bnamey, 230)) + "'" + _
                ",'" + SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_bname, 180)) + "'" + ",'" + SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_bnamey, 230)) + "'" + _
                ",'" + _
                SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_nname, 140)) + "'" + ",'" + SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_nnamey, 140)) + "'" + ",'" + _
                SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_nname2, 90)) + "'" + ",'" + SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_nnamey2, 90)) + "'" + ",'" + _
                SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_cnote, 280)) + "'" + ",'" + SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_cnotey, 280)) + "')"

        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO j23_book4 (j23_code,j23_pnamekey,j23_pnameykey,j23_year,j23_pymd,j23_rpage)" + _
                "VALUES(" + _
                j23_code.ToString + _
                ",'" + _
                SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_pname, 90)) + "'" + _
                ",'" + _
                SqlEsc(CvIMEv1.CnvSrchKeyL(Me.j23_pnamey, 90)) + "'" + _
                ",'" + _
                SqlEsc(Me.j23_pdate) + "'" + _
                ",'" + _
                SqlEsc(Me.j23_pdate) + "'" + _
                "," + _
                c_page.ToString + ")"

        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Splits the book's combined writer text into m24_bookwriter rows. Names and readings are each
    ''' split on //, and items are paired by position, with a missing reading stored as empty. Each
    ''' item is either name∥division, name【division】, or a bare name with division 0. m24_line
    ''' counts from 1.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newXX_m24(ByRef SqlConW As SqlConnection)
        Dim cmd As SqlCommand
        Dim w1 As Match
        Dim c1 As String
        Dim c1_w1 As String
        Dim c1_w2 As String
        Dim c1_w3() As String
        Dim c_sty As String
        Dim sub1 As String
        Dim rdrR As SqlDataReader
        Dim ItemPos As Integer
        Dim sqlW As String
        Dim id_int As Integer = -1

        ' Normalising first lets the same two separators handle ASCII and full-width forms:
        ' full-width double slashes become //, and ASCII or full-width double bars become ∥.
        m24_m25_name_all = Replace(m24_m25_name_all, "／／", "//")
        m24_m25_namey_all = Replace(m24_m25_namey_all, "／／", "//")
        m24_m25_name_all = Replace(m24_m25_name_all, "||", "∥")
        m24_m25_namey_all = Replace(m24_m25_namey_all, "||", "∥")
        m24_m25_name_all = Replace(m24_m25_name_all, "｜｜", "∥")
        m24_m25_namey_all = Replace(m24_m25_namey_all, "｜｜", "∥")

        c1_w1 = m24_m25_name_all
        c1_w2 = m24_m25_namey_all
        ' Regex.Split on an empty string returns one empty item, so a book with no writer text
        ' still gets one m24 row with an empty name and division 0.
        c1_w3 = sep_m24_1.Split(c1_w1 + "")
        Dim c1_w4 As String() = sep_m24_1.Split(c1_w2 + "")
        For ItemPos = 0 To c1_w3.Length - 1
            c1 = c1_w3(ItemPos)
            ' Readings beyond the last name are ignored, and names beyond the last reading get an
            ' empty reading.
            If ItemPos < c1_w4.Length Then
                c1_w2 = c1_w4(ItemPos)
            Else
                c1_w2 = ""
            End If
            ' Example: X∥編 gives name X and division 編, which maps to code 2 from the ConvGo_m36
            ' seed, and X【訳】 gives X and code 3. An unseen division such as 絵 gets a new code.
            ' Text after a second ∥ is ignored.
            Dim c2() As String = sep_m24_2.Split(c1)
            If c2.Length > 1 Then
                sub1 = c2(0)
                c_sty = c2(1)
                id_int = ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode(SqlConW, c_sty)
            Else
                w1 = Regex.Match(c1, "^(.*)【(.*)】$")
                If w1.Success Then
                    sub1 = w1.Groups.Item(1).Value
                    c_sty = w1.Groups.Item(2).Value
                    id_int = ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode(SqlConW, c_sty)
                Else
                    sub1 = c1
                    id_int = 0
                End If
            End If


            '著者件名
            sqlW = "INSERT INTO m24_bookwriter(m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_namekey,m24_m25_nameykey)VALUES(" + _
                    j23_code.ToString + "," + (ItemPos + 1).ToString + ",'" + _
                        SqlEsc(sub1) + "','" + _
                        SqlEsc(c1_w2) + "'," + _
                        id_int.ToString + ",'" + _
                        SqlEsc(CvIMEv1.CnvSrchKeyL(c2(0), 180)) + "','" + _
                        SqlEsc(CvIMEv1.CnvSrchKeyL(c1_w2, 180)) + "')"

            ' One INSERT per writer item, each committed as it runs.
            cmd = New SqlCommand(sqlW, SqlConW)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Returns the m36 code for a division name, inserting a new m36_writerdiv row the first time a
    ''' name appears. The lookup scans the cache that ConvGo_m30_j23_book_newXX_m24_ReadWriterDiv
    ''' loads; that method must run first because it allocates the arrays. New codes are
    ''' MAX(m36_code)+1 but never below m36_writerDivCodeX. Example: with only the seed codes 0–21,
    ''' the first new name gets 51 and the next 52.
    ''' </summary>
    Private Function ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode(ByRef SqlConW As SqlConnection, ByVal DivName As String) As Integer
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim str As String
        Dim zz As SqlInt32
        Dim items() As String
        Dim Result As Integer = -1
        Dim i As Integer

        For i = 0 To m36_writerDivCount - 1
            ' The comparison is exact, so the same division written with characters of a different
            ' width is treated as a new name.
            If DivName = m36_writerDivName(i) Then
                Result = m36_writerDivCode(i)
                Exit For
            End If
        Next
        If Result < 0 Then
            ' ISNULL covers an empty table and gives 1 as the starting candidate.
            str = "SELECT ISNULL(MAX(m36_code),0)+1 FROM m36_writerdiv"
            cmd = New SqlCommand(str, SqlConW)
            rdr = cmd.ExecuteReader
            rdr.Read()
            zz = rdr.GetSqlInt32(0)
            Result = zz.Value
            rdr.Close()
            cmd.Dispose()

            If Result < m36_writerDivCodeX Then
                Result = m36_writerDivCodeX
            End If
            items = {"INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(", _
                     Result.ToString, _
                     ",'", _
                     SqlEsc(CvIMEv1.StrToZenkakuL(DivName, 9)), _
                     "')"}
            ' The stored name goes through StrToZenkakuL with 9, but the cache keeps the original
            ' text, so later lookups match the source spelling.
            str = String.Concat(items)
            cmd = New SqlCommand(str, SqlConW)
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            m36_writerDivCode(m36_writerDivCount) = Result
            m36_writerDivName(m36_writerDivCount) = DivName
            m36_writerDivCount += 1

            ' When the count reaches the size, both arrays grow by 50. ReDim to an upper bound of
            ' Size leaves Size+1 slots, so the next write at index Count always fits.
            If m36_writerDivCount >= m36_writerDivSize Then
                m36_writerDivSize += 50
                ReDim Preserve m36_writerDivCode(m36_writerDivSize)
                ReDim Preserve m36_writerDivName(m36_writerDivSize)
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Loads every existing m36_writerdiv row into the cache arrays, which start with 201 slots and
    ''' grow in steps of 50. m36_writerDivCount is not reset here, so the cache is built correctly
    ''' only on the first call; ConvGo_m30 calls it once per run.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newXX_m24_ReadWriterDiv(ByRef SqlConW As SqlConnection)
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim str As String

        ReDim m36_writerDivCode(m36_writerDivSize)
        ReDim m36_writerDivName(m36_writerDivSize)

        str = "SELECT m36_code,m36_name FROM m36_writerdiv"
        cmd = New SqlCommand(str, SqlConW)
        rdr = cmd.ExecuteReader
        While rdr.Read
            ' GetSqlInt16 requires m36_code to come back as a 16-bit integer.
            m36_writerDivCode(m36_writerDivCount) = rdr.GetSqlInt16(0).Value
            m36_writerDivName(m36_writerDivCount) = rdr.GetSqlString(1).Value
            m36_writerDivCount += 1
            If m36_writerDivCount >= m36_writerDivSize Then
                m36_writerDivSize += 50
                ReDim Preserve m36_writerDivCode(m36_writerDivSize)
                ReDim Preserve m36_writerDivName(m36_writerDivSize)
            End If
        End While
        rdr.Close()
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Separators used by ConvGo_m30_j23_book_newXX_m24: // between writers and ∥ between a name
    ''' and its division. Neither contains a regex special character, so both match literally.
    ''' </summary>
    Private sep_m24_1 As New System.Text.RegularExpressions.Regex("//")
    Private sep_m24_2 As New System.Text.RegularExpressions.Regex("∥")
    Private m36_writerDivCode() As Integer
    Private m36_writerDivName() As String
    Private m36_writerDivSize As Integer = 200
    Private m36_writerDivCount As Integer = 0
    ''' <summary>
    ''' Lowest code given to a division that is not in the seed, keeping new codes above the values
    ''' ConvGo_m36 inserts.
    ''' </summary>
    Private m36_writerDivCodeX As Integer = 51

    ''' <summary>
    ''' Turns every row of 図書m in tsdb.mdb, joined with 著者m and 出版m, into one collection row and,
    ''' when needed, a new bibliographic record. A record is reused when one with the same local
    ''' code and the same title already exists. Otherwise a new one gets the source KSNO (an NN code
    ''' of exactly 20 characters seen for the first time) or a new ZZ code. The Try has no Catch, so
    ''' errors propagate to DorlaRa_Load.
    ''' </summary>
    Private Function ConvGo_m30(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As OleDbCommand
        Dim cmd1 As SqlCommand

        Dim str1 As String
        Dim rdr1 As OleDbDataReader
        Dim rdr2 As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection
        Dim RecordCnt As Integer
        Dim RecordPos As Integer

        RecordPos = 0

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        ' The writer-division cache must be loaded before the first book, so that
        ' ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode can search it.
        ConvGo_m30_j23_book_newXX_m24_ReadWriterDiv(SqlConW)

        ' Next_j23_code starts one past the highest code; after ConvGo_InitDB has emptied
        ' j23_book1, this gives 1.
        str1 = "SELECT ISNULL(MAX(j23_code),0)+1 FROM j23_book1"
        cmd1 = New SqlCommand(str1, SqlConW)
        rdr2 = cmd1.ExecuteReader
        rdr2.Read()
        Me.Next_j23_code = rdr2.GetSqlInt32(0).Value
        rdr2.Close()
        cmd1.Dispose()

        SQL_Con1 = New OleDbConnection(AcName2)
        Try
        SQL_Con1.Open()

        ' The count only feeds the progress label; the loop reads until the reader is exhausted.
        str1 = "SELECT COUNT(図書Cd) FROM 図書m"
        cmd = New OleDbCommand(str1, SQL_Con1)
        rdr1 = cmd.ExecuteReader
        rdr1.Read()
        RecordCnt = rdr1.GetInt32(0)
        rdr1.Close()
        cmd.Dispose()

        ' Both joins are LEFT joins, so a book with no matching author or publisher still appears,
        ' with null name columns that ConvGo_m30_read_TosyoM maps to empty strings.
        str1 = "SELECT 図書Cd,種別code,KSNO,ISBN,ISBN2,備品code,Bunrui,TosyoKigo,KanKigo,Ukeirebi,tourokubi,BasyoCD,haikaCD,UkeireCD,ZaigenCD,図書m.Name,図書m.Yomi,AutherCD,著者m.name,著者m.yomi,SyuppanCD,出版m.name,出版m.yomi,SosyoName,SosyoYomi,SName,SYomi,SyuppanNen,Hosoku,TotalPage,[Size],Kanji,gou,kanjigou,Teika,媒体,紛失日,除籍日,事由code,jyouFlg,請求記号,naiyouname,naiyouyomi" + _
            " FROM (( 図書m LEFT JOIN 著者m ON 図書m.AutherCD  = 著者m.Code)" + _
                " LEFT JOIN 出版m ON 図書m.SyuppanCD = 出版m.Code)"

        cmd = New OleDbCommand(str1, SQL_Con1)
        rdr1 = cmd.ExecuteReader
        While rdr1.Read
            RecordPos += 1

            ' Example: the label updates at rows 1, 101, 201 and so on. A cancel is noticed only
            ' at those rows, and the False result makes ConvGoV45 stop after this step.
            If RecordPos Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = RecordPos.ToString + "/" + RecordCnt.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    okflg = False
                    Exit While
                End If
            End If

            ConvGo_m30_read_TosyoM(rdr1)

            str1 = "SELECT COUNT(j23_code) FROM j23_book1 WHERE j23_code_local='" + SqlEsc(m30_j23_ksno_code) + "'"
            cmd1 = New SqlCommand(str1, SqlConW)
            rdr2 = cmd1.ExecuteReader
            rdr2.Read()
            ' First counts records that already carry this local code, then looks for one with the
            ' same title as well; ISNULL plus the Else branch give -1 when no title matches.
            Me.n = rdr2.GetSqlInt32(0).Value
            rdr2.Close()
            cmd1.Dispose()

            If Me.n > 0 Then
                str1 = "SELECT ISNULL(j23_code,-1) FROM j23_book1 WHERE j23_code_local='" + SqlEsc(m30_j23_ksno_code) + "' AND j23_bname='" + SqlEsc(j23_bname) + "'"
                cmd1 = New SqlCommand(str1, SqlConW)
                rdr2 = cmd1.ExecuteReader
                If rdr2.Read Then
                    Me.n = rdr2.GetSqlInt32(0).Value
                Else
                    Me.n = -1
                End If
                rdr2.Close()
                cmd1.Dispose()
                ' A match reuses the record: no j23 rows are written, and the new collection row
                ' shares the existing j23_code.
                If Me.n > 0 Then
                    j23_code = Me.n
                Else
                    ' When an NN local code recurs with a different title, its existing NN records
                    ' are renumbered before the new ZZ record is created.
                    If Mid(m30_j23_ksno_code + Space(2), 1, 2) = "NN" Then
                        ConvGo_m30_j23_book_movZZ(SqlConW)
                        ConvGo_m30_j23_book_newZZ(SqlConW)
                    Else
                        ConvGo_m30_j23_book_newZZ(SqlConW)
                    End If
                End If

            Else
                ' Example: a 20-character code starting with NN and not seen before keeps its own
                ' code; a shorter NN code or any other code gets a ZZ number.
                If Mid(m30_j23_ksno_code + Space(2), 1, 2) = "NN" And m30_j23_ksno_code.Length = 20 Then
                    ConvGo_m30_j23_book_newNN(SqlConW)
                Else
                    ConvGo_m30_j23_book_newZZ(SqlConW)
                End If
            End If

            ' Every source row becomes exactly one collection row, whichever branch set j23_code.
            ConvGo_m30_new_m30_collection(SqlConW)
        End While
        rdr1.Close()
        cmd.Dispose()

        SQL_Con1.Close()
        Finally
            SQL_Con1.Dispose()
        End Try

        ' Runs even after a cancel, since it follows the Finally, and re-copies KSNO codes that
        ' ConvGo_m30_j23_book_movZZ may have renamed.
        ConvGo_m30_mod_m30_collection_KSNO(SqlConW)
        Return okflg
    End Function

    ''' <summary>
    ''' Builds m31_bookshelf from the distinct location and shelf pairs used in 図書m, names each from
    ''' 配架m, and sets m05_valid 0 for every used location. A null in either code becomes 0. A shelf
    ''' code used under several locations gets the same name under each of them.
    ''' </summary>
    Private Function ConvGo_m31(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand
        Dim str1 As String
        Dim NW1 As Integer
        Dim I05 As Integer()
        Dim I31 As Integer()
        Dim name1 As String()
        Dim rN1 As Integer
        Dim rdr1 As OleDbDataReader
        Dim rdr2 As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection


        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        Try
            SQL_Con1 = New OleDbConnection(AcName2)
            SQL_Con1.Open()

            ' The DISTINCT is wrapped in a subquery so COUNT(*) counts pairs; the count only sizes
            ' the arrays.
            str1 = "SELECT COUNT(*) FROM (SELECT DISTINCT BasyoCD,haikaCD  FROM 図書m )"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            rdr1.Read()
            NW1 = rdr1.GetInt32(0)
            rdr1.Close()
            cmd1.Dispose()
            ' The arrays get count+1 slots. The read loop stores at most count pairs, and NW1 then
            ' holds the number actually read.
            ReDim I05(NW1), I31(NW1), name1(NW1)
            str1 = "SELECT DISTINCT BasyoCD,haikaCD  FROM 図書m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            rN1 = 0
            While rdr1.Read
                If rN1 < NW1 Then
                    If IsDBNull(rdr1.GetValue(0)) Then
                        I05(rN1) = 0
                    Else
                        I05(rN1) = rdr1.GetInt16(0)
                    End If
                    If IsDBNull(rdr1.GetValue(1)) Then
                        I31(rN1) = 0
                    Else
                        I31(rN1) = rdr1.GetInt32(1)
                    End If
                    rN1 += 1
                End If
            End While
            NW1 = rN1
            rdr1.Close()
            cmd1.Dispose()
            For rN1 = 0 To NW1 - 1
                ' m05_valid 0 is what ConvGo_m05 gives named locations, so any location holding
                ' books gets that value even if its name was empty.
                str1 = "UPDATE m05_location SET m05_valid=0 WHERE m05_code=" + I05(rN1).ToString
                cmd2 = New SqlCommand(str1, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()
                name1(rN1) = ""
            Next

            str1 = "SELECT Code,Name FROM 配架m"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            While rdr1.Read
                Dim I31W As Integer = rdr1.GetInt32(0)
                Dim name1W As String
                If IsDBNull(rdr1.GetValue(1)) Then
                    name1W = ""
                Else
                    name1W = StrToZenkakuL(rdr1.GetString(1), 28)
                End If
                ' Example: pairs (1,10) and (2,10) both take the 配架m name of code 10; a shelf code
                ' with no 配架m row keeps the empty name set above.
                For rN1 = 0 To NW1 - 1
                    If I31W = I31(rN1) Then
                        name1(rN1) = name1W
                    End If
                Next
            End While
            rdr1.Close()
            cmd1.Dispose()

            ' The Jet connection is closed before the inserts, which use only SqlConW.
            SQL_Con1.Close()
            SQL_Con1.Dispose()

            For rN1 = 0 To NW1 - 1
                str1 = "INSERT INTO m31_bookshelf ( " + _
                    "m31_m05_code," + _
                    "m31_code," + _
                    "m31_name" + _
                    " ) VALUES ( " + _
                    I05(rN1).ToString + "," + _
                    I31(rN1).ToString + ",'" + _
                    SqlEsc(name1(rN1)) + "')"
                cmd2 = New SqlCommand(str1, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()
            Next
        Catch ex As Exception
            okflg = False
            SQL_Con1.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Seeds m36_writerdiv with 22 fixed division names, codes 0 to 21, where code 0 is the empty
    ''' name used for writer items without a division. ConvGo_m30_j23_book_newXX_m24_ReadWriterDiv
    ''' loads these into its cache, and m36_writerDivCodeX must stay above the highest seeded code.
    ''' </summary>
    Private Function ConvGo_m36(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As SqlCommand
        Dim str1 As String

        Dim okflg As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  0,''    )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  1,'著'  )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  2,'編'  )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  3,'訳'  )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  4,'画'  )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  5,'写真')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  6,'編著')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  7,'原著')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  8,'校注')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  9,'注釈')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 10,'訳注')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 11,'編訳')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 12,'編注')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 13,'改訂')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 14,'増補')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 15,'校訂')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 16,'補訂')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 17,'修訂')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 18,'撰'  )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 19,'校編')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 20,'脚色')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        str1 = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 21,'監修')"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return okflg
    End Function

    ''' <summary>
    ''' Seeds m37_present with the two fixed codes 0 and 1.
    ''' </summary>
    Private Function ConvGo_m37(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As SqlCommand
        Dim str1 As String
        Dim rdr As SqlDataReader

        Dim okflg As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        str1 = "INSERT INTO m37_present (m37_code,m37_name)VALUES(  0,'不明'   )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "INSERT INTO m37_present (m37_code,m37_name)VALUES(  1,'未設定' )"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return okflg
    End Function

    ''' <summary>
    ''' Creates label pattern 1 from the rtype setting in 環境m and points every m13_library row at
    ''' it. rtype 2 and 4 set both NDC_marc flags to 1, and 3 and 4 use factor positions 0, 2, 3
    ''' instead of 2, 3, 5. When no 環境m row qualifies or the read fails, the default row is still
    ''' written, but the step returns False and ConvGoV45 stops.
    ''' </summary>
    Private Function ConvGo_m38(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As OleDbCommand
        Dim cmd1 As SqlCommand

        Dim str1 As String
        Dim rdr1 As OleDbDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con2 As New OleDbConnection
        Dim str2 As String

        Dim rtype As Integer = 0

        SQL_Con2 = New OleDbConnection

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        Try
            SQL_Con2 = New OleDbConnection(AcName2)
            SQL_Con2.Open()
            ' Only the first qualifying 環境m row is read.
            str1 = "SELECT rtype FROM 環境m WHERE gakkoucode>'0'"
            cmd = New OleDbCommand(str1, SQL_Con2)
            rdr1 = cmd.ExecuteReader
            If rdr1.Read Then
                rtype = rdr1.GetInt16(0)
            Else
                rtype = 0
                okflg = False
            End If
            rdr1.Close()
            cmd.Dispose()
            SQL_Con2.Close()
            SQL_Con2.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con2.Dispose()
        End Try

        Select Case rtype
            Case 1
                str2 = "INSERT INTO m38_label (m38_code,m38_Type,m38_step,m38_NDC_marc,m38_NDC_marc1,m38_1factorleft,m38_2factorleft,m38_3factorleft)VALUES(1,1,3,0,0,2,3,5)"
            Case 2
                str2 = "INSERT INTO m38_label (m38_code,m38_Type,m38_step,m38_NDC_marc,m38_NDC_marc1,m38_1factorleft,m38_2factorleft,m38_3factorleft)VALUES(1,1,3,1,1,2,3,5)"
            Case 3
                str2 = "INSERT INTO m38_label (m38_code,m38_Type,m38_step,m38_NDC_marc,m38_NDC_marc1,m38_1factorleft,m38_2factorleft,m38_3factorleft)VALUES(1,1,3,0,0,0,2,3)"
            Case 4
                str2 = "INSERT INTO m38_label (m38_code,m38_Type,m38_step,m38_NDC_marc,m38_NDC_marc1,m38_1factorleft,m38_2factorleft,m38_3factorleft)VALUES(1,1,3,1,1,0,2,3)"
            Case 5
                str2 = "INSERT INTO m38_label (m38_code,m38_Type,m38_step,m38_NDC_marc,m38_NDC_marc1,m38_1factorleft,m38_2factorleft,m38_3factorleft)VALUES(1,1,3,0,0,2,3,5)"
            Case Else     'JboxV4
                str2 = "INSERT INTO m38_label (m38_code,m38_Type,m38_step,m38_NDC_marc,m38_NDC_marc1,m38_1factorleft,m38_2factorleft,m38_3factorleft)VALUES(1,1,3,0,0,2,3,5)"
        End Select

        cmd1 = New SqlCommand(str2, SqlConW)
        cmd1.ExecuteNonQuery()
        cmd1.Dispose()

        ' Updates every m13_library row; ConvGo_InitDB leaves that table in place, so existing
        ' libraries keep their other settings.
        str2 = "UPDATE m13_library SET m13_m38_code=1"
        cmd1 = New SqlCommand(str2, SqlConW)
        cmd1.ExecuteNonQuery()
        cmd1.Dispose()

        Return okflg
    End Function

    ''' <summary>
    ''' Creates call-number pattern 1 and points every m13_library row at it; this step updates no
    ''' progress label and has no cancel check.
    ''' </summary>
    Private Function ConvGo_m39(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As SqlCommand
        Dim str1 As String

        Dim okflg As Boolean = True

        str1 = "INSERT INTO m39_askmarc (m39_code,m39_factor1,m39_stop1,m39_factor2,m39_stop2,m39_factor3)VALUES(1,2,2,3,2,5)"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "UPDATE m13_library SET m13_m39_code=1"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return okflg
    End Function


    ''' <summary>
    ''' Rebuilds the j23_book6 writer lists for every bibliographic record from its m24 rows. It
    ''' collects all j23 codes first, then calls BooKLendCountCheck from JboxV5R2_Lib on the
    ''' connection. If no cancel was seen, it writes one j23_book6 row per code. j23_book5 is
    ''' emptied and not refilled here.
    ''' </summary>
    Private Function ConvGo_j23(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As SqlCommand
        Dim str1 As String
        Dim NW1 As Integer
        Dim IW1() As Integer
        Dim rN1 As Integer
        Dim RecordCnt As Integer
        Dim RecordPos As Integer
        Dim rdr1 As SqlDataReader
        Dim okflg As Boolean = True

        RecordPos = 0

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        '暫定
        str1 = "DELETE FROM j23_book5"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "DELETE FROM j23_book6"
        cmd = New SqlCommand(str1, SqlConW)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        str1 = "SELECT COUNT(j23_code) FROM j23_book1"
        cmd = New SqlCommand(str1, SqlConW)
        rdr1 = cmd.ExecuteReader
        rdr1.Read()
        NW1 = rdr1.GetSqlInt32(0).Value
        rdr1.Close()
        cmd.Dispose()
        ' Same sizing as in ConvGo_m30_j23_book_movZZ: count+1 slots, with NW1 ending as the last
        ' filled index, so the For loop visits each code once; with no records NW1 is -1 and
        ' nothing runs.
        ReDim IW1(NW1)
        RecordCnt = NW1

        str1 = "SELECT j23_code FROM j23_book1"
        cmd = New SqlCommand(str1, SqlConW)
        rdr1 = cmd.ExecuteReader
        rN1 = 0
        While rdr1.Read
            IW1(rN1) = rdr1.GetSqlInt32(0).Value
            If rN1 < NW1 Then
                rN1 += 1
            End If
        End While
        NW1 = rN1 - 1
        rdr1.Close()
        cmd.Dispose()

        ' The label is set and messages are pumped before the library call, so the panel shows
        ' this stage while the call runs.
        ProgPnl_lb_ProgData.Text = "冊数点検中"
        Application.DoEvents()

        If ProgPnl_Break Then
            okflg = False
        End If
        ' Called even when a cancel was seen just above; okflg only controls the list building
        ' that follows.
        JboxV5R2_Lib.BooKLendCountCheck(SqlConW)

        If okflg Then
            Dim sql As String
            Dim crs1 As SqlDataReader
            Dim writer_name As String
            Dim writer_namey As String
            Dim writer_division As String
            Dim writer_namekey As String
            Dim writer_nameykey As String

            Dim writerList As String
            Dim writerylist As String
            Dim writerkeyList As String
            Dim writerykeyList As String

            For rN1 = 0 To NW1
                RecordPos += 1
                If RecordPos Mod 100 = 1 Then
                    ProgPnl_lb_ProgData.Text = RecordPos.ToString + "/" + RecordCnt.ToString
                    Application.DoEvents()
                    If ProgPnl_Break Then
                        okflg = False
                        Exit For
                    End If
                End If

                ' The subquery turns each m24_m36_code into its division name, with an empty
                ' string when the code has no m36 row.
                sql = "SELECT m24_m25_name,m24_m25_namey,m24_m25_namekey,m24_m25_nameykey,ISNULL((SELECT m36_name FROM m36_writerdiv WHERE m36_code=m24_m36_code),'') FROM m24_bookwriter WHERE m24_j23_code=" + IW1(rN1).ToString

                cmd = New SqlCommand(sql, SqlConW)
                crs1 = cmd.ExecuteReader()

                writerList = ""
                writerylist = ""
                writerkeyList = ""
                writerykeyList = ""
                While crs1.Read()
                    writer_name = crs1.GetSqlString(0).Value
                    writer_namekey = crs1.GetSqlString(2).Value
                    writer_division = crs1.GetSqlString(4).Value
                    writer_namey = crs1.GetSqlString(1).Value
                    writer_nameykey = crs1.GetSqlString(3).Value
                    ' Example: rows (A, 著) and (B, no division) give j23_writerlist A(著),B. The
                    ' reading and key lists hold only the names, joined by commas.
                    If writer_division.Length > 0 Then
                        writer_division = "(" + writer_division + ")"
                    End If
                    If writerList.Length > 0 Then
                        writerList = writerList + "," + writer_name + writer_division
                    Else
                        writerList = writer_name + writer_division
                    End If
                    If writerkeyList.Length > 0 Then
                        writerkeyList = writerkeyList + "," + writer_namekey
                    Else
                        writerkeyList = writer_namekey
                    End If
                    If writerylist.Length > 0 Then
                        writerylist = writerylist + "," + writer_namey
                    Else
                        writerylist = writer_namey
                    End If
                    If writerykeyList.Length > 0 Then
                        writerykeyList = writerykeyList + "," + writer_nameykey
                    Else
                        writerykeyList = writer_nameykey
                    End If
                End While
                crs1.Close()
                cmd.Dispose()
                ' Deleting first leaves exactly one j23_book6 row per code.
                sql = "DELETE FROM j23_book6 WHERE j23_code=" + IW1(rN1).ToString
                cmd = New SqlCommand(sql, SqlConW)
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                sql = "INSERT INTO j23_book6 (j23_code,j23_writerlist,j23_writerylist,j23_writerkeylist,j23_writerykeylist) VALUES (" + IW1(rN1).ToString + ",'" + SqlEsc(writerList) + "','" + SqlEsc(writerylist) + "','" + SqlEsc(writerkeyList) + "','" + SqlEsc(writerykeyList) + "')"

                cmd = New SqlCommand(sql, SqlConW)
                cmd.ExecuteNonQuery()
                cmd.Dispose()


            Next
        End If
        Return okflg
    End Function


    ''' <summary>
    ''' Imports lending history and pairs each return with a lend. Both tables are cleared and
    ''' numbering starts at 1000. When d0x_type is 1, each qualifying 履歴m row in tstr.mdb becomes a
    ''' lend (mscode 101 or 104) or a return (102, 103, 106, 107), and other codes are ignored.
    ''' KSNO, record and media codes are then copied from m30_collection, and a stored procedure
    ''' matches returns to lends in code order.
    ''' </summary>
    Private Function ConvGo_d0x(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand

        Dim d01_code As Long
        Dim d01_codeW As Long
        Dim d01_lendday As DateTime
        Dim d01_lenddaytime As DateTime
        Dim d01_planday As DateTime
        Dim d01_delayday As DateTime
        Dim d01_m01_code As Integer
        Dim d01_m02_code As Integer
        Dim d01_m22_code As String
        Dim d01_m30_code As String
        Dim d01_m23_code As String

        Dim d02_code As Long
        Dim d02_codeW As Long
        Dim d02_returnday As DateTime

        Dim str1 As String
        Dim rdr1 As OleDbDataReader
        Dim rdr2 As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection
        Dim RecordCnt As Integer
        Dim RecordPos As Integer

        Dim d02_codeN As Integer
        Dim d02_codeMax As Integer
        Dim d02_codes() As Long
        Dim d02_m30_codes() As String
        Dim d02_m22_codes() As String
        Dim d02_returndays() As DateTime

        RecordPos = 0

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If

        ' ConvGo_InitDB already cleared these tables; clearing them again here keeps the numbering
        ' from 1000 clear of any existing row.
        str1 = "DELETE FROM d01_lend"
        cmd2 = New SqlCommand(str1, SqlConW)
        cmd2.ExecuteNonQuery()
        cmd2.Dispose()
        d01_code = 1000L

        str1 = "DELETE FROM d02_return"
        cmd2 = New SqlCommand(str1, SqlConW)
        cmd2.ExecuteNonQuery()
        cmd2.Dispose()
        d02_code = 1000L

        If d0x_type = 1 Then
            SQL_Con1 = New OleDbConnection(AcName3)
            Try
            SQL_Con1.Open()

            str1 = "SELECT COUNT(日時) FROM 履歴m WHERE jyouFlg=0"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader
            rdr1.Read()
            RecordCnt = rdr1.GetInt32(0)
            rdr1.Close()
            cmd1.Dispose()

            ' Reading in 日時 order makes codes increase with time, which the matching phase relies
            ' on when it processes returns by code.
            str1 = "SELECT mscode,日時,ksno,図書CD,会員CD,DateS,DateE,dateE2,年,組 FROM 履歴m WHERE jyouFlg=0 ORDER BY 日時"
            cmd1 = New OleDbCommand(str1, SQL_Con1)
            rdr1 = cmd1.ExecuteReader

            RecordPos = 0
            While rdr1.Read
                RecordPos += 1

                If RecordPos Mod 100 = 1 Then
                    ProgPnl_lb_ProgData.Text = "読込  " + RecordPos.ToString + "/" + RecordCnt.ToString
                    Application.DoEvents()
                    If ProgPnl_Break Then
                        okflg = False
                        Exit While
                    End If
                End If

                ' Or evaluates every IsDBNull; a row missing any of mscode, 日時, ksno, 図書CD or 会員CD
                ' is skipped and gets no code.
                If Not (IsDBNull(rdr1.GetValue(0)) Or IsDBNull(rdr1.GetValue(1)) Or IsDBNull(rdr1.GetValue(2)) Or IsDBNull(rdr1.GetValue(3)) Or IsDBNull(rdr1.GetValue(4))) Then
                    d01_lenddaytime = rdr1.GetDateTime(1)
                    d01_m23_code = rdr1.GetString(2)
                    d01_m30_code = rdr1.GetString(3)
                    d01_m22_code = rdr1.GetString(4)
                    If IsDBNull(rdr1.GetValue(8)) Then
                        d01_m01_code = 0
                    Else
                        d01_m01_code = rdr1.GetInt16(8)
                    End If
                    If IsDBNull(rdr1.GetValue(9)) Then
                        d01_m02_code = 0
                    Else
                        d01_m02_code = rdr1.GetInt16(9)
                    End If

                    ' Unlike ConvGo_m22, a year of 0 stays 0 here, and no grade is forced to 0
                    ' afterwards. Example: year 2 with m01_type 1 or 3 becomes 7.
                    Select Case m01_type
                        Case 1
                            If d01_m01_code > 0 Then
                                d01_m01_code += 5
                            End If
                        Case 2
                            If d01_m01_code > 0 Then
                                d01_m01_code += 11
                            End If
                        Case 3
                            If d01_m01_code > 0 Then
                                d01_m01_code += 5
                            End If
                    End Select

                    ' A lend needs both DateS and DateE, and a return needs dateE2; a row without
                    ' them consumes no code.
                    Select Case rdr1.GetInt16(0)
                        Case 101, 104
                            If IsDBNull(rdr1.GetValue(5)) Or IsDBNull(rdr1.GetValue(6)) Then
                            Else
                                d01_lendday = rdr1.GetDateTime(5)
                                d01_delayday = rdr1.GetDateTime(6)
                                ' The lend timestamp is 日時 and the lend day is DateS; DateE is
                                ' used as both the planned date and the overdue date.
                                d01_planday = d01_delayday
                                d01_codeW = d01_code
                                d01_code += 1L
                                ConvGo_d01_new(SqlConW, d01_codeW, d01_m22_code, d01_m30_code, d01_m23_code, d01_lenddaytime, d01_lendday, d01_planday, d01_delayday, d01_m01_code, d01_m02_code)
                            End If
                        Case 102, 103, 106, 107
                            If IsDBNull(rdr1.GetValue(7)) Then
                            Else
                                d02_returnday = rdr1.GetDateTime(7)
                                d02_codeW = d02_code
                                d02_code += 1L
                                ' A return carries the member, item, KSNO, grade and class of the
                                ' history row it came from.
                                ConvGo_d02_new(SqlConW, d02_codeW, d01_m22_code, d01_m30_code, d01_m23_code, d02_returnday, d01_m01_code, d01_m02_code)
                            End If
                    End Select
                End If
            End While
            rdr1.Close()
            cmd1.Dispose()

            SQL_Con1.Close()
            Finally
                SQL_Con1.Dispose()
            End Try
        End If

        If okflg Then
            ProgPnl_lb_ProgData.Text = "貸出：ＫＳＮＯ確認１　"
            Application.DoEvents()
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            ' These updates run after all inserts because the rows store only the item code. TOP 1
            ' picks one collection row when an item code repeats. Items not in m30_collection get
            ' '' or 0.
            str1 = "UPDATE d01_lend   SET d01_m23_code=ISNULL((SELECT TOP 1 m30_j23_ksno_code FROM m30_collection WHERE m30_code=d01_m30_code),'')"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        If okflg Then
            ProgPnl_lb_ProgData.Text = "貸出：ＫＳＮＯ確認２　"
            Application.DoEvents()
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            str1 = "UPDATE d01_lend   SET d01_j23_code=ISNULL((SELECT TOP 1 m30_j23_code      FROM m30_collection WHERE m30_code=d01_m30_code), 0)"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        If okflg Then
            ProgPnl_lb_ProgData.Text = "貸出：メディア種別確認"
            Application.DoEvents()
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            str1 = "UPDATE d01_lend   SET d01_m15_code=ISNULL((SELECT TOP 1 m30_m15_code      FROM m30_collection WHERE m30_code=d01_m30_code), 0)"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        If okflg Then
            ProgPnl_lb_ProgData.Text = "返却：ＫＳＮＯ確認１　"
            Application.DoEvents()
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            str1 = "UPDATE d02_return SET d02_m23_code=ISNULL((SELECT TOP 1 m30_j23_ksno_code FROM m30_collection WHERE m30_code=d02_m30_code),'')"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        If okflg Then
            ProgPnl_lb_ProgData.Text = "返却：ＫＳＮＯ確認２　"
            Application.DoEvents()
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            str1 = "UPDATE d02_return SET d02_j23_code=ISNULL((SELECT TOP 1 m30_j23_code      FROM m30_collection WHERE m30_code=d02_m30_code), 0)"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        If okflg Then
            ProgPnl_lb_ProgData.Text = "返却：メディア種別確認"
            Application.DoEvents()
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            str1 = "UPDATE d02_return SET d02_m15_code=ISNULL((SELECT TOP 1 m30_m15_code      FROM m30_collection WHERE m30_code=d02_m30_code), 0)"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        ' d02_codeMax is the first unused return code, so returns occupy 1000 to d02_codeMax-1,
        ' and the arrays indexed by code need d02_codeMax+1 slots.
        d02_codeMax = CInt(d02_code)

        ' The Do loop runs at most once; Exit Do lets a cancel inside the nested loops leave it
        ' directly.
        Do While okflg
            ReDim d02_codes(d02_codeMax)
            ReDim d02_m30_codes(d02_codeMax)
            ReDim d02_m22_codes(d02_codeMax)
            ReDim d02_returndays(d02_codeMax)

            ' The procedure is dropped first so that CREATE PROCEDURE also succeeds where an
            ' earlier run left it behind.
            str1 = "IF EXISTS (SELECT name FROM sysobjects WHERE name = 'Match_d01_d02' AND type = 'P')" + vbCrLf + _
                   " DROP PROCEDURE Match_d01_d02"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            ' For one return code, the procedure takes the lend with the earliest timestamp that
            ' matches: same item and member, unmatched (d01_d02_code not above 0), d01_valid 0,
            ' lent on or before the return day. It links both rows. If none exists it retries with
            ' the item alone, and if still none it sets d02_valid 2. Example: member M lends on
            ' day 1 and returns on day 3, so the two rows are linked.
            str1 = "CREATE PROCEDURE Match_d01_d02" + vbCrLf + _
                   "   @d02_code      BIGINT" + vbCrLf + _
                   "AS" + vbCrLf + _
                   "DECLARE @d02_m30_code  varchar(40)" + vbCrLf + _
                   "DECLARE @d02_m22_code  varchar(40)" + vbCrLf + _
                   "DECLARE @d02_returnday varchar(40)" + vbCrLf + _
                   "DECLARE @d01_code_w     BIGINT" + vbCrLf + vbCrLf + _
                   "SELECT @d02_m30_code  = ( SELECT d02_m30_code  FROM d02_return WHERE d02_code=@d02_code )" + vbCrLf + _
                   "SELECT @d02_m22_code  = ( SELECT d02_m22_code  FROM d02_return WHERE d02_code=@d02_code )" + vbCrLf + _
                   "SELECT @d02_returnday = ( SELECT d02_returnday FROM d02_return WHERE d02_code=@d02_code )" + vbCrLf + vbCrLf + _
                   "SELECT @d01_code_w= ISNULL((SELECT TOP 1 d01_code FROM d01_lend WHERE d01_m30_code=@d02_m30_code AND d01_m22_code=@d02_m22_code AND d01_d02_code<=0 AND d01_valid=0 AND d01_lendday <=@d02_returnday ORDER BY d01_lenddaytime),0)" + vbCrLf + _
                   "IF @d01_code_w > 0" + vbCrLf + _
                   " BEGIN" + vbCrLf + _
                   "  UPDATE d01_lend   SET d01_d02_code=@d02_code WHERE d01_code=@d01_code_w" + vbCrLf + _
                   "  UPDATE d02_return SET d02_d01_code=@d01_code_w,d02_d01_lendday=(SELECT d01_lendday FROM d01_lend WHERE d01_code=@d01_code_w) WHERE d02_code=@d02_code" + vbCrLf + _
                   " END" + vbCrLf + _
                   "IF @d01_code_w=0" + vbCrLf + _
                   " BEGIN" + vbCrLf + _
                   "  SELECT @d01_code_w= ISNULL((SELECT TOP 1 d01_code FROM d01_lend WHERE d01_m30_code=@d02_m30_code AND d01_d02_code<=0 AND d01_valid=0 AND d01_lendday <=@d02_returnday ORDER BY d01_lenddaytime),0)" + vbCrLf + _
                   "  IF @d01_code_w > 0" + vbCrLf + _
                   "   BEGIN" + vbCrLf + _
                   "    UPDATE d01_lend   SET d01_d02_code=@d02_code WHERE d01_code=@d01_code_w" + vbCrLf + _
                   "    UPDATE d02_return SET d02_d01_code=@d01_code_w,d02_d01_lendday=(SELECT d01_lendday FROM d01_lend WHERE d01_code=@d01_code_w) WHERE d02_code=@d02_code" + vbCrLf + _
                   "   END" + vbCrLf + _
                   " END" + vbCrLf + _
                   "IF @d01_code_w=0" + vbCrLf + _
                   " BEGIN" + vbCrLf + _
                   "  UPDATE d02_return SET d02_valid=2 WHERE d02_code=@d02_code" + vbCrLf + _
                   " END"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str1 = "SELECT d02_code,d02_m30_code,d02_m22_code,d02_returnday FROM d02_return"
            cmd2 = New SqlCommand(str1, SqlConW)
            rdr2 = cmd2.ExecuteReader
            RecordPos = 0
            ' Codes were issued consecutively from 1000, so this equals the number of returns
            ' inserted.
            RecordCnt = d02_codeMax - 1000
            Do While rdr2.Read
                ' d02_code comes back as a 64-bit value and is narrowed to Integer for use as an
                ' array index.
                d02_codeN = CInt(rdr2.GetSqlInt64(0).Value)
                RecordPos += 1
                If RecordPos Mod 100 = 1 Then
                    ProgPnl_lb_ProgData.Text = "貸出返却対応準備 " + RecordPos.ToString + "/" + RecordCnt.ToString
                    Application.DoEvents()
                    If ProgPnl_Break Then
                        okflg = False
                        Exit Do
                    End If
                End If
                ' Codes outside 1000 to d02_codeMax-1 are ignored, so every array write stays in
                ' bounds.
                If 1000 <= d02_codeN And d02_codeN < d02_codeMax Then
                    d02_codes(d02_codeN) = rdr2.GetSqlInt64(0).Value
                    d02_m30_codes(d02_codeN) = rdr2.GetSqlString(1).Value
                    d02_m22_codes(d02_codeN) = rdr2.GetSqlString(2).Value
                    d02_returndays(d02_codeN) = rdr2.GetSqlDateTime(3).Value
                End If
            Loop
            rdr2.Close()
            cmd2.Dispose()
            If Not okflg Then
                Exit Do
            End If

            RecordCnt = d02_codeMax - 1000
            RecordPos = 0
            ' Returns are matched in ascending code order, which is the 日時 order they were read
            ' in, so earlier returns claim earlier lends.
            For d02_codeN = 1000 To d02_codeMax - 1
                RecordPos += 1
                If RecordPos Mod 100 = 1 Then
                    ProgPnl_lb_ProgData.Text = "貸出返却対応付中 " + RecordPos.ToString + "/" + RecordCnt.ToString
                    Application.DoEvents()
                    If ProgPnl_Break Then
                        okflg = False
                        Exit Do
                    End If
                End If
                ' The procedure name followed by the code runs as a batch that executes it.
                str1 = "Match_d01_d02 " + d02_codes(d02_codeN).ToString
                cmd2 = New SqlCommand(str1, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()
            Next
            If Not okflg Then
                Exit Do
            End If
            ' After matching, each item that appears in the history gets its latest lend timestamp
            ' and, below, its latest return day.
            str1 = "UPDATE m30_collection SET m30_lendday  =( SELECT MAX(d01_lenddaytime) FROM d01_lend   WHERE d01_m30_code=m30_code) WHERE m30_code IN (SELECT d01_m30_code FROM d01_lend  )"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            str1 = "UPDATE m30_collection SET m30_returnday=( SELECT MAX(d02_returnday  ) FROM d02_return WHERE d02_m30_code=m30_code) WHERE m30_code IN (SELECT d02_m30_code FROM d02_return)"
            cmd2 = New SqlCommand(str1, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
            Exit Do
        Loop

        Return okflg
    End Function

    ''' <summary>
    ''' Inserts one d01_lend row under the given code; its KSNO, record and media codes are filled
    ''' later by ConvGo_d0x from m30_collection.
    ''' </summary>
    Private Sub ConvGo_d01_new(ByRef SqlConW As SqlConnection, ByVal d01_code As Long, ByVal d01_m22_code As String, ByVal d01_m30_code As String, ByVal d01_m23_code As String, ByVal d01_lenddaytime As DateTime, ByVal d01_lendday As DateTime, ByVal d01_planday As DateTime, ByVal d01_delayday As DateTime, ByVal d01_m01_code As Integer, ByVal d01_m02_code As Integer)
        Dim cmd2 As SqlCommand
        Dim str1 As String

        ' d01_lenddaytime, like the other three dates, uses the fixed "yyyy/MM/dd HH:mm:ss" pattern.
        str1 =
            "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_lenddaytime,d01_lendday,d01_planday,d01_delayday,d01_m01_code,d01_m02_code)" +
            "VALUES(" +
            d01_code.ToString +
            ",'" +
            SqlEsc(d01_m22_code) + "','" +
            SqlEsc(d01_m30_code) + "','" +
            SqlEsc(d01_m23_code) + "'" +
            ",'" +
            d01_lenddaytime.ToString("yyyy/MM/dd HH:mm:ss") + "','" +
            d01_lendday.ToString("yyyy/MM/dd HH:mm:ss") + "','" +
            d01_planday.ToString("yyyy/MM/dd HH:mm:ss") + "','" +
            d01_delayday.ToString("yyyy/MM/dd HH:mm:ss") + "'" +
            "," +
            d01_m01_code.ToString +
            "," +
            d01_m02_code.ToString +
            ")"

        cmd2 = New SqlCommand(str1, SqlConW)
        cmd2.ExecuteNonQuery()
        cmd2.Dispose()
    End Sub

    ''' <summary>
    ''' Inserts one d02_return row with the same fixed date pattern as the lend rows; the record and
    ''' media codes are filled later by ConvGo_d0x.
    ''' </summary>
    Private Sub ConvGo_d02_new(ByRef SqlConW As SqlConnection, ByVal d02_code As Long, ByVal d01_m22_code As String, ByVal d01_m30_code As String, ByVal d01_m23_code As String, ByVal d02_returnday As DateTime, ByVal d01_m01_code As Integer, ByVal d01_m02_code As Integer)
        Dim cmd2 As SqlCommand
        Dim str1 As String

        str1 =
            "INSERT INTO d02_return (d02_code,d02_m22_code,d02_m30_code,d02_m23_code,d02_returnday,d02_m01_code,d02_m02_code)" +
            "VALUES(" +
            d02_code.ToString +
            ",'" +
            SqlEsc(d01_m22_code) + "','" +
            SqlEsc(d01_m30_code) + "','" +
            SqlEsc(d01_m23_code) + "'" +
            ",'" +
            d02_returnday.ToString("yyyy/MM/dd HH:mm:ss") + "'" +
            "," +
            d01_m01_code.ToString +
            "," +
            d01_m02_code.ToString +
            ")"

        cmd2 = New SqlCommand(str1, SqlConW)
        cmd2.ExecuteNonQuery()
        cmd2.Dispose()
    End Sub

    ''' <summary>
    ''' Imports reservations from 貸予m in tstr.mdb: rows with 貸予 2 and jyouflg 0, in 日時 order,
    ''' skipping any row with a null in the five columns read. Codes start at 1000; redate becomes
    ''' d03_reserveday and 日時 fills both timestamps. The Jet connection is opened before d03_reserve
    ''' is cleared, so a failed open leaves the table unchanged. The Try has no Catch, so errors
    ''' propagate.
    ''' </summary>
    Private Function ConvGo_d03(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim cmd2 As SqlCommand

        Dim d03_code As Long
        Dim d03_codeW As Long
        Dim d03_reserveday As DateTime
        Dim d03_m22_code As String
        Dim d03_m30_code As String
        Dim d03_redate As DateTime
        Dim d03_order As Integer

        Dim str0 As String
        Dim str1 As String
        Dim rdr1 As OleDbDataReader
        Dim rdr2 As SqlDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con1 As New OleDbConnection
        Dim RecordCnt As Integer
        Dim RecordPos As Integer


        RecordPos = 0

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            Return False
        End If
        SQL_Con1 = New OleDbConnection(AcName3)
        Try
        SQL_Con1.Open()

        str1 = "DELETE FROM d03_reserve"
        cmd2 = New SqlCommand(str1, SqlConW)
        cmd2.ExecuteNonQuery()
        cmd2.Dispose()
        d03_code = 1000L


        str1 = "SELECT COUNT(*) FROM 貸予m WHERE 貸予=2 AND jyouflg=0"
        cmd1 = New OleDbCommand(str1, SQL_Con1)
        rdr1 = cmd1.ExecuteReader
        rdr1.Read()
        RecordCnt = rdr1.GetInt32(0)
        rdr1.Close()
        cmd1.Dispose()

        str1 = "SELECT 日時,図書CD,会員CD,redate,優先順 FROM 貸予m WHERE 貸予=2 AND jyouflg=0 ORDER BY 日時"
        cmd1 = New OleDbCommand(str1, SQL_Con1)
        rdr1 = cmd1.ExecuteReader

        RecordPos = 0
        While rdr1.Read
            RecordPos += 1
            If RecordPos Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = RecordPos.ToString + "/" + RecordCnt.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    okflg = False
                    Exit While
                End If
            End If

            If Not (IsDBNull(rdr1.GetValue(0)) Or IsDBNull(rdr1.GetValue(1)) Or IsDBNull(rdr1.GetValue(2)) Or IsDBNull(rdr1.GetValue(3)) Or IsDBNull(rdr1.GetValue(4))) Then
                d03_reserveday = rdr1.GetDateTime(0)
                d03_m30_code = rdr1.GetString(1)
                d03_m22_code = rdr1.GetString(2)
                d03_redate = rdr1.GetDateTime(3)
                d03_order = rdr1.GetInt16(4)
                d03_codeW = d03_code
                d03_code += 1L

                ' d03_m30_code holds the item code only until the update below replaces it with
                ' ''.
                str0 = "INSERT INTO d03_reserve (d03_code,d03_m22_code,d03_reserveday,d03_order,d03_m30_code,d03_instime,d03_updtime)" +
                       "VALUES(" +
                       d03_codeW.ToString +
                       ",'" +
                       SqlEsc(d03_m22_code) + "','" +
                       d03_redate.ToString("yyyy/MM/dd HH:mm:ss") +
                       "'," +
                       d03_order.ToString +
                       ",'" +
                        SqlEsc(d03_m30_code) + "','" +
                       d03_reserveday.ToString("yyyy/MM/dd HH:mm:ss") + "','" +
                       d03_reserveday.ToString("yyyy/MM/dd HH:mm:ss") + "'" +
                       ")"
                str1 = str0

                cmd2 = New SqlCommand(str1, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()
            End If
        End While
        rdr1.Close()
        cmd1.Dispose()

        SQL_Con1.Close()
        Finally
            SQL_Con1.Dispose()
        End Try

        SqlConW.Close()
        SqlConW.Open()

        ' SQL Server evaluates every right-hand side against the row as it was before the update,
        ' so the three lookups still see the original d03_m30_code although the same statement
        ' blanks it.
        str1 = "UPDATE d03_reserve SET d03_m23_code=ISNULL((SELECT TOP 1 m30_j23_ksno_code FROM m30_collection WHERE m30_code=d03_m30_code),''), d03_j23_code=ISNULL((SELECT TOP 1 m30_j23_code      FROM m30_collection WHERE m30_code=d03_m30_code), 0), d03_m15_code=ISNULL((SELECT TOP 1 m30_m15_code      FROM m30_collection WHERE m30_code=d03_m30_code), 0), d03_m30_code = ''"
        cmd2 = New SqlCommand(str1, SqlConW)
        cmd2.ExecuteNonQuery()
        cmd2.Dispose()

        Return okflg
    End Function

    ''' <summary>
    ''' Reads the code of the first 環境m row above '0' into SystemVarStruct.m13_code. With no such
    ''' row it stores an empty string and returns False, which stops the chain before any master
    ''' table is filled. It has no cancel check of its own.
    ''' </summary>
    Private Function ConvGo_000(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim cmd As OleDbCommand
        Dim rdr1 As OleDbDataReader
        Dim okflg As Boolean = True
        Dim SQL_Con2 As New OleDbConnection
        Dim str2 As String

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        Try
            SQL_Con2 = New OleDbConnection(AcName2)
            SQL_Con2.Open()
            str2 = "SELECT gakkoucode FROM 環境m WHERE gakkoucode>'0'"
            cmd = New OleDbCommand(str2, SQL_Con2)
            rdr1 = cmd.ExecuteReader
            If rdr1.Read Then
                SystemVarStruct.m13_code = rdr1.GetString(0)
            Else
                SystemVarStruct.m13_code = ""
                okflg = False
            End If
            rdr1.Close()
            cmd.Dispose()
            SQL_Con2.Close()
            SQL_Con2.Dispose()
        Catch ex As Exception
            okflg = False
            SQL_Con2.Dispose()
        End Try
        Return okflg
    End Function

    ''' <summary>
    ''' Runs the conversion steps in order on one SQL connection and stops at the first step that
    ''' returns False or after which ProgPnl_Break is set. The order carries dependencies: m08
    ''' before m07, m14 and m15 before m16, m05 before m31, m36 before m30. m30 comes before j23,
    ''' d0x and d03, which read m30_collection and j23_book1. The Finally closes the connection
    ''' however the steps end, but exceptions still propagate.
    ''' </summary>
    Private Function ConvGoV45() As Boolean
        Dim SqlConW As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim rdrR As SqlDataReader = Nothing
        Dim okflg As Boolean = False

        SqlConW = New SqlConnection(Sql_Cons_jboxv2)
        Try
        ' Every statement commits as it runs, so a failure leaves the data of earlier steps in
        ' place.
        SqlConW.Open()

        okflg = True
        If okflg Then
            okflg = ConvGo_InitDB(SqlConW)
        End If

        If okflg Then
            ' The fraction in each label is fixed display text and does not count the steps.
            okflg = ConvGo_000(SqlConW, "準備中マスタ　　　　    1/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m01(SqlConW, "学年マスタ　　　　      1/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m02(SqlConW, "クラス名マスタ　　      2/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m03(SqlConW, "財源マスタ　　　　      3/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m04(SqlConW, "受入先マスタ　　　      4/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m05(SqlConW, "場所マスタ 　　　　     5/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m06(SqlConW, "事由マスタ 　　　　     6/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m08(SqlConW, "ＮＤＣ大分類マスタ      7/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m07(SqlConW, "ＮＤＣ大分類カラー　　　8/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m09(SqlConW, "カラーマスタ            9/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m11(SqlConW, "特別期間区分マスタ     10/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m14(SqlConW, "利用者権限マスタ       10/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m15(SqlConW, "メディアマスタ         11/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m16(SqlConW, "利用者メディア別権限   12/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m22(SqlConW, "利用者マスタ           16/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m31(SqlConW, "排架場所マスタ         19/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m36(SqlConW, "著者区分マスタ         20/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m37(SqlConW, "寄贈者マスタ           21/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m38(SqlConW, "ラベルパターンマスタ   22/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_m39(SqlConW, "請求記号パターンマスタ 23/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            ' The longest step; its label shows a row counter while the books are converted.
            okflg = ConvGo_m30(SqlConW, "蔵書マスタ/書誌マスタ  30/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_j23(SqlConW, "書誌マスタ確認         19/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            ' Needs m30_collection from ConvGo_m30 for its KSNO, record and media lookups.
            okflg = ConvGo_d0x(SqlConW, "貸出・返却履歴マスタ   31/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If

        If okflg Then
            okflg = ConvGo_d03(SqlConW, "予約履歴マスタ         33/36")
            If ProgPnl_Break Then
                okflg = False
            End If
        End If
        Finally
        If Not IsNothing(SqlConW) Then
            SqlConW.Close()
            SqlConW.Dispose()
        End If
        End Try


        Return okflg
    End Function

    ''' <summary>
    ''' Overwrites the result file in DbPath with ExecCode on a single line. When DbPath is empty,
    ''' the path becomes \JboxAcConv.res, rooted at the current drive.
    ''' </summary>
    Private Sub WriteResFile()
        Dim resstream As StreamWriter
        resstream = New StreamWriter(DbPath + "\" + RsFileAC, False)
        resstream.WriteLine(ExecCode.ToString)
        resstream.Close()
    End Sub

    ''' <summary>
    ''' Shows the progress panel, runs the chain and maps the outcome: 0 for success, 9 when it
    ''' stopped with a cancel pressed, 5 for any other False. Exceptions are not caught here;
    ''' DorlaRa_Load turns them into 5.
    ''' </summary>
    Private Function ConvertV45() As Integer
        ConvertV45 = 0
        ProgPnl_lb_ProgFile.Text = "変換準備中"
        ProgPnl_lb_ProgData.Text = "-"
        ' The panel is shown before the work starts, so its labels and cancel button are visible
        ' during the run.
        ProgPnl.Visible = True
        Application.DoEvents()

        If Not ConvGoV45() Then
            ' ProgPnl_Break decides between cancel and failure, so a step that failed after the
            ' button was pressed is reported as 9.
            If ProgPnl_Break Then
                ConvertV45 = 9
            Else
                ConvertV45 = 5
            End If
        End If
        Application.DoEvents()
        ProgPnl.Visible = False
        Return ConvertV45
    End Function

    ''' <summary>
    ''' While ExecCode is 0 the form refuses to close. Any other close records 3 as ExecCode and
    ''' rewrites the result file.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If ExecCode = 0 Then
            MsgBox("データベース読込中は中断できません。", MsgBoxStyle.OKOnly, "データベース変換")
            e.Cancel = True
        Else
            ExecCode = 3
            WriteResFile()
        End If
    End Sub

    ''' <summary>
    ''' When Init2 accepted the arguments, converts and turns any exception into 5. In every case it
    ''' then sets the process exit code, writes the result file and disposes the form. For a
    ''' rejected command line it only records the code Init2 set.
    ''' </summary>
    Private Sub DorlaRa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TopMost keeps the progress form above other windows while the conversion runs.
        TopMost = True
        Me.Visible = False ' Mono maps the window only when Visible changes, so Show() below then opens it.
        Me.Show()
        Application.DoEvents()
        If ExecCode = 0 Then
            Try
                ExecCode = ConvertV45()
            Catch ex As Exception
                ExecCode = 5
            End Try
        End If
        ' The exit code and the result file carry the same value.
        System.Environment.ExitCode = ExecCode
        WriteResFile()
        TopMost = False
        Me.Dispose()
    End Sub
#End Region
#End Region

#Region "共通メニュー"
#Region "データベース変換フォームのメンバー"
    ''' <summary>
    ''' Set by the cancel button and never reset. Steps read it after DoEvents, so it takes effect
    ''' only at their next checkpoint.
    ''' </summary>
    Private ProgPnl_Break As Boolean = False
#End Region
    ''' <summary>
    ''' Hides the button after the first press and shows the cancel label while the current step
    ''' runs on to its next check.
    ''' </summary>
    Private Sub ProgPnl_bt_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgPnl_bt_can.Click
        ProgPnl_Break = True
        ProgPnl_lb_cancel.Visible = True
        ProgPnl_bt_can.Visible = False
    End Sub
#End Region
End Class
