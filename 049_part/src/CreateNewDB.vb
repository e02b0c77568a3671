' Creates a new SQL Server database with its data and log files under a folder read from the
' server, gives a fixed login owner rights in it, then drops, builds and fills its tables from a
' string array of table definitions. The drop and copy routines take table names from array lines
' of the form "CREATE TABLE name(", while the build routine runs blank-line-separated blocks up to
' an "END" line. Copying reads each source row and replays it on the target connection as a
' literal INSERT, leaving out a fixed set of column names. The database must exist before tables
' are built, and tables must exist before rows are copied into them.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports JboxV5R2_Lib

Public Module CreateNewDB

    '実際に作る時の、データベースファイルの場所
    '全テーブルを作成する時に、Mdf(MySystem)ファイルの格納場所を参照する事
    Dim DbPath As String = ""

    '#####################################################################
    '新規データベースの作成
    '  %id : システム番号
    '  in  %SqlDef : テーブルの定義書
    '#####################################################################
    Public Function JboxV5R2_CreateTryDB(ByVal svn As String, ByVal id As String, ByRef SqlDef() As String) As Integer
        ' Stays 0 on success and becomes 1 if any step throws; the caller gets only this code, not
        ' the exception.
        Dim Rtn As Integer = 0
        Dim SqlCom As SqlCommand, SqlCon As SqlConnection
        Dim DbmeiR As String, SqlConR As String = ""
        Dim SqlComR As String
        ' The database name is spliced unquoted into every statement below, so it must be a valid
        ' bare identifier.
        DbmeiR = DbConnectionStringServerDbn(id, True)
        SqlConR = DbConnectionStringServerSa1_Exec(svn, 5, "jboxv2")

        Try
            '================ データベース作成時はカタログ（マスタービジネス）に接続 ===============
            DbPath = GetJboxV5R2_DbPath_SelectDb(SqlConR)

            SqlCon = New SqlConnection(SqlConR)
            SqlCon.Open()
            ' With name X and folder P, this creates data file P\X.mdf with logical name X and log
            ' file P\Xlog.ldf with logical name X_log.
            SqlComR = "create database " & DbmeiR & " on (name = " & DbmeiR & "     ,filename = '" & DbPath & "\" & DbmeiR & ".mdf')" &
                "log on (name = " & DbmeiR & "_log ,filename = '" & DbPath & "\" & DbmeiR & "log.ldf')"
            SqlCom = New SqlCommand(SqlComR, SqlCon)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            ' Switches this same open connection into the new database, so the three grant
            ' statements below act there rather than in the catalog.
            SqlCom = New SqlCommand("use " & DbmeiR, SqlCon)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            ' The login must first be a user of the database before it can join db_owner and
            ' receive the grant.
            SqlCom = New SqlCommand("sp_grantdbaccess jboxv2", SqlCon)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            SqlCom = New SqlCommand("sp_addrolemember db_owner, jboxv2", SqlCon)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            SqlCom = New SqlCommand("grant all to jboxv2", SqlCon)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            SqlCon.Close()
            SqlCon.Dispose()

            ' Blocks the caller for one second after the connection is released, on the success
            ' path only.
            System.Threading.Thread.Sleep(1000)

        Catch ex As Exception
            ' Steps that finished before the failure stay in place; for example the database may
            ' exist without the grants.
            Rtn = 1
        End Try
        Return Rtn
    End Function

    '#####################################################################
    '新規データベース テーブル削除
    '#####################################################################
    Private Function JboxV5R2_DropTableDB1(ByRef Sql_Con As SqlConnection, ByRef SqlDef1 As String) As Boolean
        ' Every error is swallowed, so a table that does not exist is skipped without notice; the
        ' caller ignores the Boolean result.
        Try
            Dim SqlComTR As String
            Dim SqlComT As SqlCommand

            SqlComTR = "DROP TABLE " & SqlDef1
            SqlComT = New SqlCommand(SqlComTR, Sql_Con)
            SqlComT.ExecuteNonQuery()
            SqlComT.Dispose()
        Catch ex As Exception
        End Try
    End Function

    '#####################################################################
    '新規データベース テーブル削除
    '#####################################################################
    Public Function JboxV5R2_DropTableDB(ByVal Sql_Cons_w As String, ByRef SqlDef() As String) As Boolean
        Dim TblNam As String
        Dim SqlCon As SqlConnection

        SqlCon = New SqlConnection(Sql_Cons_w)
        SqlCon.Open()
        Dim Mt5 As Match
        For Each sdt5 As String In SqlDef
            ' Case-sensitive, and the name must be followed directly by "(": "CREATE TABLE
            ' m13_library(" gives m13_library, but "CREATE TABLE m13_library (" does not match.
            Mt5 = Regex.Match(sdt5, "(CREATE TABLE) ([^ ]+)\(")
            If Mt5.Success Then
                TblNam = Mt5.Groups(2).Value
                ' Each table is dropped on its own, so one failed drop does not stop the rest.
                JboxV5R2_DropTableDB1(SqlCon, TblNam)
            End If
        Next
        SqlCon.Close()
        SqlCon.Dispose()
    End Function

    '#####################################################################
    '新規データベース テーブル作成
    '#####################################################################
    Public Function JboxV5R2_MakeTableDB(ByVal Sql_Cons_w As String, ByRef SqlDef() As String) As Boolean

        Dim SqlComT As SqlCommand
        Dim SqlComTR As String = ""
        Dim SqlCon As SqlConnection

        SqlCon = New SqlConnection(Sql_Cons_w)
        SqlCon.Open()

        ' Lines are collected until a blank line, and then the whole block runs as one command;
        ' for example {"CREATE TABLE a(", "x int)", "", "END"} runs one statement. Text after the
        ' last blank line is never run, and errors here are not caught.
        For Each sdt4 As String In SqlDef
            If sdt4.Length = 0 Then
                If SqlComTR.Length > 0 Then
                    SqlComT = New SqlCommand(SqlComTR, SqlCon)
                    SqlComT.ExecuteNonQuery()
                    SqlComT.Dispose()
                End If
                SqlComTR = ""
                Continue For
            End If
            If sdt4 = "END" Then
                Exit For
            End If
            ' vbNewLine keeps the lines apart, so words at line ends do not run together.
            SqlComTR += sdt4 & vbNewLine
        Next
        SqlCon.Close()
        SqlCon.Dispose()
    End Function



    '#####################################################################
    '新規データベースに前データベースのテーブルデータのリストアー
    '　Sql_cons0 : データーコピー元
    '　Sql_cons1 : データーコピー先データーベース
    '#####################################################################
    Public Sub DbRestoreCopyRealData_m13(ByVal Sql_cons0 As String, ByVal Sql_cons1 As String)
        Dim TblNam As String

        Dim SqlCon0 = New SqlConnection(Sql_cons0)
        SqlCon0.Open()
        Dim SqlCon1 = New SqlConnection(Sql_cons1)
        SqlCon1.Open()
        TblNam = "m13_library"
        ' The target table is emptied first, so the copied rows replace its contents rather than
        ' add to them.
        DbRestoreCopyRealData_Delete(SqlCon1, TblNam)
        DbRestoreCopyRealData_Table1(SqlCon0, SqlCon1, TblNam)
        SqlCon1.Close()
        SqlCon1.Dispose()
        SqlCon0.Close()
        SqlCon0.Dispose()
    End Sub
    Private Sub DbRestoreCopyRealData_Delete(ByRef SQL_Con1 As SqlConnection, TblNm As String)
        Dim SqlCom1 As SqlCommand
        Dim SqlComR1 As String
        SqlComR1 = "DELETE FROM " & TblNm
        SqlCom1 = New SqlCommand(SqlComR1, SQL_Con1)
        SqlCom1.ExecuteNonQuery()
        SqlCom1.Dispose()
    End Sub

    ''' <summary>
    ''' Unlike the m13 routine, this one does not clear target tables, so rows are added to whatever
    ''' is already there.
    ''' </summary>
    Public Sub DbRestoreCopyRealData(ByVal Sql_cons0 As String, ByVal Sql_cons1 As String, ByRef SqlDef() As String)
        Dim TblKbn As String

        Dim SqlCon0 = New SqlConnection(Sql_cons0)
        SqlCon0.Open()
        Dim SqlCon1 = New SqlConnection(Sql_cons1)
        SqlCon1.Open()
        Dim Mt5 As Match
        For Each sdt5 As String In SqlDef
            Mt5 = Regex.Match(sdt5, "(CREATE TABLE) ([^ ]+)\(")
            If Mt5.Success Then
                ' Mid is 1-based, so this is the first two characters; tables such as "f0_x" or
                ' "w0_y" are not copied, while "m13_library" is.
                TblKbn = Mid(Mt5.Groups(2).Value, 1, 2)
                If TblKbn <> "w0" And TblKbn <> "f0" And TblKbn <> "f1" Then
                    DbRestoreCopyRealData_Table1(SqlCon0, SqlCon1, Mt5.Groups(2).Value)
                End If
            End If
        Next
        SqlCon1.Close()
        SqlCon1.Dispose()
        SqlCon0.Close()
        SqlCon0.Dispose()
    End Sub
    Public Sub DbRestoreCopyRealData_Table1(ByRef SQL_con0 As SqlConnection, ByRef SQL_Con1 As SqlConnection, TblNm As String)
        Dim SqlCom0 As SqlCommand, SqlCom1 As SqlCommand
        Dim SqlReader As SqlDataReader
        Dim Fldcnt As Integer, intx As Integer, sx As String
        Dim intRead As Integer = 0
        ' One flag per column, 1 meaning copy, indexed by column position; the array holds 501
        ' entries.
        Dim Fld_Move(500) As Integer
        Dim DType As String, ValBody As String, Fld1 As String = ""
        '従テーブル（旧）
        SqlCom0 = New SqlCommand("SELECT * FROM " & TblNm, SQL_con0)
        SqlReader = SqlCom0.ExecuteReader()
        While SqlReader.Read()
            ' The column list and flags are built from the first row only; a table with no rows
            ' produces no INSERT at all.
            If intRead = 0 Then
                Fldcnt = SqlReader.FieldCount
                For intx = 0 To Fldcnt - 1
                    If SqlReader.GetName(intx) = "d02_returndaytime" Or
                       SqlReader.GetName(intx) = "d02_d03_code" Or
                       SqlReader.GetName(intx) = "d03_m05_code_fr" Or
                       SqlReader.GetName(intx) = "d03_m05_code_mv" Or
                       SqlReader.GetName(intx) = "m01_age" Or
                       SqlReader.GetName(intx) = "m10_maked" Or
                       SqlReader.GetName(intx) = "j23_bk_status1" Or
                       SqlReader.GetName(intx) = "j23_bk_n_keep1" Or
                       SqlReader.GetName(intx) = "j23_bk_n_repair" Or
                       SqlReader.GetName(intx) = "j23_bk_n_exhibition" Or
                       SqlReader.GetName(intx) = "j23_bk_status2" Or
                       SqlReader.GetName(intx) = "j23_bk_n_all2" Or
                       SqlReader.GetName(intx) = "m57_proxy_id" Or
                       SqlReader.GetName(intx) = "m57_proxy_pw" Then
                        Fld_Move(intx) = 0
                    Else
                        Fld_Move(intx) = 1
                        ' Fld1 starts with a comma, which Mid(Fld1, 2) removes when the statement
                        ' is built.
                        Fld1 += "," + SqlReader.GetName(intx)
                    End If
                Next
            End If
            ValBody = ""
            For intx = 0 To Fldcnt - 1
                If Fld_Move(intx) = 1 Then
                    If SqlReader.IsDBNull(intx) Then
                        ValBody += ",NULL"
                    Else
                        ' Values are turned into SQL literals by type name; in text, quotes are
                        ' doubled, so O'Neil becomes 'O''Neil'.
                        DType = SqlReader.GetDataTypeName(intx)
                        If DType = "char" Then
                            ValBody += ",'" & SqlReader.GetSqlString(intx).Value.Replace("'", "''") & "'"
                        ElseIf DType = "varchar" Then
                            ValBody += ",'" & SqlReader.GetSqlString(intx).Value.Replace("'", "''") & "'"
                        ElseIf DType = "nvarchar" Then
                            ValBody += ",'" & SqlReader.GetSqlString(intx).Value.Replace("'", "''") & "'"
                        ElseIf DType = "datetime" Then
                            ' The date text comes from SqlDateTime.ToString, so the server must be
                            ' able to read it back in that form.
                            ValBody += ",'" & SqlReader.GetSqlDateTime(intx).ToString & "'"
                        ElseIf DType = "decimal" Then
                            ' Str always uses a period as the decimal mark and puts a leading
                            ' space before non-negative numbers; for example, Str(12) gives " 12",
                            ' which SQL accepts.
                            ValBody += "," & Str(SqlReader.GetSqlDecimal(intx).Value)
                        ElseIf DType = "int" Then
                            ValBody += "," & Str(SqlReader.GetInt32(intx))
                        ElseIf DType = "smallint" Then
                            ValBody += "," & Str(SqlReader.GetInt16(intx))
                        ElseIf DType = "bigint" Then
                            ValBody += "," & Str(SqlReader.GetInt64(intx))
                        ElseIf DType = "float" Then
                            ValBody += "," & SqlReader.GetSqlDouble(intx).ToString
                        ElseIf DType = "money" Then
                            ValBody += "," & SqlReader.GetSqlMoney(intx).ToString
                        Else
                            ' A type not listed becomes NULL, and a message box is shown for every
                            ' such value, which halts the copy until it is closed.
                            ValBody += ",NULL"
                            MsgBox("Undef Type[" & SqlReader.GetDataTypeName(intx) & "]")
                        End If
                    End If
                End If
            Next
            ' For example, columns a, b with values 1 and 'x' give "INSERT INTO t (a,b) VALUES (
            ' 1,'x')".
            sx = "INSERT INTO " & TblNm & " (" & Mid(Fld1, 2) & ") VALUES (" & Mid(ValBody, 2) & ")"
            ' The insert runs on the second connection because the first one is still busy with
            ' the open reader.
            SqlCom1 = New SqlCommand(sx, SQL_Con1)
            SqlCom1.ExecuteNonQuery()
            SqlCom1.Dispose()
            intRead += 1
        End While
        ' The reader is closed only after all rows are inserted; an error partway leaves the rows
        ' already inserted in place.
        SqlReader.Close()
        SqlCom0.Dispose()
    End Sub


End Module
