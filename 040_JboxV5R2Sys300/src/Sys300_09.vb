' Lets the user switch Access database use on or off and import a chosen KSNO*.mdb file into the
' data directory. The constructor sets the radio buttons from the stored config, and only then
' sets Init_fin, so CheckedChanged events raised during that setup save nothing. Later radio
' changes go through CheckModValue, which writes and saves the config when the choice differs from
' use_accessDB_fb. The import button picks a file and replaces the same-named file in the data
' directory.
Imports System
Imports System.IO
Public Class Sys300_09
#Region "フィールド定義"
    Private use_accessDB_fb As Boolean = False
    Private ReadAccesssDbName As String = ""
#End Region

#Region "コンストラクタ"
    Private Init_fin As Boolean
    Private Sub Init2()
        UseAccessDB()
        Init_fin = True
    End Sub

    Public Sub New()

        Init_fin = False

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

    ' この呼び出しは Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer


#End Region

#Region "画面初期化処理"
    Private Sub UseAccessDB()
        use_accessDB_fb = JboxV5R2_ConfigIO.ConfigVar.use_accessDB

        If use_accessDB_fb Then
            rb_access_use.Checked = True
        Else
            rb_access_notuse.Checked = True
        End If
    End Sub
#End Region

#Region "データ変更イベント"
    Private Sub CheckModValue()
        Dim f_mod As Boolean

        ' Unchecked "not use" matching the stored flag means a change: stored True with "not use"
        ' now checked gives True = True, so the choice is saved.
        If rb_access_notuse.Checked = use_accessDB_fb Then f_mod = True


        If Init_fin = True And f_mod Then
            JboxV5R2_ConfigIO.ConfigVar.use_accessDB = rb_access_use.Checked
            JboxV5R2_ConfigIO.SaveConfig2()
            ' Updating the cached flag makes a later event for the same choice compare as
            ' unchanged.
            use_accessDB_fb = rb_access_use.Checked
        End If

    End Sub
#End Region

#Region "ファイル選択処理"
    Private Sub SelAccessDbName()
        Dim ofd As New System.Windows.Forms.OpenFileDialog
        Dim dlgres As Windows.Forms.DialogResult

        ' Cleared first so that a cancelled dialog leaves it empty, which the click handler reads
        ' as nothing chosen.
        ReadAccesssDbName = ""

        ofd.CheckFileExists = True
        ofd.CheckPathExists = True
        ofd.InitialDirectory = ""
        ofd.Filter = "司書データファイル (KSNO*.mdb)|KSNO*.mdb"
        ofd.Title = "読み込むデータを選んで下さい。"
        dlgres = ofd.ShowDialog()
        If dlgres = Windows.Forms.DialogResult.OK Then
            ReadAccesssDbName = ofd.FileName
        End If
        ofd.Dispose()

    End Sub
#End Region

#Region "DB読み込み処理 データコピーー"
    Private Sub bt_read_accessDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_read_accessDB.Click
        Dim efn As String = ""
        Dim pathname As String

        'ファイル選択

        Call SelAccessDbName()

        If ReadAccesssDbName.Length > 0 Then
            pathname = System.IO.Path.GetDirectoryName(ReadAccesssDbName)
            ' Importing from the data directory itself would copy a file onto itself, so it is
            ' refused.
            If SystemVarStruct.AccessDbPath = pathname Then
                MsgBox("このディレクトリはデータ保存先です。このデータは既に読み込まれています。", MsgBoxStyle.OkOnly, "司書データ取込")
                Return
            End If
            pnl_DbRead.Visible = True
            Me.Enabled = False

            Dim cr As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
            efn = SystemVarStruct.AccessDbPath + "\" + IO.Path.GetFileName(ReadAccesssDbName)

            ' Copying to a "_w" name first means the old file is deleted only after the copy
            ' succeeds, e.g. KSNO01.mdb becomes KSNO01.mdb_w, then renamed to KSNO01.mdb. Finally
            ' restores the form even when a step throws.
            Try
                'コピー作成
                System.IO.File.Copy(ReadAccesssDbName, efn + "_w", True)
                'コピーが終わったら旧ファイルをdeleteし、新ファイルをnameをrenameする
                System.IO.File.Delete(efn)
                System.IO.File.Move(efn + "_w", efn)
            Finally
                Cursor.Current = cr
                Me.Enabled = True
                pnl_DbRead.Visible = False
            End Try

        End If

    End Sub
#End Region

#Region "終了"
    Private Sub Sys309Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys309Menu08.Click
        Me.Dispose()
    End Sub
#End Region

    Private Sub rb_access_notuse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_access_notuse.CheckedChanged
        CheckModValue()

    End Sub

    Private Sub rb_access_use_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_access_use.CheckedChanged
        CheckModValue()
    End Sub
End Class
