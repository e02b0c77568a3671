' A user control that looks up one collection record by its code and shows its fields in labels,
' and can also show how many collection rows share that record's book. DispBookData opens one
' connection for both queries: first the record lookup, then, if requested, a count keyed on the
' book code from the first query. The first reader is closed before the second command runs on the
' same connection.
Imports System.Data.SqlClient

Partial Public Class JboxV5R2_BookData1
	Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

	Public Sub DispBookData(ByVal m30_code As String, ByVal fukuhon As Boolean)

        Dim SQLstr As String
        Dim SQLcm As SqlCommand 'SqlCommand
        Dim SQLdr As SqlDataReader 'データリーダー
        Dim j23_code As Integer


        'データベースを開く
        Dim db_con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        db_con.Open()

        ' ISNULL turns a missing book row into an empty string, so columns 1 and 3 are never null.
        SQLstr = "SELECT m30_code,ISNULL((SELECT j23_ksno_code FROM j23_book1 WHERE j23_code=m30_j23_code),'')," + _
                        "m30_receiveday,ISNULL((SELECT j23_rname     FROM j23_book1 WHERE j23_code=m30_j23_code),'')," + _
                        "m30_j23_code FROM m30_collection " + _
                        " WHERE m30_code=@m30_code"

        SQLcm = New SqlCommand(SQLstr, db_con)
        SQLcm.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQLdr = SQLcm.ExecuteReader

        If SQLdr.Read = True Then
            l_m30_code.Text = " " + m30_code
            l_m30_j23_ksno_code.Text = " " + SQLdr.GetSqlString(1).Value
            l_m30_receiveday.Text = SQLdr.GetSqlDateTime(2).Value.ToString("yyyy/MM/dd")
            ' Fixed-width yyyy/MM/dd strings compare like dates, e.g. "1799/12/31" sorts below
            ' "1800/01/01" and is blanked.
            If l_m30_receiveday.Text < "1800/01/01" Then
                l_m30_receiveday.Text = ""
            Else
                l_m30_receiveday.Text = " " + l_m30_receiveday.Text
            End If
            l_j23_rname.Text = " " + SQLdr.GetSqlString(3).Value
            j23_code = SQLdr.GetSqlInt32(4).Value
        Else
            l_m30_code.Text = ""
            l_m30_j23_ksno_code.Text = ""
            l_m30_receiveday.Text = ""
            l_j23_rname.Text = ""
            ' With no match the count still runs and counts rows whose book code is 0.
            j23_code = 0
        End If

        SQLdr.Close()
        SQLcm.Dispose()


        '複本総数
        If fukuhon = True Then
            Dim fukuhon_suu As Integer
            SQLstr = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=" + j23_code.ToString
            SQLcm = New SqlCommand(SQLstr, db_con)
            SQLdr = SQLcm.ExecuteReader
            SQLdr.Read()
            ' COUNT always returns exactly one row, so Read needs no check.
            fukuhon_suu = SQLdr.GetSqlInt32(0).Value
            SQLdr.Close()
            SQLcm.Dispose()

            l_fukuhon.Text = fukuhon_suu.ToString + "冊　"
            pnl_waku2.Visible = True
        Else
            ' When hidden, l_fukuhon keeps its earlier text.
            pnl_waku2.Visible = False
        End If

        'データベースを閉じる
        db_con.Close()
        db_con.Dispose()


    End Sub

End Class
