' When the form is first shown, it moves each top-level .xls file with a name over five characters
' from the program folder into Data\Xls under the folder above it, then exits. Main starts the
' form, the Shown handler calls JboxV5xlsCopy_go, and that method hands each match to InstallCopy.
Imports System.IO

Public Class JboxV5xlsCopy
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化等をここに追加します。
    End Sub

    ''' <summary>
    ''' Both paths are set fresh in JboxV5xlsCopy_go on every run.
    ''' </summary>
    Dim JboxV5Rx_Path As String = ""
    Dim JboxV5Rx_Path_xls As String = ""

    '******************************************
    'メインモジュール
    '******************************************
    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New JboxV5xlsCopy())
    End Sub

    '*********************************************************
    'ファイルの移動
    'in_file:入力元ファイル
    'ot_file:出力先ファイル
    '*********************************************************
    Public Sub InstallCopy(ByVal in_file As String, ByVal ot_file As String)
        ' File.Move throws if the destination exists, so an existing target is deleted first to
        ' let the new file replace it.
        If File.Exists(ot_file) Then
            'ファイルが有る場合は削除
            File.Delete(ot_file)
        End If

        'ファイル移動
        File.Move(in_file, ot_file)

    End Sub

    Private Sub bt_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_close.Click
        Application.Exit()
    End Sub

    '*********************************************************
    '表示時の処理
    '*********************************************************
    Private Sub JboxV5xlsCopy_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '(テンプレートを更新しています。)をメッセージ表示
        Show()
        ' Lets the form paint its message before the file work blocks the UI thread.
        Application.DoEvents()
        JboxV5xlsCopy_go()
        Application.Exit()
    End Sub
    '----------------------------------
    Private Sub JboxV5xlsCopy_go()
        Dim ext As String
        Dim fname As String

        '-------------------------------------
        'JboxV5Rx_Path
        JboxV5Rx_Path = Application.StartupPath
        ' This resolves to a sibling "Data\Xls" folder next to the program folder.
        JboxV5Rx_Path_xls = JboxV5Rx_Path & "\..\Data\Xls"
        'フォルダが存在しない時の対応
        If Not (Directory.Exists(JboxV5Rx_Path_xls)) Then
            Directory.CreateDirectory(JboxV5Rx_Path_xls)
        End If

        'ファイル取得
        '.xlsファイルを取得する
        Dim di_first As New System.IO.DirectoryInfo(JboxV5Rx_Path)
        Dim fi As System.IO.FileInfo
        ' GetFiles lists only the top level, so subfolders are not searched.
        For Each fi In di_first.GetFiles()

            'ファイル名が6文字以上か判定（0文字～5文字は対象外とする）
            If fi.Name.Length > 5 Then

                fname = Path.GetFileNameWithoutExtension(fi.Name)
                '拡張子取得
                ext = Path.GetExtension(fi.Name)
                '拡張子が.xlsの時
                If ext = ".xls" Then
                    InstallCopy(JboxV5Rx_Path & "\" & fi.Name, JboxV5Rx_Path_xls & "\" & fname & ".xls")
                End If

            End If
        Next fi

    End Sub

End Class
