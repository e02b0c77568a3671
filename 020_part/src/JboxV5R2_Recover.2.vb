' Fills in missing code columns in the lend, return and reserve tables from the collection and
' book tables, then rewrites two rows of the color table. Remake_m15 opens one connection, builds
' each statement and hands them in order to Remake_m15_1, which runs one statement and sets the
' shared ErrFlg if it throws. Once ErrFlg is True every later statement is skipped. No transaction
' is opened here, so statements that already ran stay applied.
Imports JboxV5R2_Lib.JboxV5R2_LIB_CM
Imports JboxV5R2_Lib.JboxV5R2_LIB_DB
Imports JboxV5R2_Lib.JboxV5R2_LIB_FILE
Imports JboxV5R2_Lib.JboxV5R2_LIB_NET
Imports JboxV5R2_Lib.JboxV5R2_LIB_EAS

Imports JboxV5R2_Config.JboxV5R2_ConfigIO

Public Module JboxV5R2_Recover
    ''' <summary>
    ''' If the caller passes ErrFlg as True, no statement runs, but the connection is still opened
    ''' and closed.
    ''' </summary>
    Public Sub Remake_m15(ByRef ErrFlg As Boolean)

        Dim sql As String
        Dim sql1 As String
        Dim sql2 As String
        Dim sql3 As String
        Dim sql4 As String
        Dim sql5 As String

        Dim SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)

        ' Open is outside any Try, so a connection failure leaves this method as an exception
        ' rather than through ErrFlg.
        SQL_Con.Open()

        'SQL set
        sql = "UPDATE d01_lend    " & _
              "SET d01_m23_code=(SELECT m30_j23_ksno_code   FROM m30_collection WHERE m30_code     =d01_m30_code)," & _
              "d01_j23_code=(SELECT m30_j23_code        FROM m30_collection WHERE m30_code     =d01_m30_code) " & _
              "WHERE d01_m23_code=''" & _
              "AND (SELECT COUNT(m30_j23_code) FROM m30_collection WHERE m30_code     =d01_m30_code) = 1"

        ' Each UPDATE copies a value only when its subquery matches exactly one row. The COUNT = 1
        ' test skips rows with zero or several matches, where the scalar subquery would give NULL
        ' or raise an error. This statement reads d01_j23_code, which the previous statement
        ' fills, so their order matters.
        sql1 = "UPDATE d01_lend    " & _
               "SET d01_m15_code=(SELECT j23_m15_code        FROM j23_book2      WHERE j23_code     =d01_j23_code) " & _
               "WHERE d01_m15_code=0 " & _
               "AND (SELECT COUNT(j23_m15_code) FROM j23_book2      WHERE j23_code     =d01_j23_code) = 1"

        sql2 = "UPDATE d02_return  " & _
               "SET d02_m23_code=(SELECT m30_j23_ksno_code   FROM m30_collection WHERE m30_code     =d02_m30_code)," & _
               "d02_j23_code=(SELECT m30_j23_code        FROM m30_collection WHERE m30_code     =d02_m30_code) " & _
               "WHERE d02_m23_code=''" & _
               "AND (SELECT COUNT(m30_j23_code) FROM m30_collection WHERE m30_code     =d02_m30_code) = 1"

        sql3 = "UPDATE d02_return  " & _
               "SET d02_m15_code=(SELECT j23_m15_code        FROM j23_book2      WHERE j23_code     =d02_j23_code) " & _
               "WHERE d02_m15_code=0 " & _
               "AND (SELECT COUNT(j23_m15_code) FROM j23_book2      WHERE j23_code     =d02_j23_code) = 1"

        ' Reserve rows find their j23_code by matching d03_m23_code against j23_ksno_code in
        ' j23_book1. The next statement reads that result, so this one must run first.
        sql4 = "UPDATE d03_reserve " & _
               "SET d03_j23_code=(SELECT j23_code            FROM j23_book1      WHERE j23_ksno_code=d03_m23_code) " & _
               "WHERE d03_j23_code=0 " & _
               "AND (SELECT COUNT(j23_code    ) FROM j23_book1      WHERE j23_ksno_code=d03_m23_code) = 1"

        sql5 = "UPDATE d03_reserve " & _
               "SET d03_m15_code=(SELECT j23_m15_code        FROM j23_book2      WHERE j23_code     =d03_j23_code) " & _
               "WHERE d03_m15_code=0 " & _
               "AND (SELECT COUNT(j23_m15_code) FROM j23_book2      WHERE j23_code     =d03_j23_code) = 1"

        'update
        If ErrFlg = False Then Remake_m15_1(sql, SQL_Con, ErrFlg)
        If ErrFlg = False Then Remake_m15_1(sql1, SQL_Con, ErrFlg)
        If ErrFlg = False Then Remake_m15_1(sql2, SQL_Con, ErrFlg)
        If ErrFlg = False Then Remake_m15_1(sql3, SQL_Con, ErrFlg)
        If ErrFlg = False Then Remake_m15_1(sql4, SQL_Con, ErrFlg)
        If ErrFlg = False Then Remake_m15_1(sql5, SQL_Con, ErrFlg)

        ' Codes 20 and 31 are deleted and then inserted again with fixed values, so running this
        ' again leaves one row per code rather than adding copies.
        sql = "DELETE FROM m09_color WHERE m09_code = 20"
        sql1 = "DELETE FROM m09_color WHERE m09_code = 31"
        If ErrFlg = False Then Remake_m15_1(sql, SQL_Con, ErrFlg)
        If ErrFlg = False Then Remake_m15_1(sql1, SQL_Con, ErrFlg)
        sql = "INSERT INTO m09_color ( m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color,m09_syncflg) VALUES( 20,'白',255,255,255,1,0,0,0)"
        sql1 = "INSERT INTO m09_color ( m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color,m09_syncflg) VALUES( 31,'白',255,255,255,0,1,0,0)"
        If ErrFlg = False Then Remake_m15_1(sql, SQL_Con, ErrFlg)
        If ErrFlg = False Then Remake_m15_1(sql1, SQL_Con, ErrFlg)

        SQL_Con.Close()

    End Sub

    ''' <summary>
    ''' Every exception is caught and reduced to ErrFlg = True, so the caller never sees the error
    ''' text.
    ''' </summary>
    Private Sub Remake_m15_1(ByVal sql As String, ByRef SQL_Con As SqlClient.SqlConnection, ByRef ErrFlg As Boolean)

        Dim SQL_Cmd As SqlClient.SqlCommand = Nothing

        Try
            SQL_Cmd = New SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ErrFlg = True
        End Try

        ' The check covers the case where the SqlCommand constructor threw and SQL_Cmd is still
        ' Nothing.
        If Not IsNothing(SQL_Cmd) Then SQL_Cmd.Dispose()

    End Sub


End Module
