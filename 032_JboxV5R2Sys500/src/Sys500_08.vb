' A user control that renames a user code everywhere it is stored. The search button fills the old
' code from a lookup dialog. The modify button checks on one open connection that the old code
' exists and the new one does not. It then rewrites the code in m22_user and in the current and
' old code columns of m30_collection, d03_reserve, d02_return and d01_lend, all inside a single
' transaction. The menu item and F12 both close the screen by disposing the control.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Public Class Sys500_08

    Inherits System.Windows.Forms.UserControl


#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Called from New after InitializeComponent, so any setup placed here can rely on the designer
    ''' controls already existing.
    ''' </summary>
    Private Sub Init2()
        '=== 初期処理 ===
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '=== 初期処理 ===
        Init2()

    End Sub

#End Region


    Private Sub Sys508Menu08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sys508Menu08.Click
        ' Disposing the control tears down this screen; no save or confirmation happens first.
        Me.Dispose()
    End Sub

    Private Sub bt_UsrCodeSearch_Click(sender As Object, e As EventArgs) Handles bt_UsrCodeSearch.Click
        Dim FORM_Sys500_08_Srch As New Sys500_08_Srch
        FORM_Sys500_08_Srch.ShowDialog()

        ' An empty UserCode leaves the old-code box unchanged, so closing the dialog without a
        ' pick keeps whatever was typed.
        If FORM_Sys500_08_Srch.UserCode.Length > 0 Then
            UsrCodeOld.Text = FORM_Sys500_08_Srch.UserCode
        End If
        FORM_Sys500_08_Srch.Dispose()

    End Sub

    Private Sub bt_UsrCodeMod_Click(sender As Object, e As EventArgs) Handles bt_UsrCodeMod.Click

        Dim dbsqlconnection As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim dbsqlcommand As SqlCommand
        Dim sqlReader As SqlDataReader

        ' The same connection serves both existence checks and every update, and is closed once at
        ' the end of the method.
        dbsqlconnection.Open()

        '### m22_user ###
        '既存利用者は存在するかチェック
        Dim sql As String = "SELECT COUNT(m22_code) FROM m22_user WHERE m22_code=@code"
        dbsqlcommand = New SqlCommand(sql, dbsqlconnection)
        ' Every query passes both codes through the same StrChkUserCode call with 20, so the
        ' checks and the updates compare identical values.
        dbsqlcommand.Parameters.AddWithValue("@code", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
        sqlReader = dbsqlcommand.ExecuteReader()
        Dim CODE_ICHIRAN_count As Integer
        ' COUNT always yields one row, so Read normally succeeds and the count is 0 when no user
        ' has the code; the Else branch only sets the same zero.
        If sqlReader.Read Then
            CODE_ICHIRAN_count = sqlReader.GetSqlInt32(0).Value
        Else
            CODE_ICHIRAN_count = 0
        End If
        sqlReader.Close()
        dbsqlcommand.Dispose()

        '既存利用者が存在する
        If CODE_ICHIRAN_count > 0 Then

            '新しい利用者は存在するかチェック
            sql = "SELECT COUNT(m22_code) FROM m22_user WHERE m22_code=@code"
            dbsqlcommand = New SqlCommand(sql, dbsqlconnection)
            ' The new code is checked the same way. If it equals the old code, it counts as
            ' existing and the change is refused.
            dbsqlcommand.Parameters.AddWithValue("@code", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
            sqlReader = dbsqlcommand.ExecuteReader()
            If sqlReader.Read Then
                CODE_ICHIRAN_count = sqlReader.GetSqlInt32(0).Value
            Else
                CODE_ICHIRAN_count = 0
            End If
            sqlReader.Close()
            dbsqlcommand.Dispose()

            '新しい利用者が存在する
            If CODE_ICHIRAN_count > 0 Then
                MsgBox("変更後の利用者番号は既に使われています。")

            Else
                ' The transaction groups all seven updates. For example, renaming A001 to B002
                ' either moves every A001 reference in all five tables or leaves none moved.
                Dim tran As SqlTransaction = dbsqlconnection.BeginTransaction()
                Try
                '### m22_user ###
                sql = "UPDATE m22_user       SET     m22_code    =@new WHERE     m22_code    =@old"
                ' Each command must be given the transaction; a command on this connection without
                ' it would fail while the transaction is open.
                dbsqlcommand = New SqlCommand(sql, dbsqlconnection, tran)
                dbsqlcommand.Parameters.AddWithValue("@new", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
                dbsqlcommand.Parameters.AddWithValue("@old", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
                dbsqlcommand.ExecuteNonQuery()
                dbsqlcommand.Dispose()

                '### m30_collection ###
                sql = "UPDATE m30_collection SET m30_m22_code    =@new WHERE m30_m22_code    =@old"
                dbsqlcommand = New SqlCommand(sql, dbsqlconnection, tran)
                dbsqlcommand.Parameters.AddWithValue("@new", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
                dbsqlcommand.Parameters.AddWithValue("@old", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
                dbsqlcommand.ExecuteNonQuery()
                dbsqlcommand.Dispose()

                '### d03_reserve ###
                sql = "UPDATE d03_reserve    SET d03_m22_code    =@new WHERE d03_m22_code    =@old"
                dbsqlcommand = New SqlCommand(sql, dbsqlconnection, tran)
                dbsqlcommand.Parameters.AddWithValue("@new", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
                dbsqlcommand.Parameters.AddWithValue("@old", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
                dbsqlcommand.ExecuteNonQuery()
                dbsqlcommand.Dispose()

                ' Besides the current code column, the _old code column of each data table is
                ' rewritten too, so rows that point at the renamed user by its old code follow the
                ' rename.
                sql = "UPDATE d03_reserve    SET d03_m22_code_old=@new WHERE d03_m22_code_old=@old"
                dbsqlcommand = New SqlCommand(sql, dbsqlconnection, tran)
                dbsqlcommand.Parameters.AddWithValue("@new", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
                dbsqlcommand.Parameters.AddWithValue("@old", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
                dbsqlcommand.ExecuteNonQuery()
                dbsqlcommand.Dispose()

                '### d02_return ###
                sql = "UPDATE d02_return     SET d02_m22_code    =@new WHERE d02_m22_code    =@old"
                dbsqlcommand = New SqlCommand(sql, dbsqlconnection, tran)
                dbsqlcommand.Parameters.AddWithValue("@new", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
                dbsqlcommand.Parameters.AddWithValue("@old", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
                dbsqlcommand.ExecuteNonQuery()
                dbsqlcommand.Dispose()

                sql = "UPDATE d02_return     SET d02_m22_code_old=@new WHERE d02_m22_code_old=@old"
                dbsqlcommand = New SqlCommand(sql, dbsqlconnection, tran)
                dbsqlcommand.Parameters.AddWithValue("@new", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
                dbsqlcommand.Parameters.AddWithValue("@old", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
                dbsqlcommand.ExecuteNonQuery()
                dbsqlcommand.Dispose()

                '### d01_lend ###
                sql = "UPDATE d01_lend       SET d01_m22_code    =@new WHERE d01_m22_code    =@old"
                dbsqlcommand = New SqlCommand(sql, dbsqlconnection, tran)
                dbsqlcommand.Parameters.AddWithValue("@new", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
                dbsqlcommand.Parameters.AddWithValue("@old", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
                dbsqlcommand.ExecuteNonQuery()
                dbsqlcommand.Dispose()

                sql = "UPDATE d01_lend       SET d01_m22_code_old=@new WHERE d01_m22_code_old=@old"
                dbsqlcommand = New SqlCommand(sql, dbsqlconnection, tran)
                dbsqlcommand.Parameters.AddWithValue("@new", CvIMEv1.StrChkUserCode(UsrCodeNew.Text, 20))
                dbsqlcommand.Parameters.AddWithValue("@old", CvIMEv1.StrChkUserCode(UsrCodeOld.Text, 20))
                dbsqlcommand.ExecuteNonQuery()
                dbsqlcommand.Dispose()

                tran.Commit()
                Catch
                    ' Any failure undoes the updates already run, then Throw passes the original
                    ' exception on unchanged to the caller.
                    tran.Rollback()
                    Throw
                End Try

                ' The input boxes are cleared only after a successful commit, so a failed rename
                ' keeps both codes on screen.
                UsrCodeOld.Text = ""
                UsrCodeNew.Text = ""

                MsgBox("利用者番号を変更しました。")

            End If

        Else
            MsgBox("変更前の利用者番号が存在しません。")

        End If

        dbsqlconnection.Close()
        dbsqlconnection.Dispose()

    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' F12 closes the screen like the menu item, and returning True marks the key handled so it
        ' goes no further.
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        Else
            ' Other keys go to MyBase.ProcessDialogKey.
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

End Class
