''' <summary>
''' Repairs lending, return and reservation records by back-filling blank code columns from lookup
''' tables, then makes sure two white colour rows exist in m09_color. Remake_m15 opens one
''' connection and runs six UPDATE statements through Remake_m15_1 in a fixed order. A ByRef error
''' flag is shared through those calls, so the first failure skips the remaining updates. The two
''' colour routines then upsert rows 20 and 31 on the same connection and rethrow any failure for
''' the caller to turn into the flag. Each update touches only rows still holding an empty string or
''' zero, so a second run leaves filled rows alone.
''' </summary>
Public Module JboxV5R2_Recover

    ''' <summary>
    ''' ランゲージバージョンアップ時老子×遊コードm15移送処理
    ''' </summary>
    ''' <remarks>
    ''' 【実行タイミング】
    '''    システム復旧レイアウトがオープン後ＪｂｏｘServerStart()　にて実行する
    ''' </remarks>
    Public Sub Remake_m15(ByRef ErrFlg As Boolean)

        ' The connection string comes from JboxV5R2_ConfigIO; if Open throws, the exception leaves
        ' this method uncaught and ErrFlg is not set.
        Dim SQL_ConSystem As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_ConSystem.Open()                                        '接続を開く

        ' The six statements are built first and then run table by table, each only while ErrFlg
        ' is still False, so the first failure skips every later update and a caller passing True
        ' skips them all.
        Dim SQL_Update_d01_1 As String                              'd01_lend用(老子)
        Dim SQL_Update_d01_2 As String                              'd01_lend用(遊子)
        Dim SQL_Update_d02_1 As String                              'd02_return用(老子)
        Dim SQL_Update_d02_2 As String                              'd02_return用(遊子)
        Dim SQL_Update_d03_1 As String                              'd03_reserve用(老子)
        Dim SQL_Update_d03_2 As String                              'd03_reserve用(遊子)

        ' Each update guards its scalar subqueries with COUNT(...) = 1, so a row whose key has
        ' zero or several non-null matches in the lookup table is left unchanged. For example, a
        ' d01_lend row with d01_m23_code '' whose d01_m30_code appears once in m30_collection gets
        ' both d01_m23_code and d01_j23_code copied from that row.
        SQL_Update_d01_1 = "UPDATE d01_lend    SET d01_m23_code="
        SQL_Update_d01_1 &= "(SELECT m30_j23_ksno_code   FROM m30_collection WHERE m30_code     =d01_m30_code),"
        SQL_Update_d01_1 &= "d01_j23_code="
        SQL_Update_d01_1 &= "(SELECT m30_j23_code        FROM m30_collection WHERE m30_code     =d01_m30_code)"
        SQL_Update_d01_1 &= " WHERE d01_m23_code=''"
        SQL_Update_d01_1 &= "AND (SELECT COUNT(m30_j23_code) FROM m30_collection WHERE m30_code     =d01_m30_code) = 1"

        ' Reads d01_j23_code, which the previous statement fills, so the order d01_1 then d01_2
        ' must be kept; only rows whose d01_m15_code is still 0 are changed.
        SQL_Update_d01_2 = "UPDATE d01_lend    SET d01_m15_code="
        SQL_Update_d01_2 &= "(SELECT j23_m15_code        FROM j23_book2      WHERE j23_code     =d01_j23_code) "
        SQL_Update_d01_2 &= "WHERE d01_m15_code=0 "
        SQL_Update_d01_2 &= "AND (SELECT COUNT(j23_m15_code) FROM j23_book2      WHERE j23_code     =d01_j23_code) = 1"

        ' Same two-step pattern as d01_lend, applied to d02_return; d02_2 depends on d02_j23_code
        ' written here.
        SQL_Update_d02_1 = "UPDATE d02_return  SET d02_m23_code="
        SQL_Update_d02_1 &= "(SELECT m30_j23_ksno_code   FROM m30_collection WHERE m30_code     =d02_m30_code),"
        SQL_Update_d02_1 &= "d02_j23_code="
        SQL_Update_d02_1 &= "(SELECT m30_j23_code        FROM m30_collection WHERE m30_code     =d02_m30_code)"
        SQL_Update_d02_1 &= " WHERE d02_m23_code=''"
        SQL_Update_d02_1 &= "AND (SELECT COUNT(m30_j23_code) FROM m30_collection WHERE m30_code     =d02_m30_code) = 1"

        SQL_Update_d02_2 = "UPDATE d02_return  SET d02_m15_code="
        SQL_Update_d02_2 &= "(SELECT j23_m15_code        FROM j23_book2      WHERE j23_code     =d02_j23_code) "
        SQL_Update_d02_2 &= "WHERE d02_m15_code=0 "
        SQL_Update_d02_2 &= "AND (SELECT COUNT(j23_m15_code) FROM j23_book2      WHERE j23_code     =d02_j23_code) = 1"

        ' Unlike the other tables, d03_reserve looks up j23_book1 by j23_ksno_code matching
        ' d03_m23_code and fills only d03_j23_code where it is 0.
        SQL_Update_d03_1 = "UPDATE d03_reserve SET d03_j23_code="
        SQL_Update_d03_1 &= "(SELECT j23_code            FROM j23_book1      WHERE j23_ksno_code=d03_m23_code) "
        SQL_Update_d03_1 &= "WHERE d03_j23_code=0 "
        SQL_Update_d03_1 &= "AND (SELECT COUNT(j23_code    ) FROM j23_book1      WHERE j23_ksno_code=d03_m23_code) = 1"

        ' Uses the d03_j23_code filled by the statement above to fetch j23_m15_code from
        ' j23_book2.
        SQL_Update_d03_2 = "UPDATE d03_reserve SET d03_m15_code="
        SQL_Update_d03_2 &= "(SELECT j23_m15_code        FROM j23_book2      WHERE j23_code     =d03_j23_code) "
        SQL_Update_d03_2 &= "WHERE d03_m15_code=0 "
        SQL_Update_d03_2 &= "AND (SELECT COUNT(j23_m15_code) FROM j23_book2      WHERE j23_code     =d03_j23_code) = 1"

        'd01_lend用(老子)
        If Not ErrFlg Then Remake_m15_1(SQL_Update_d01_1, SQL_ConSystem, ErrFlg)
        'd01_lend用(遊子)
        If Not ErrFlg Then Remake_m15_1(SQL_Update_d01_2, SQL_ConSystem, ErrFlg)
        'd02_return用(老子)
        If Not ErrFlg Then Remake_m15_1(SQL_Update_d02_1, SQL_ConSystem, ErrFlg)
        'd02_return用(遊子)
        If Not ErrFlg Then Remake_m15_1(SQL_Update_d02_2, SQL_ConSystem, ErrFlg)
        'd03_reserve用(老子)
        If Not ErrFlg Then Remake_m15_1(SQL_Update_d03_1, SQL_ConSystem, ErrFlg)
        'd03_reserve用(遊子)
        If Not ErrFlg Then Remake_m15_1(SQL_Update_d03_2, SQL_ConSystem, ErrFlg)

        '2009/01/23 m09_color用データを追加する
        Try
            Remake_m15_2_color20(SQL_ConSystem)
        Catch ex As Exception
            ErrFlg = True
        End Try
        ' Both colour steps run even when ErrFlg is set. Their errors set
        ' ErrFlg.
        Try
            Remake_m15_2_color31(SQL_ConSystem)
        Catch ex As Exception
            ErrFlg = True
        End Try

        ' Reached after both colour steps, whatever ErrFlg holds.
        SQL_ConSystem.Close()                                           '接続を閉じる

    End Sub

    ''' <summary>
    ''' Runs one statement on the caller's open connection. Any failure sets ErrFlg instead of
    ''' propagating, and the flag is never cleared here, so across calls it can only go from False
    ''' to True.
    ''' </summary>
    Private Sub Remake_m15_1(ByVal sql As String, _
                             ByRef SQL_Con As SqlClient.SqlConnection, _
                             ByRef ErrFlg As Boolean)

        ' Starts as Nothing so the dispose check below can tell whether the command was created.
        Dim SQL_Cmd As SqlClient.SqlCommand = Nothing
        Try

            SQL_Cmd = New SqlClient.SqlCommand(sql, SQL_Con)                 'Command オブジェクト生成
            SQL_Cmd.ExecuteNonQuery()                                        'SQL文実行

        Catch ex As Exception
            ErrFlg = True
        End Try

        'Command オブジェクトの破棄
        If Not IsNothing(SQL_Cmd) Then SQL_Cmd.Dispose()

    End Sub

#Region "2009/01/23 注)白色をm09_colorに追加する"
    ''' <summary>
    ''' Upserts colour code 20 as white: it reads for an existing row, then inserts or updates, so
    ''' the row ends with name '白', RGB 255,255,255, colorflg1 1, colorflg2 0, m09_moji_color 0 and
    ''' m09_syncflg 0 either way.
    ''' </summary>
    Private Sub Remake_m15_2_color20(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim SQL_Cmd As SqlClient.SqlCommand = Nothing
        Dim SQL_Sel As String                         'SQL Select文格納用

        Try
            Dim SQL_Result As SqlClient.SqlDataReader     'SQLデータリーダー
            SQL_Sel = "SELECT * FROM m09_color WHERE m09_code = 20"       'SQL文設定
            SQL_Cmd = New SqlClient.SqlCommand(SQL_Sel, SQL_Con)         'Command オブジェクト生成
            SQL_Result = SQL_Cmd.ExecuteReader()                         'データリーダーオープン
            ' The reader is closed and the command disposed before the next command runs because
            ' by default a SqlConnection allows only one open data reader at a time.
            If Not SQL_Result.Read() Then
                'INSERT
                SQL_Result.Close()
                Call SQL_Cmd.Dispose()
                SQL_Sel = "INSERT INTO m09_color ( m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,"
                SQL_Sel = SQL_Sel & "m09_colorflg1,m09_colorflg2,m09_moji_color,m09_syncflg)"
                SQL_Sel = SQL_Sel & " VALUES( 20,'白',255,255,255,1,0,0,0)"
            Else
                'UPDATE
                SQL_Result.Close()
                Call SQL_Cmd.Dispose()
                SQL_Sel = "UPDATE m09_color SET m09_name='白',m09_rvalue=255,m09_gvalue=255,"
                SQL_Sel = SQL_Sel & "m09_bvalue=255,m09_colorflg1=1,m09_colorflg2=0,m09_moji_color=0,"
                SQL_Sel = SQL_Sel & "m09_syncflg=0 WHERE m09_code = 20"
            End If

            ' A new command is built for the chosen INSERT or UPDATE text on the same connection.
            SQL_Cmd = New SqlClient.SqlCommand(SQL_Sel, SQL_Con)         'Command オブジェクト生成
            SQL_Cmd.ExecuteNonQuery()                                    'SQL文実行

        Catch ex As Exception
            ' Throw rethrows the same exception with its stack trace intact, so Remake_m15 catches
            ' it and sets ErrFlg.
            Throw
        Finally
            'Command オブジェクトの破棄
            SQL_Cmd.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Same upsert as Remake_m15_2_color20 but for code 31; it differs only in the flags, writing
    ''' colorflg1 0 and colorflg2 1.
    ''' </summary>
    Private Sub Remake_m15_2_color31(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim SQL_Cmd As SqlClient.SqlCommand = Nothing
        Dim SQL_Sel As String                         'SQL Select文格納用

        Try
            Dim SQL_Result As SqlClient.SqlDataReader     'SQLデータリーダー
            SQL_Sel = "SELECT * FROM m09_color WHERE m09_code = 31"       'SQL文設定
            SQL_Cmd = New SqlClient.SqlCommand(SQL_Sel, SQL_Con)         'Command オブジェクト生成
            SQL_Result = SQL_Cmd.ExecuteReader()                         'データリーダーオープン
            ' No row means code 31 is missing, so it is inserted; otherwise the existing row is
            ' overwritten with the same values.
            If Not SQL_Result.Read() Then
                'INSERT
                SQL_Result.Close()
                Call SQL_Cmd.Dispose()
                SQL_Sel = "INSERT INTO m09_color ( m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,"
                SQL_Sel = SQL_Sel & "m09_colorflg1,m09_colorflg2,m09_moji_color,m09_syncflg)"
                SQL_Sel = SQL_Sel & " VALUES( 31,'白',255,255,255,0,1,0,0)"
            Else
                'UPDATE
                SQL_Result.Close()
                Call SQL_Cmd.Dispose()
                SQL_Sel = "UPDATE m09_color SET m09_name='白',m09_rvalue=255,m09_gvalue=255,"
                SQL_Sel = SQL_Sel & "m09_bvalue=255,m09_colorflg1=0,m09_colorflg2=1,m09_moji_color=0,"
                SQL_Sel = SQL_Sel & "m09_syncflg=0 WHERE m09_code = 31"
            End If

            SQL_Cmd = New SqlClient.SqlCommand(SQL_Sel, SQL_Con)         'Command オブジェクト生成
            SQL_Cmd.ExecuteNonQuery()                                    'SQL文実行

        Catch ex As Exception
            Throw
        Finally
            'Command オブジェクトの破棄
            SQL_Cmd.Dispose()
        End Try

    End Sub
#End Region

End Module
