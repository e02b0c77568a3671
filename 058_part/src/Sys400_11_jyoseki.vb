' Marks an m30_collection row as removed by storing the given m06 code and removal day and raising
' its sync counter, then calls JboxV5R2_Book.Remake_j23_book5_by_m30_code on the same connection
' with the same code.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Friend Module Sys400_11_jyoseki

    Public Sub m30_code_jyoseki1(ByRef SQL_Con As SqlConnection, ByVal m30code As String, ByRef m06_code As Integer,
                                 ByVal m30_removeday As String)
        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ' m30_syncflg is incremented in SQL, so each call raises it by one; an unmatched m30_code
        ' updates no rows without raising an error.
        SQL_Str = "UPDATE m30_collection SET m30_remove=@m30_remove" &
                  ",m30_removeday=@m30_removeday" &
                  ",m30_syncflg=m30_syncflg+1 WHERE m30_code=@m30_code"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_remove", m06_code)
        ' Nothing is sent as an empty string, since a parameter whose value is Nothing is treated
        ' as not supplied and the command fails.
        SQL_Cmd.Parameters.AddWithValue("@m30_removeday", If(m30_removeday, ""))
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        '2011/08/11 CATプロジェクト 一般書誌にも書誌管理マスター再構成処理を適用する
        JboxV5R2_Book.Remake_j23_book5_by_m30_code(SQL_Con, m30code)
        '----------------------------------------------------------------------------------

    End Sub


End Module
