' Provides an internet settings form with fields for the MARC and DB sync URIs, library search
' use, proxy and HTTP version, validated as the user types. Values are loaded from shared NET_
' globals at construction and snapshotted into the org_ fields. CheckSave compares the snapshot
' with the controls, so either saving or testing is enabled, never both. Saving writes the
' filtered values back to the globals and persists them through Write_ProxyData. Testing copies
' the current values into the globals, runs the checked connection tests in sequence and reports
' the result in l_TestResult and message boxes.
Imports System.Net.Sockets
Imports ICSharpCode
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Sys700_10

    ''' <summary>
    ''' When True, Init2 unchecks tests 1 to 4 after loading; cb_test5 is not touched.
    ''' </summary>
    Dim TestMode As Boolean = False     '開発時、テスト項目のチェックマークを消しておく。

    ''' <summary>
    ''' These snapshot fields are filled by KeepOrg after loading and after each successful save,
    ''' and read by CompOrg.
    ''' </summary>
    Dim org_i_MARC_URI As String            '処理前設定値のコピー
    Dim org_i_DBSync_URI As String          '処理前設定値のコピー
    Dim org_cb_UseLibsearch As Boolean      '処理前設定値のコピー
    Dim org_rb_ProxyUseOn As Boolean        '処理前設定値のコピー
    Dim org_i_ProxyPort As String           '処理前設定値のコピー
    Dim org_i_ProxyAddress As String        '処理前設定値のコピー
    Dim org_i_ProxyId As String             '処理前設定値のコピー
    Dim org_i_ProxyPw As String             '処理前設定値のコピー
    Dim org_rb_HTTP10 As Boolean            '処理前設定値のコピー

    Private enc_SJIS As System.Text.Encoding = Encoding.GetEncoding("shift_jis")
    ''' <summary>
    ''' TestResultOk1 holds only the result of test 1; TestResultOk2 carries the chained result of
    ''' tests 2 to 5.
    ''' </summary>
    Private TestResultOk1 As Boolean          'インターネット接続テスト
    Private TestResultOk2 As Boolean          'インターネット接続テスト
    ''' <summary>
    ''' Stays False until SetupDisp has placed the notice labels, so CheckedChanged events raised
    ''' while the form is being filled do not run Set_icyuui.
    ''' </summary>
    Private icyuui_flg As Boolean = False     '諸注意表示


    ''' <summary>
    ''' MARC・DBsyncURIのチェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Check_MARC_URI()
        Me.l_URI_Error.Visible = False
        If Me.i_MARC_URI.Text.Length > 0 Then
            If Mid(i_MARC_URI.Text, 1, 7) <> "http://" Then Me.l_URI_Error.Visible = True
        End If
    End Sub
    Private Sub Check_DBSync_URI()
        Me.l_URI_Error2.Visible = False
        If Me.i_DBSync_URI.Text.Length > 0 Then
            If Mid(i_DBSync_URI.Text, 1, 7) <> "http://" Then Me.l_URI_Error2.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' PROXY・Portのチェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Check_PROXY_URI()
        Me.l_PRXY_Error.Visible = False
        Me.l_Port_Error.Visible = False
        If Me.rb_ProxyUseOn.Checked Then
            If Me.i_ProxyAddress.Text.Length > 0 Then
                If Mid(i_ProxyAddress.Text, 1, 7) = "http://" Then Me.l_PRXY_Error.Visible = True
            End If
            i_ProxyPort.Text = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
            If Me.i_ProxyPort.Text.Length > 0 Then
                Dim port As Integer
                If Not Integer.TryParse(i_ProxyPort.Text, port) OrElse (port <= 0) Or (65000 < port) Then Me.l_Port_Error.Visible = True
            Else
                Me.l_Port_Error.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupDisp()
        ' Assigning these Text values raises the TextChanged handlers, so the checks also run
        ' during loading.
        i_MARC_URI.Text = NET_marcUri
        Check_MARC_URI()
        i_DBSync_URI.Text = NET_syncUri
        Check_DBSync_URI()
        ' NET_syncFlg 0 means library search is used; any other value unchecks it.
        If NET_syncFlg = 0 Then cb_UseLibsearch.Checked = True Else cb_UseLibsearch.Checked = False
        ' The port string also holds the on/off state: a leading "-" means proxy off. For example,
        ' "-8080" loads as off with port 8080, "8080" loads as on, and an empty value becomes
        ' "-0", meaning off with port "0".
        If NET_proxyPort.Length = 0 Then NET_proxyPort = "-0"
        If StrComp(Mid(NET_proxyPort, 1, 1), "-") = 0 Then
            rb_ProxyUseOff.Checked = True
            Proxy_Group.Enabled = False
            i_ProxyPort.Text = Mid(NET_proxyPort, 2)
            i_ProxyAddress.Text = NET_proxyAddr
            i_ProxyId.Text = NET_proxyId
            i_ProxyPw.Text = NET_proxyPw
            Check_PROXY_URI()
        Else
            rb_ProxyUseOn.Checked = True
            Proxy_Group.Enabled = True
            i_ProxyPort.Text = NET_proxyPort
            i_ProxyAddress.Text = NET_proxyAddr
            i_ProxyId.Text = NET_proxyId
            i_ProxyPw.Text = NET_proxyPw
            Check_PROXY_URI()
        End If
        ' Any value other than exactly "1.0" selects HTTP 1.1.
        If StrComp(NET_Protocol, "1.0") = 0 Then
            rb_HTTP10.Checked = True
            rb_HTTP11.Checked = False
        Else
            rb_HTTP11.Checked = True
            rb_HTTP10.Checked = False
        End If
        If LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then cb_test4.Checked = True
        If NET_syncFlg = 0 Then cb_test5.Checked = True
        ' Both notice labels share one position, and Set_icyuui shows only one of them.
        l_cyuui2.Location = l_cyuui1.Location   '両方同じ位置
        ' Enables Set_icyuui only now, then runs it once so it sees the fully loaded controls.
        icyuui_flg = True
        Set_icyuui()
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Init2()
        ' The label's designer height is handed over as the per-line height unit that later grows
        ' l_TestResult.
        JboxV5R2_Net.JboxV5R2_Net.set_TestResult_height1(l_TestResult.Height)
        JboxV5R2_Net.JboxV5R2_Net.read_ProxyData()         'Net設定を読み込み
        SetupDisp()
        ' The snapshot is taken after SetupDisp, so the loaded values count as unchanged and
        ' CheckSave disables the save button.
        KeepOrg()
        CheckSave()
        If TestMode Then
            cb_test1.Checked = False
            cb_test2.Checked = False
            cb_test3.Checked = False
            cb_test4.Checked = False
        End If
    End Sub

    Public Sub New()

        InitializeComponent()

        ' Runs after InitializeComponent because it fills controls that must already exist.
        Init2()

    End Sub

    ''' <summary>
    ''' The protocol and library search handlers write NET_Protocol and NET_syncFlg before any save,
    ''' so the settings are read again before the form is disposed.
    ''' </summary>
    Private Sub Sys710Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys710Menu08.Click
        LoadConfig()
        JboxV5R2_Net.JboxV5R2_Net.read_ProxyData()           'Net設定を読み込み
        Me.Dispose()
    End Sub

    Private Sub i_MARC_URI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_MARC_URI.TextChanged
        ' Assigning the filtered text raises this handler again, and on that pass the filter finds
        ' nothing to remove.
        i_MARC_URI.Text = Regex.Replace(i_MARC_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
        CheckSave()
    End Sub
    Private Sub i_DBSync_URI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_DBSync_URI.TextChanged
        i_DBSync_URI.Text = Regex.Replace(i_DBSync_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
        CheckSave()
    End Sub

    ''' <summary>
    ''' Switching the radio pair raises the handler of both buttons, so the checks and CheckSave run
    ''' twice.
    ''' </summary>
    Private Sub rb_ProxyUseOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ProxyUseOn.CheckedChanged
        Proxy_Group.Enabled = True
        Check_PROXY_URI()
        CheckSave()
    End Sub
    Private Sub rb_ProxyUseOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ProxyUseOff.CheckedChanged
        Proxy_Group.Enabled = False
        Check_PROXY_URI()
        CheckSave()
    End Sub

    ''' <summary>
    ''' Writes the global at once, before any save; Sys710Menu08_Click reads the settings again on
    ''' close.
    ''' </summary>
    Private Sub rb_HTTP10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_HTTP10.CheckedChanged
        If rb_HTTP10.Checked Then
            NET_Protocol = "1.0"
        Else
            NET_Protocol = "1.1"
        End If
        CheckSave()
    End Sub
    Private Sub rb_HTTP11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_HTTP11.CheckedChanged
        If rb_HTTP11.Checked Then
            NET_Protocol = "1.1"
        Else
            NET_Protocol = "1.0"
        End If
        CheckSave()
    End Sub
    Private Sub i_ProxyAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_ProxyAddress.TextChanged
        i_ProxyAddress.Text = Regex.Replace(i_ProxyAddress.Text, "[^0-9a-zA-Z\-_\.]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
        CheckSave()
    End Sub
    Private Sub i_ProxyPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_ProxyPort.TextChanged
        ' Non-digits are stripped as typed, so "80a80" becomes "8080".
        i_ProxyPort.Text = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
        CheckSave()
    End Sub
    Private Sub i_ProxyId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_ProxyId.TextChanged
        ' Repeats the common checks so CheckSave notices edits to this field.
        i_ProxyPort.Text = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
        CheckSave()
    End Sub
    Private Sub i_ProxyPw_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_ProxyPw.TextChanged
        i_ProxyPort.Text = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
        CheckSave()
    End Sub

    Private Sub KeepOrg()
        org_i_MARC_URI = i_MARC_URI.Text
        org_i_DBSync_URI = i_DBSync_URI.Text
        org_cb_UseLibsearch = cb_UseLibsearch.Checked
        org_rb_ProxyUseOn = rb_ProxyUseOn.Checked
        org_i_ProxyPort = i_ProxyPort.Text
        org_i_ProxyAddress = i_ProxyAddress.Text
        org_i_ProxyId = i_ProxyId.Text
        org_i_ProxyPw = i_ProxyPw.Text
        org_rb_HTTP10 = rb_HTTP10.Checked
    End Sub
    ''' <summary>
    ''' Returns True only when every tracked control equals its snapshot. Typing a value back to its
    ''' original therefore disables saving again.
    ''' </summary>
    Private Function CompOrg() As Boolean
        If org_i_MARC_URI <> i_MARC_URI.Text Then Return False
        If org_i_DBSync_URI <> i_DBSync_URI.Text Then Return False
        If org_cb_UseLibsearch <> cb_UseLibsearch.Checked Then Return False
        If org_rb_ProxyUseOn <> rb_ProxyUseOn.Checked Then Return False
        If org_i_ProxyPort <> i_ProxyPort.Text Then Return False
        If org_i_ProxyAddress <> i_ProxyAddress.Text Then Return False
        If org_i_ProxyId <> i_ProxyId.Text Then Return False
        If org_i_ProxyPw <> i_ProxyPw.Text Then Return False
        If org_rb_HTTP10 <> rb_HTTP10.Checked Then Return False
        Return True
    End Function


    ''' <summary>
    ''' 設定を保存すべきかの判断
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckSave()

        ' A test runs only on the saved values: while changes are pending, the test button is off
        ' and the save button is on.
        If CompOrg() Then
            bt_Setup.Enabled = False
            l_SetupNeed.Visible = False
            bt_TEST.Enabled = True
        Else
            bt_Setup.Enabled = True
            l_SetupNeed.Visible = True
            bt_TEST.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' 設定されたデータのシステムへの保存
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bt_Setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Setup.Click
        ' The checks run again here because a value may have been loaded invalid without any
        ' further edit.
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
        If Me.l_URI_Error.Visible Or Me.l_URI_Error2.Visible Or Me.l_PRXY_Error.Visible Or Me.l_Port_Error.Visible Then
            MsgBox("設定エラーがあります。入力を修正してください。", MsgBoxStyle.OkOnly, "インターネット設定")
        Else
            ' The saved URIs and proxy address keep "-" and "_", as the input filters
            ' allow them. For example, "my-host.example" is stored as entered.
            NET_marcUri = Regex.Replace(i_MARC_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_syncUri = Regex.Replace(i_DBSync_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            ' The address is filtered with the URI character set, which is wider than its input
            ' filter.
            NET_proxyAddr = Regex.Replace(i_ProxyAddress.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_proxyPort = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
            ' The ID and password keep only letters, digits and '.'.
            NET_proxyId = Regex.Replace(i_ProxyId.Text, "[^0-9a-zA-Z\.]", "")
            NET_proxyPw = Regex.Replace(i_ProxyPw.Text, "[^0-9a-zA-Z\.]", "")
            ' Stores the off state as a "-" prefix, the same encoding SetupDisp decodes.
            If rb_ProxyUseOff.Checked Then NET_proxyPort = "-" & NET_proxyPort
            If rb_HTTP10.Checked Then
                NET_Protocol = "1.0"
            Else
                NET_Protocol = "1.1"
            End If
            ' Persists the NET_ globals set above. The snapshot is renewed afterwards so CheckSave
            ' sees no pending change.
            JboxV5R2_Net.JboxV5R2_Net.Write_ProxyData()
            KeepOrg()
            MsgBox("インターネット設定を更新しました。", MsgBoxStyle.OkOnly, "インターネット設定")
        End If
        ' Runs on both branches, so after an error the save button stays enabled.
        CheckSave()
    End Sub

    Private Sub bt_TEST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_TEST.Click
        l_TestResultOk.Visible = False
        l_TestResultNg.Visible = False
        Check_MARC_URI()
        Check_PROXY_URI()
        ' Unlike saving, the DB sync URI is not validated before a test.
        If Me.l_URI_Error.Visible Or Me.l_PRXY_Error.Visible Or Me.l_Port_Error.Visible Then
            TestResult_Group.Visible = False
            MsgBox("設定エラーがありテストできません。入力を修正してください。", MsgBoxStyle.OkOnly, "インターネット設定")
        Else
            TestResult_Group.Visible = True
            TestResultOk1 = True
            TestResultOk2 = True
            l_TestResult.Text = "テスト開始"
            ' Starts the result label one line tall plus a margin of 10, and each appended line
            ' adds one unit.
            l_TestResult.Height = 10 + JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            ' Disables the form and pumps messages so the label repaints before the blocking
            ' tests.
            Me.Enabled = False
            Application.DoEvents()
            ' Tests read the NET_ globals, so the screen values are copied in without saving; the
            ' DB sync URI is not copied here.
            NET_marcUri = Regex.Replace(i_MARC_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_proxyAddr = Regex.Replace(i_ProxyAddress.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_proxyPort = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
            NET_proxyId = Regex.Replace(i_ProxyId.Text, "[^0-9a-zA-Z\.]", "")
            NET_proxyPw = Regex.Replace(i_ProxyPw.Text, "[^0-9a-zA-Z\.]", "")
            If rb_ProxyUseOff.Checked Then NET_proxyPort = "-" & NET_proxyPort
            ' Test 1 fails only TestResultOk1, so tests 2 to 5 still run after it fails.
            If TestResultOk1 AndAlso cb_test1.Checked Then
                TestResultOk1 = JboxV5R2_Net.JboxV5R2_Net.test_internet(l_TestResult)
            End If
            ' Each later test runs only while TestResultOk2 is still True. For example, if test 2
            ' fails, tests 3 to 5 are skipped.
            If TestResultOk2 AndAlso cb_test2.Checked Then
                TestResultOk2 = JboxV5R2_Net.JboxV5R2_Net.test_MARC_URI(l_TestResult)
            End If
            If TestResultOk2 AndAlso cb_test3.Checked Then
                TestResultOk2 = JboxV5R2_Net.JboxV5R2_Net.test_Evratra_URI(l_TestResult)
            End If
            ' The two version-up tests run only when the auto version-up mode is 1 and cb_test4 is
            ' checked.
            If TestResultOk2 AndAlso cb_test4.Checked AndAlso LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
                TestResultOk2 = JboxV5R2_Net.JboxV5R2_VerUp.test_VerUp1(l_TestResult)
            End If
            If TestResultOk2 AndAlso cb_test4.Checked AndAlso LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
                TestResultOk2 = JboxV5R2_Net.JboxV5R2_VerUp.test_VerUp2(l_TestResult)
            End If
            ' The sync test needs library search in use, which Set_icyuui also enforces on
            ' cb_test5.
            If TestResultOk2 AndAlso cb_test5.Checked AndAlso NET_syncFlg = 0 Then
                TestResultOk2 = JboxV5R2_Net.JboxV5R2_Net.test_DbSync1(l_TestResult)
            End If
            ' Overall success needs both flags. For example, test 1 failing with the rest passing
            ' still takes this failure branch.
            If TestResultOk1 And TestResultOk2 Then
                l_TestResult.Text += vbNewLine & "テスト終了"
                l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
                l_TestResultOk.Visible = True
                ' The extra OK warning label is shown beside the OK label when the sync test was
                ' not run.
                If cb_test5.Checked Then
                    l_TestResultOkW.Visible = False
                Else
                    l_TestResultOkW.Location = New System.Drawing.Point(l_TestResultOk.Location.X + l_TestResultOk.Width, l_TestResultOk.Location.Y)
                    l_TestResultOkW.Visible = True
                End If
            Else
                ' The NG label takes the OK label's position, so only one of them appears there.
                l_TestResult.Text += vbNewLine & "【エラーが発生しました、ネットワークに問題があります】"
                l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
                l_TestResultNg.Location = l_TestResultOk.Location
                l_TestResultNg.Visible = True
            End If

            ' Each test left unchecked adds a line stating it was not confirmed.
            If Not cb_test1.Checked Then
                l_TestResult.Text += vbNewLine & "【未確認テスト：ノースウィンドホームページ接続】"
                l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            End If
            If Not cb_test2.Checked Then
                l_TestResult.Text += vbNewLine & "【未確認テスト：ＭＡＲＣサーバー接続】"
                l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            End If
            If Not cb_test3.Checked Then
                l_TestResult.Text += vbNewLine & "【未確認テスト：ライブラリサーチホームページ接続】"
                l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            End If
            If Not cb_test4.Checked Then
                l_TestResult.Text += vbNewLine & "【未確認テスト：バージョンアップサーバー接続】"
                l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            End If
            If Not cb_test5.Checked Then
                l_TestResult.Text += vbNewLine & "【未確認テスト：蔵書同期データ送信テスト】"
                l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            End If
            '最終行（空白行）のサイズを見るために
            l_TestResult.Text += vbNewLine
            ' Four blank lines are appended, each growing the label by one unit.
            l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            l_TestResult.Text += vbNewLine
            l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            l_TestResult.Text += vbNewLine
            l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1
            l_TestResult.Text += vbNewLine
            l_TestResult.Height += JboxV5R2_Net.JboxV5R2_Net.l_TestResult_height1

            If TestResultOk1 And TestResultOk2 Then
                MsgBox("情報ＢＯＸをご利用いただくには問題ありません。以下の変更や更新により影響を受け動作に問題を生じる場合がありますのでご注意ください。" & vbNewLine & _
                "・ネットワーク機器の更新（交換）" & vbNewLine & _
                " ・ソフトウェアのバージョンアップ" & vbNewLine & _
                " ・ウイルス対策ソフトのパターンファイル更新" & vbNewLine & _
                " ・コンテンツフィルタのパターンファイル更新", MsgBoxStyle.OkOnly, "テスト結果")
            Else
                ' A failure of test 1 alone still gets the message box; a failure in the
                ' TestResultOk2 chain gets only the NG label.
                If TestResultOk2 Then
                    MsgBox("portal.exampleに対するアクセスが禁止されているためにインターネットのご利用に制限が出る可能性がありますが、" & vbNewLine & _
                    "情報ＢＯＸをご利用いただくには問題ありません。以下の変更や更新により影響を受け動作に問題を生じる場合がありますのでご注意ください。" & vbNewLine & _
                    "・ネットワーク機器の更新（交換）" & vbNewLine & _
                    " ・ソフトウェアのバージョンアップ" & vbNewLine & _
                    " ・ウイルス対策ソフトのパターンファイル更新" & vbNewLine & _
                    " ・コンテンツフィルタのパターンファイル更新", MsgBoxStyle.OkOnly, "テスト結果")
                End If
            End If
            ' Re-enables the form only on this branch, which is the one that disabled it.
            Me.Enabled = True
            Application.DoEvents()
        End If
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            ' F12 disposes the form without saving, and returning True consumes the key.
            Case Keys.F12
                Me.Dispose()
                Return True
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Writes NET_syncFlg at once, since Set_icyuui reads the global rather than the checkbox.
    ''' </summary>
    Private Sub cb_UseLibsearch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_UseLibsearch.CheckedChanged
        If cb_UseLibsearch.Checked Then
            NET_syncFlg = 0
        Else
            NET_syncFlg = 1
        End If
        Set_icyuui()
        CheckSave()
    End Sub


    ''' <summary>
    ''' If library search is on, cb_test5 is forced checked and enabled; otherwise it is forced
    ''' unchecked and disabled, with a covering label shown. l_cyuui2 replaces l_cyuui1 only when
    ''' library search is on and any test is unchecked. The checkbox changes made here raise
    ''' cb_test5_CheckedChanged, which calls this method again.
    ''' </summary>
    Private Sub Set_icyuui()
        If icyuui_flg Then
            If NET_syncFlg = 0 Then
                cb_test5.Checked = True
                cb_test5.Enabled = True
                l_Non_cb_test5.Visible = False
            Else
                cb_test5.Checked = False
                cb_test5.Enabled = False
                l_Non_cb_test5.Visible = True
                l_Non_cb_test5.BringToFront()
            End If
            ' Not binds tighter than Or, so each checkbox is negated on its own.
            If Not cb_test1.Checked Or Not cb_test2.Checked Or Not cb_test3.Checked Or Not cb_test4.Checked Or Not cb_test5.Checked Then
                If cb_UseLibsearch.Checked Then
                    l_cyuui1.Visible = False
                    l_cyuui2.Visible = True
                    Application.DoEvents()
                    Exit Sub
                End If
            End If
            l_cyuui1.Visible = True
            l_cyuui2.Visible = False
            Application.DoEvents()
        End If
    End Sub

    Private Sub cb_test1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test1.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub cb_test2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test2.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub cb_test3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test3.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub cb_test4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test4.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub cb_test5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test5.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub Sys700_10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control returned by DebugVerDisp when the form loads.
        Me.Controls.Add(DebugVerDisp())
    End Sub
End Class
