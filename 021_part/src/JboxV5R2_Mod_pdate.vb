' A dialog for editing a publication date, either as era/year/month/day fields or as free text,
' toggled by two check boxes that act as a radio pair. The caller sets j23_pdate_w and
' j23_pymd_reki and then calls Init2. Init2 parses that text with get_pdate, and dsp_pdate uses
' the result to pick the mode and fill the fields. On OK, bt_ModGo rebuilds the text from the
' fields, re-parses it to validate it, stores it and sets ModData. get_pdate is the shared parser
' that writes every j23_pymd_* field.
Imports VB = Microsoft.VisualBasic
Imports System.Text.RegularExpressions

Public Class JboxV5R2_Mod_pdate
    Inherits System.Windows.Forms.Form
    Public j23_pdate_w As String = ""   '-- 入力中の場合は画面表示
    Public j23_pymd_w As String = ""    '-- 正規化して日付にした場合の表示
    ''' <summary>
    ''' Placeholder date until get_pdate succeeds; a failed parse leaves whatever date was held
    ''' before.
    ''' </summary>
    Friend j23_pymd_date As Date = #1/1/1799#
    ''' <summary>
    ''' Precision found by get_pdate: 3 is year/month/day, 2 is year/month, 1 is year only and -1 is
    ''' unparsed; dsp_pdate shows standard mode only for 1 to 3.
    ''' </summary>
    Friend j23_pymd_type As Integer = -1
    ''' <summary>
    ''' Index into pdate_reki, with 0 for Western years and 1 to 4 for the eras handled in
    ''' dsp_pdate_yy; get_pdate resets it from the text's leading letter.
    ''' </summary>
    Friend j23_pymd_reki As Integer = 0
    ''' <summary>
    ''' Stays False unless OK passes validation, so the caller can tell an accepted edit from a
    ''' cancel.
    ''' </summary>
    Public ModData As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub Init2()
        '----- 表示処理
        pdate_reki.SelectedIndex = j23_pymd_reki
        pdate_any.Text = j23_pdate_w
        ' get_pdate must run before dsp_pdate, because dsp_pdate reads only the type, date and era
        ' that the parse leaves behind.
        get_pdate(j23_pdate_w)
        dsp_pdate(j23_pdate_w)
    End Sub

    '-- 標準形式チェック
    Private Sub cb_pdate_tn_CheckedClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_pdate_tn.Click
        ' Forcing Checked back to True keeps this box ticked when the user clicks it while it is
        ' already ticked, so one mode is always selected.
        cb_pdate_tn.Checked = True
        cb_pdate_ta.Checked = False
        sel_b_pdate_tn()
    End Sub

    '-- 任意形式クリック
    Private Sub cb_pdate_ta_CheckedClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_pdate_ta.Click
        cb_pdate_ta.Checked = True
        cb_pdate_tn.Checked = False
        sel_b_pdate_ta()
    End Sub

    Private Sub dsp_pdate(ByVal pdate_w As String)
        '--------------------------------------ｘｘｘＭＯＤ
        '-- 標準日付関連
        Select Case j23_pymd_type
            ' Month and day are shown without leading zeros, and fields beyond the parsed
            ' precision are blanked; a type 2 date of 1950/03/01 shows year 1950, month 3 and an
            ' empty day.
            Case 1
                sel_b_pdate_tn()
                pdate_reki.SelectedIndex = j23_pymd_reki
                pdate_yy.Text = dsp_pdate_yy(j23_pymd_reki, j23_pymd_date)
                pdate_mm.Text = ""
                pdate_dd.Text = ""
            Case 2
                sel_b_pdate_tn()
                pdate_reki.SelectedIndex = j23_pymd_reki
                pdate_yy.Text = dsp_pdate_yy(j23_pymd_reki, j23_pymd_date)
                pdate_mm.Text = j23_pymd_date.Month.ToString
                pdate_dd.Text = ""
            Case 3
                sel_b_pdate_tn()
                pdate_reki.SelectedIndex = j23_pymd_reki
                pdate_yy.Text = dsp_pdate_yy(j23_pymd_reki, j23_pymd_date)
                pdate_mm.Text = j23_pymd_date.Month.ToString
                pdate_dd.Text = j23_pymd_date.Day.ToString
            Case Else
                sel_b_pdate_ta()
                pdate_reki.SelectedIndex = j23_pymd_reki
                pdate_yy.Text = ""
                pdate_mm.Text = ""
                pdate_dd.Text = ""
        End Select
    End Sub

    Private Function dsp_pdate_yy(ByVal pdate_reki As Integer, ByVal pdate_date As Date) As String
        Dim pdate_yy As String = ""
        ' The era year is the Gregorian year minus the year before that era's first year; for
        ' example, 1989 under index 4 gives 1989 - 1988 = 1. Any other index returns an empty
        ' string.
        Select Case pdate_reki     '-- 0:西暦 1:明治 2:大正 3:昭和 4:平成
            Case 0
                pdate_yy = j23_pymd_date.Year.ToString
            Case 1
                pdate_yy = (j23_pymd_date.Year - 1867).ToString
            Case 2
                pdate_yy = (j23_pymd_date.Year - 1911).ToString
            Case 3
                pdate_yy = (j23_pymd_date.Year - 1925).ToString
            Case 4
                pdate_yy = (j23_pymd_date.Year - 1988).ToString
        End Select

        Return pdate_yy
    End Function

    '-- 標準出版年に決定
    Private Sub sel_b_pdate_tn()
        cb_pdate_tn.Checked = True
        cb_pdate_ta.Checked = False
        '-- 選択されない分は淡色に表示する
        pdate_reki.Enabled = True        '"標準形式
        pdate_yy.Enabled = True
        pdate_mm.Enabled = True
        pdate_dd.Enabled = True
        pdate_any.Enabled = False         '"任意形式
    End Sub

    '-- 任意出版年に決定
    Private Sub sel_b_pdate_ta()
        '-- 選択されない分は淡色に表示する
        cb_pdate_tn.Checked = False
        cb_pdate_ta.Checked = True
        pdate_reki.Enabled = False        '"標準形式
        pdate_yy.Enabled = False
        pdate_mm.Enabled = False
        pdate_dd.Enabled = False
        pdate_any.Enabled = True          '"任意形式
    End Sub

    Private Sub bt_ModGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ModGo.Click
        Dim work_date As String = ""
        If cb_pdate_tn.Checked = True Then         '--標準形式が選択されていた場合
            ' An empty year field clears both stored values and still closes as a modification.
            If pdate_yy.Text.Length > 0 Then '-- 年が入っていることを確認
                '-- 元号の確認 
                If pdate_reki.SelectedIndex > 0 Then
                    ' The era name is prefixed only for indexes above 0, so era 4 with year 3 and
                    ' month 4 builds "平成3/4", while Western input builds plain "2000/1/2".
                    work_date = work_date & pdate_reki.Text
                End If
                work_date = work_date & pdate_yy.Text
                '---------------------------------------2020/06/21 
                '-- 月の確認  暦と日付の間に / を補正する
                If pdate_mm.Text.Length > 0 Then
                    work_date = work_date & "/" & pdate_mm.Text
                    '-- 日の確認  月と日の間に / を補正する
                    If pdate_dd.Text.Length > 0 Then
                        work_date = work_date & "/" & pdate_dd.Text
                    End If
                End If

                '----変換した値を確認
                get_pdate(work_date)

                '-- 変換した値が使用可能なものでなければ終了
                If j23_pymd_type < 0 Then
                    '-- メッセージを表示
                    MsgBox("日付の値に問題があります。修正して下さい。", , "日付入力")
                    ' The dialog stays open on invalid input, and ModData remains False.
                    Exit Sub
                End If
                '-- 画面で入力されたままの形で格納
                j23_pdate_w = work_date
            Else
                j23_pdate_w = ""
                j23_pymd_w = ""
            End If
        Else               '--任意形式が選択されていた場合
            ' Free text is stored verbatim without any parsing.
            j23_pdate_w = pdate_any.Text
            j23_pymd_w = ""      '-- 正規化した日付は空
        End If
        ModData = True
        Me.Close()
    End Sub

    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        ' Closes with ModData still False, so the caller keeps its own value.
        Me.Close()
    End Sub

    Private Sub get_pdate(ByVal pdate_w As String)
        Dim m As Match
        Dim pymd_work As String

        '-- 入力チェック   2000/01/01		20000101	195001	h50/01/01	S003/02/03
        '-- 半角へ変換
        pymd_work = StrConv(pdate_w, vbNarrow)
        pymd_work = Replace(pymd_work, " ", "")
        pymd_work = Replace(pymd_work, ".", "/")
        pymd_work = Replace(pymd_work, ",", "/")
        ' "西暦/" collapses to nothing, so "西暦/2000/1/1" becomes "2000/1/1".
        pymd_work = Replace(pymd_work, "西暦", "_")
        '-- "_"は 西暦表現に置換
        pymd_work = Replace(pymd_work, "_/", "")
        j23_pymd_reki = 0
        '-- 明治の表現を"M"に
        pymd_work = Replace(pymd_work, "明治", "M")
        ' Full era names are replaced before single characters so that no stray second character
        ' is left behind, and the slash after the letter is dropped to fit the regex.
        pymd_work = Replace(pymd_work, "明", "M")
        pymd_work = Replace(pymd_work, "M/", "M")
        '-- 大正の表現を"T"に
        pymd_work = Replace(pymd_work, "大正", "T")
        pymd_work = Replace(pymd_work, "大", "T")
        pymd_work = Replace(pymd_work, "T/", "T")
        '-- 昭和の表現を"S"に
        pymd_work = Replace(pymd_work, "昭和", "S")
        pymd_work = Replace(pymd_work, "昭", "S")
        pymd_work = Replace(pymd_work, "S/", "S")
        '-- 平成の表現を"H"に
        pymd_work = Replace(pymd_work, "平成", "H")
        pymd_work = Replace(pymd_work, "平", "H")
        pymd_work = Replace(pymd_work, "H/", "H")
        '-- "/"を削除
        If VB.Mid$(pymd_work, 1, 1) = "/" Then
            pymd_work = VB.Mid$(pymd_work, 2)
        End If
        ' The appended space keeps Mid$ well defined on an empty string; a text with no era letter
        ' keeps index 0.
        If VB.Mid$(pymd_work & " ", 1, 1) = "M" Then
            j23_pymd_reki = 1
        End If
        If VB.Mid$(pymd_work & " ", 1, 1) = "T" Then
            j23_pymd_reki = 2
        End If
        If VB.Mid$(pymd_work & " ", 1, 1) = "S" Then
            j23_pymd_reki = 3
        End If
        If VB.Mid$(pymd_work & " ", 1, 1) = "H" Then
            j23_pymd_reki = 4
        End If

        '-- 初期化
        j23_pymd_type = -1
        If pymd_work = Nothing Then pymd_work = ""

        '-- 年月日
        m = Regex.Match(pymd_work, "^([MTSH]?)(\d+)/(\d+)/(\d+)$")
        If m.Success() AndAlso IsDate(pymd_work) Then
            j23_pymd_type = 3
            j23_pymd_date = CDate(pymd_work)
        Else
            '-- 年月
            m = Regex.Match(pymd_work, "^([MTSH]?)(\d+)/(\d+)$")
            If m.Success() AndAlso IsDate(pymd_work & "/1") Then
                j23_pymd_type = 2
                j23_pymd_date = CDate(pymd_work & "/1")
            Else
                '-- 年
                m = Regex.Match(pymd_work, "^([MTSH]?)(\d+)$")
                If m.Success() AndAlso IsDate(pymd_work & "/1/1") Then
                    j23_pymd_type = 1
                    j23_pymd_date = CDate(pymd_work & "/1/1")
                End If
            End If
        End If

        ' The date is formatted even after a failed parse, so it then repeats the previous date.
        j23_pymd_w = j23_pymd_date.ToString("yyyy/MM/dd")
    End Sub
End Class
