Imports CYVELIN.FileIO
Imports CYVELIN.FOLDER
Imports System.Data.SqlClient
Imports CYVELIN.Utils
Imports JboxV5R2_DBIO
Imports JboxV5R2_Net
Imports JboxV5R2_Lib
Imports JboxV5R2_Lib.MyUtility
Imports JboxV5R2_Lib.MyDataSet


''' <summary>
''' A form that deletes lend, return and reserve records in a date range, but only after the user
''' types back the four-digit number shown on it.
''' </summary>
Public Class Sys700_11

    '貸出・返却・予約　記録消去
    ''' <summary> 確認番号 </summary>
    Dim v_deletelog_authnum As String = ""

    ''' <summary>
    ''' Called once, from the constructor, so each form instance keeps one confirmation number.
    ''' </summary>
    Private Sub Init2()

        ' Seeds Rnd from the system timer, so each form shows a different number.
        Randomize()
        ' Int floors 1000 + 9000*Rnd() (Rnd is below 1), so the number is always 1000 to 9999,
        ' four digits.
        v_deletelog_authnum = CInt(Int((9000 * Rnd()) + 1000)).ToString

        ' Fills the NNNN placeholder once; later calls find no placeholder.
        l_CheckNumber.Text = Replace(l_CheckNumber.Text, "NNNN", v_deletelog_authnum)

    End Sub

    Public Sub New()

        InitializeComponent()

        ' Runs after InitializeComponent because it writes to l_CheckNumber, which is created
        ' there.
        Init2()

    End Sub

    Private Sub Sys711Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys711Menu08.Click
        Me.Dispose()

    End Sub

    Private Sub bt_del_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_del_Go.Click

        ' Exact string match, so leading or trailing spaces fail.
        If i_CheckNum.Text = v_deletelog_authnum Then
            'OK 期間内の貸出(返却済)・返却・予約の記録を削除する
            Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
            SQL_Con.Open()
            ' The three deletes share one open connection and the same date bounds; lend rows go
            ' only where d01_d02_code is not 0.
            For Each SQL As String In New String() { _
                    "DELETE FROM d01_lend    WHERE d01_lendday    BETWEEN @s AND @e AND d01_d02_code<>0", _
                    "DELETE FROM d02_return  WHERE d02_returnday  BETWEEN @s AND @e", _
                    "DELETE FROM d03_reserve WHERE d03_reserveday BETWEEN @s AND @e"}
                Dim SQL_Cmd As New SqlCommand(SQL, SQL_Con)
                ' BETWEEN includes both ends, so records on the start and end days are deleted
                ' too.
                SQL_Cmd.Parameters.AddWithValue("@s", i_s_del_startday.GetDateMin)
                SQL_Cmd.Parameters.AddWithValue("@e", i_s_del_endday.GetDateMax)
                SQL_Cmd.ExecuteNonQuery()
                SQL_Cmd.Dispose()
            Next
            SQL_Con.Close()
            SQL_Con.Dispose()
            MsgBox("削除しました。", MsgBoxStyle.OkOnly, "完了確認")
        Else
            ' Nothing is deleted, and the number stays the same, so the user can retry.
            MsgBox("確認番号が違います。正しい確認番号を入力して下さい。", MsgBoxStyle.OkOnly, "削除確認")
            i_CheckNum.Focus()
        End If

    End Sub

End Class
