' Copies every row of table m23_book into table k23_book, reading on one SQL Server connection and
' sending one built INSERT per row on a second connection. The INSERT column list is taken once
' from the reader's column names, and each value is turned into an SQL literal chosen by its
' server type name. nvarchar text has its spaces removed by Conv2Kensaku before it is quoted. A
' separate helper either empties a table or runs a given definition when a probe query on it
' fails. The back button and the F12 key both dispose the control.
Imports System.Data.SqlClient

Public Class Sys700_09
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Sys700.Infomation_Click()

    End Sub

    Private Function Conv2Kensaku(ByVal stri As String) As String
        Dim rtn As String

        rtn = stri
        rtn = rtn.Replace(" ", "")
        rtn = rtn.Replace("　", "")
        Return rtn

    End Function

    Private Function Sys709Menu_kxx_Clear(ByRef SQL_Con As SqlConnection, ByVal Tbl As String, ByVal DefTbl As String) As Boolean
        Dim SQL_Com As SqlCommand = Nothing
        Dim SQL_Exist As Boolean
        Dim SQL_DReader1 As SqlDataReader = Nothing
        Dim rtn As Boolean

        rtn = True
        SQL_Exist = True
        Try
            ' The count is never read. The query only probes the table, and any exception it
            ' raises, not just a missing table, sends control to the definition branch.
            SQL_Com = New SqlCommand("SELECT count(*) FROM " & Tbl, SQL_Con)
            SQL_DReader1 = SQL_Com.ExecuteReader()
            SQL_DReader1.Close()

        Catch ex As Exception
            ' まずなし。
            SQL_Exist = False

        Finally
            SQL_Com.Dispose()
        End Try

        ' If the table exists its rows are deleted; otherwise DefTbl is run as a statement to
        ' create it. A failure of either gives False.
        If SQL_Exist = True Then
            Try
                SQL_Com = New SqlCommand("DELETE FROM " & Tbl, SQL_Con)
                SQL_Com.ExecuteNonQuery()
            Catch ex As Exception
                rtn = False
            Finally
                SQL_Com.Dispose()
            End Try
        Else
            'テーブルが存在しない
            Try
                SQL_Com = New SqlCommand(DefTbl, SQL_Con)
                SQL_Com.ExecuteNonQuery()
            Catch ex As Exception
                rtn = False
            Finally
                SQL_Com.Dispose()
            End Try
        End If
        Return rtn

    End Function

    '表示の確認用
    Private Sub Sys709Menu07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys709Menu07.Click
        Dim SQL_CONNb As SqlConnection = Nothing
        Dim SQL_CONNw As SqlConnection = Nothing
        Dim SQL_COMb As SqlCommand = Nothing
        Dim SQL_COMw As SqlCommand = Nothing
        Dim SQL_DReader1 As SqlDataReader = Nothing
        Dim CreateSQL As String = ""
        Dim iCHK As Boolean = True
        Dim Columns As Integer
        Dim wSQL As String
        Dim DataCnt As Integer
        Dim wConvc3 As String
        Dim wType As String

        ' Both buttons stay disabled until the copy finishes, so the copy cannot be started twice
        ' or the control closed while rows are being written.
        Sys709Menu07.Enabled = False
        Sys709Menu08.Enabled = False
        ' When the server is flagged as not connectable, nothing is copied and control goes
        ' straight to the final message and the re-enabling of the buttons.
        If (SystemVarStruct.DB_ServerConnectable) Then
            Try
                SQL_CONNb = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                SQL_CONNb.Open()
                '
                SQL_CONNw = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                ' A second connection is needed because the open SqlDataReader on SQL_CONNb keeps
                ' that connection busy while the inserts run.
                SQL_CONNw.Open()

                ' *******************************************************
                ' *******************************************************
                ' *******************************************************
                MsgBox("修正中")
                ' *******************************************************
                ' *******************************************************
                ' *******************************************************
            Catch ex As Exception
                MsgBox("E709010:データベース接続に失敗しました")
                iCHK = False

            End Try
            ' iCHK is False if either connection failed to open, and then no query is run.
            If iCHK Then

                ' 件数
                SQL_COMb = New SqlCommand("SELECT count(*) FROM m23_book", SQL_CONNb)
                SQL_DReader1 = SQL_COMb.ExecuteReader()
                SQL_DReader1.Read()
                DataCnt = SQL_DReader1.GetInt32(0)
                SQL_DReader1.Close()
                '
                SQL_COMb = New SqlCommand("SELECT * FROM m23_book", SQL_CONNb)
                SQL_DReader1 = SQL_COMb.ExecuteReader()
                While SQL_DReader1.Read
                    ' The prefix is built only on the first row. With source columns a, b, c it
                    ' becomes "INSERT INTO k23_book (a,b,c)VALUES(", which relies on k23_book
                    ' having columns with the same names.
                    If CreateSQL.Length < 1 Then
                        CreateSQL = "INSERT INTO k23_book (" & SQL_DReader1.GetName(0)
                        For Columns = 1 To SQL_DReader1.FieldCount - 1
                            CreateSQL = CreateSQL & "," & SQL_DReader1.GetName(Columns)
                        Next Columns
                        CreateSQL = CreateSQL & ")VALUES("
                    End If
                    '
                    wSQL = ""
                    ' Values are joined by commas in column order, and a database NULL in any
                    ' column becomes the word NULL whatever its type.
                    For Columns = 0 To SQL_DReader1.FieldCount - 1
                        If wSQL.Length > 0 Then wSQL = wSQL & ","
                        wType = SQL_DReader1.GetDataTypeName(Columns)
                        If SQL_DReader1.IsDBNull(Columns) Then
                            wSQL = wSQL & "NULL"
                        ElseIf wType = "char" Then
                            ' Quotes inside the text are doubled so they stay inside the literal,
                            ' so O'x is written as 'O''x'.
                            wSQL = wSQL & "'" & SQL_DReader1.GetSqlString(Columns).Value.Replace("'", "''") & "'"
                        ElseIf wType = "varchar" Then
                            wSQL = wSQL & "'" & SQL_DReader1.GetSqlString(Columns).Value.Replace("'", "''") & "'"
                        ElseIf wType = "nvarchar" Then
                            ' nvarchar is the only type whose text passes through Conv2Kensaku, so
                            ' any spaces in it are lost in the copy.
                            wSQL = wSQL & "'" & Conv2Kensaku(SQL_DReader1.GetSqlString(Columns).Value).Replace("'", "''") & "'"
                            '
                        ElseIf wType = "datetime" Then
                            wSQL = wSQL & "'" & SQL_DReader1.GetSqlDateTime(Columns).ToString & "'"
                        ElseIf wType = "decimal" Then
                            ' Str puts a leading space before a non-negative number, so 5 becomes
                            ' " 5", which SQL still reads as a number.
                            wSQL = wSQL & Str(SQL_DReader1.GetSqlDecimal(Columns).Value)
                        ElseIf wType = "int" Then
                            wSQL = wSQL & Str(SQL_DReader1.GetInt32(Columns))
                        ElseIf wType = "smallint" Then
                            wSQL = wSQL & Str(SQL_DReader1.GetInt16(Columns))
                        ElseIf wType = "bigint" Then
                            wSQL = wSQL & Str(SQL_DReader1.GetInt64(Columns))
                        ElseIf wType = "float" Then
                            wSQL = wSQL & SQL_DReader1.GetSqlDouble(Columns).ToString
                        ElseIf wType = "money" Then
                            wSQL = wSQL & SQL_DReader1.GetSqlMoney(Columns).ToString
                        Else
                            wSQL = wSQL & "NULL"
                            MsgBox("Undef Type[" & SQL_DReader1.GetDataTypeName(Columns) & "]")
                        End If
                    Next Columns
                    wConvc3 = CreateSQL & wSQL & ")"
                    ' A failed insert shows "Err" and the loop goes on with the next row, so rows
                    ' that fail are skipped rather than stopping the copy.
                    Try
                        SQL_COMw = New SqlCommand(wConvc3, SQL_CONNw)
                        SQL_COMw.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("Err")

                    Finally
                        SQL_COMw.Dispose()
                    End Try
                End While
            End If
            ' The connections are closed only on this path inside the connectable branch. Each
            ' check for Nothing covers a connection that was never created.
            If SQL_CONNb IsNot Nothing Then SQL_CONNb.Close()
            If SQL_CONNw IsNot Nothing Then SQL_CONNw.Close()
        End If
        MsgBox("A")
        Sys709Menu07.Enabled = True
        Sys709Menu08.Enabled = True

    End Sub

    '戻るボタン
    Private Sub Sys709Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys709Menu08.Click
        ' Disposing the control is how the back button closes this screen.
        Me.Dispose()

    End Sub

    ' * *****************************************************************************************************************************
    ' * *****************************************************************************************************************************
    ' *	キーが押されたとき(オーバーライド)
    ' * *****************************************************************************************************************************
    ' * *****************************************************************************************************************************
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        '押されたF1～F12キーによって処理を分岐
        Select Case keyData
            Case Keys.F12
                ' F12 acts the same as the back button. Every other key goes to the base handling.
                Me.Dispose()
                Return True
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
