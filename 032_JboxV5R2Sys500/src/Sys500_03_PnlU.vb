' Edits one row of the m14_authuser table, keyed by the code shown in d_m14_code, from a panel
' tied to a tab page. Two baseline fields hold the name and tally flag as last loaded or saved.
' Each checkbox, text and load event calls CheckMod, which compares the screen with that baseline
' to enable saving and to show deleting. Saving checks the name, then updates the row if the code
' exists or inserts it; deleting removes the row, and both relabel the tab with the panel number.
Partial Public Class Sys500_03_PnlU

    ''' <summary>
    ''' Keeps the panel number and tab page so the save and delete handlers can relabel that tab;
    ''' the parameterless constructor leaves both at their defaults.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByRef TabPageXX As TabPage)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        pgn = n
        TabPageX = TabPageXX
        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Function CInt2(ByVal str As String) As Integer
        If str.Length < 1 Then
            Return 0
        Else
            Return CInt(str)
        End If
    End Function

    ''' <summary>
    ''' Flag mapping matches Button1_Click: checked c_m14_sumflg0 means 0, otherwise 1. Delete shows
    ''' only when the baseline name compares greater than a single space.
    ''' </summary>
    Private Sub CheckMod()
        '変更が有ったらボタン表示して更新可能に
        Dim b_wk_sumflg0 As Integer
        If c_m14_sumflg0.Checked Then b_wk_sumflg0 = 0 Else b_wk_sumflg0 = 1

        Dim ChangedCheck As Boolean = False

        If b_m14_sumflg0 <> b_wk_sumflg0 Then ChangedCheck = True
        If b_m14_name <> i_m14_name.Text Then ChangedCheck = True
        If ChangedCheck Then Button1.Enabled = True Else Button1.Enabled = False

        If b_m14_name > " " Then Button2.Visible = True Else Button2.Visible = False

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim DR As SqlClient.SqlDataReader = Nothing

        Dim i_m14_sumflg As Integer

        If c_m14_sumflg0.Checked Then i_m14_sumflg = 0 Else i_m14_sumflg = 1

        ' An empty name stops the save before any connection opens; a 25-character name is cut to
        ' its first 20, and that shortened text is what gets written.
        If (i_m14_name.Text.Length < 1) Then
            MsgBox("名称の空欄は利用できません。")
            Exit Sub
        End If
        If (i_m14_name.Text.Length > 20) Then
            MsgBox("名称は最大２０文字までです。" & vbNewLine & "２０文字を超える部分はカットされます。")
            i_m14_name.Text = i_m14_name.Text.Substring(0, 20)
        End If

        'アイテムが存在しているか確認して、存在していなければインサート
        Conn = New SqlClient.SqlConnection(DB_Sql_Cons)
        Conn.Open()

        ' The tab title changes before the database write, e.g. name ABC on panel 3 gives ABC(3).
        TabPageX.Text = i_m14_name.Text & "(" & pgn.ToString & ")"
        'SQLの組み立て
        Dim sql As String = "SELECT * FROM m14_authuser WHERE  m14_code=@m14_code"
        '発行
        cmd = New SqlClient.SqlCommand(sql, Conn)
        cmd.Parameters.AddWithValue("@m14_code", d_m14_code.Text)
        '実行
        DR = cmd.ExecuteReader
        ' An existing row is updated; a missing code is inserted. Either way the name and the
        ' tally flag are written.
        If DR.Read Then
            'アリマス
            DR.Close()
            sql = "UPDATE m14_authuser SET m14_name=@m14_name,m14_sumflg=@m14_sumflg WHERE m14_code=@m14_code"
        Else
            'ナッシング
            DR.Close()
            sql = "INSERT INTO m14_authuser (m14_code,m14_name,m14_sumflg)" & _
                   "VALUES(@m14_code,@m14_name,@m14_sumflg)"
        End If
        '発行
        cmd = New SqlClient.SqlCommand(sql, Conn)
        cmd.Parameters.AddWithValue("@m14_code", d_m14_code.Text)
        cmd.Parameters.AddWithValue("@m14_name", i_m14_name.Text)
        cmd.Parameters.AddWithValue("@m14_sumflg", i_m14_sumflg)
        '実行
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Conn.Close()
        Conn.Dispose()

        ' The saved values become the baseline, so modify is disabled until the next edit.
        b_m14_name = i_m14_name.Text
        b_m14_sumflg0 = i_m14_sumflg
        CheckMod()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '削除ボタン
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing

        'アイテムを削除（リードオンリー項目も削除します。）
        Conn = New SqlClient.SqlConnection(DB_Sql_Cons)
        Conn.Open()
        'SQLの組み立て
        Dim sql As String = "DELETE FROM  m14_authuser WHERE m14_code = @m14_code"
        '発行
        cmd = New SqlClient.SqlCommand(sql, Conn)
        cmd.Parameters.AddWithValue("@m14_code", d_m14_code.Text)
        '実行
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        ' The baseline resets to flag 0 and a blank name, but the name box keeps its text, so
        ' CheckMod re-enables save when the box is not empty and hides delete.
        TabPageX.Text = "未定義(" & pgn.ToString & ")"
        c_m14_sumflg0.Checked = True
        c_m14_sumflg1.Checked = False
        b_m14_sumflg0 = 0
        b_m14_name = ""

        Conn.Close()
        Conn.Dispose()

        CheckMod()
    End Sub

    Private Sub i_m14_name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m14_name.TextChanged
        CheckMod()
    End Sub

    ''' <summary>
    ''' Friend, so other code in the assembly can set the baseline that CheckMod compares against; 0
    ''' corresponds to c_m14_sumflg0 checked.
    ''' </summary>
    Friend b_m14_sumflg0 As Integer '初期チェックフラグ
    Friend b_m14_name As String '初期 名称

    Private TabPageX As TabPage
    Private pgn As Integer

    Private Sub c_m14_sumflg0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m14_sumflg0.CheckedChanged
        CheckMod()
    End Sub

    Private Sub c_m14_sumflg1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m14_sumflg1.CheckedChanged
        CheckMod()
    End Sub

    ''' <summary>
    ''' Runs on Load, so the buttons reflect the baseline before any edit.
    ''' </summary>
    Private Sub me_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckMod()
    End Sub

End Class
