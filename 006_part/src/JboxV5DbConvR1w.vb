' Runs a Windows Forms data-conversion window. After building the designer controls, its
' constructor reads the command line into ExecCode, sets the connection strings for the jbox and
' jboxv2 databases, asks SQL Server where the jboxv2 data file lives, and records the startup
' folder. The other private functions are pure helpers: width conversion with truncation,
' digit-only integer parsing, a money-to-hundredths conversion, a search-key normaliser driven by
' an ordered replacement table, and ISBN-10/ISBN-13 check-digit recomputation. Init2 must set
' Sql_Cons_jboxv2 before it calls GetJboxV5R2_DbPath, because that query opens its connection from
' that field.
Imports System.Data.SqlClient

Partial Public Class JboxV5DbConvR1w
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Besides 0 and -1, this holds -2 when the third command-line argument is not numeric, or
    ''' otherwise whatever numeric code that argument carries.
    ''' </summary>
    Private ExecCode As Integer = 0                        ' 0:通常 -1:エラー
    Private Sql_Cons_jboxv1 As String = ""
    Private Sql_Cons_jboxv2 As String = ""
    Private DbPath As String = ""


#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        '
        ' Windows フォーム デザイナでは、このコールが必要です。
        '
        InitializeComponent()

        ' Runs after InitializeComponent and after the field initializers, so RsPath and the
        ' connection fields already hold their defaults when Init2 overwrites them.
        Init2()

    End Sub

    'フォームは Dispose をオーバーライドしておのおのの後処理を行うためにコンポーネントの一覧をクリーニングします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProgPnl As System.Windows.Forms.Panel
    Friend WithEvents ProgPnl_lb_ProgData As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_lb_ProgFile As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_lb_cancel As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_bt_can As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5DbConvR1w))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ProgPnl = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ProgPnl_lb_cancel = New System.Windows.Forms.Label()
        Me.ProgPnl_bt_can = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgPnl_lb_ProgData = New System.Windows.Forms.Label()
        Me.ProgPnl_lb_ProgFile = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ProgPnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(376, 40)
        Me.Label5.TabIndex = 117
        Me.Label5.Text = "情報ＢＯＸＶ５Ｒ１データ変換"
        '
        'ProgPnl
        '
        Me.ProgPnl.BackColor = System.Drawing.SystemColors.Control
        Me.ProgPnl.Controls.Add(Me.Label2)
        Me.ProgPnl.Controls.Add(Me.ProgPnl_lb_cancel)
        Me.ProgPnl.Controls.Add(Me.ProgPnl_bt_can)
        Me.ProgPnl.Controls.Add(Me.Label1)
        Me.ProgPnl.Controls.Add(Me.ProgPnl_lb_ProgData)
        Me.ProgPnl.Controls.Add(Me.ProgPnl_lb_ProgFile)
        Me.ProgPnl.Controls.Add(Me.Label3)
        Me.ProgPnl.Location = New System.Drawing.Point(40, 48)
        Me.ProgPnl.Name = "ProgPnl"
        Me.ProgPnl.Size = New System.Drawing.Size(416, 125)
        Me.ProgPnl.TabIndex = 118
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 24)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "ファイル"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgPnl_lb_cancel
        '
        Me.ProgPnl_lb_cancel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ProgPnl_lb_cancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ProgPnl_lb_cancel.Location = New System.Drawing.Point(56, 80)
        Me.ProgPnl_lb_cancel.Name = "ProgPnl_lb_cancel"
        Me.ProgPnl_lb_cancel.Size = New System.Drawing.Size(144, 32)
        Me.ProgPnl_lb_cancel.TabIndex = 13
        Me.ProgPnl_lb_cancel.Text = "中断を受け付けましたしばらくお待ちください"
        Me.ProgPnl_lb_cancel.Visible = False
        '
        'ProgPnl_bt_can
        '
        Me.ProgPnl_bt_can.BackColor = System.Drawing.SystemColors.Control
        Me.ProgPnl_bt_can.Location = New System.Drawing.Point(328, 80)
        Me.ProgPnl_bt_can.Name = "ProgPnl_bt_can"
        Me.ProgPnl_bt_can.Size = New System.Drawing.Size(72, 32)
        Me.ProgPnl_bt_can.TabIndex = 7
        Me.ProgPnl_bt_can.Text = "中断"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "データ変換進捗状況"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgPnl_lb_ProgData
        '
        Me.ProgPnl_lb_ProgData.Location = New System.Drawing.Point(136, 56)
        Me.ProgPnl_lb_ProgData.Name = "ProgPnl_lb_ProgData"
        Me.ProgPnl_lb_ProgData.Size = New System.Drawing.Size(264, 24)
        Me.ProgPnl_lb_ProgData.TabIndex = 12
        Me.ProgPnl_lb_ProgData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgPnl_lb_ProgFile
        '
        Me.ProgPnl_lb_ProgFile.Location = New System.Drawing.Point(136, 32)
        Me.ProgPnl_lb_ProgFile.Name = "ProgPnl_lb_ProgFile"
        Me.ProgPnl_lb_ProgFile.Size = New System.Drawing.Size(264, 24)
        Me.ProgPnl_lb_ProgFile.TabIndex = 11
        Me.ProgPnl_lb_ProgFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 24)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "ファイル内データ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'JboxV5DbConvR1w
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(504, 213)
        Me.Controls.Add(Me.ProgPnl)
        Me.Controls.Add(Me.Label5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "JboxV5DbConvR1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "情報ＢＯＸＶ５Ｒ１データ変換"
        Me.ProgPnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


#Region " 起動処理 "

    Private Sub Init2()
        ' Element 0 is the program path, so two elements mean one argument and three mean two.
        Dim cmds() As String = System.Environment.GetCommandLineArgs

        Sql_Cons_jboxv1 = DbConnectionStringLocalServerJboxv1()
        Sql_Cons_jboxv2 = DbConnectionStringLocalServerJboxv2()
        ' Must follow the two assignments above, since the query opens its connection from
        ' Sql_Cons_jboxv2.
        DbPath = GetJboxV5R2_DbPath() ' 変換元更新データファイルがある場所
        RsPath = Application.StartupPath

        ' The one-argument form accepts only the literal ConvertV5R1w and leaves ExecCode at 0;
        ' any other argument sets -1 and warns.
        If cmds.Length = 2 Then
            If cmds(1) = "ConvertV5R1w" Then
                ExecCode = 0
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If

        ElseIf cmds.Length = 3 Then
            ' 変換実行コードの取り出し
            If cmds(1) = "ConvertV5R1" Then
                Try
                    ' Text that CInt cannot convert lands in the Catch and gives -2, which keeps
                    ' it apart from the -1 used for a wrong keyword.
                    ExecCode = CInt(cmds(2))
                Catch ex As Exception
                    ExecCode = -2
                End Try
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If

        Else
            ' Reached with no arguments or with more than two.
            ExecCode = -1
            MsgBox("このプログラムは単体で起動できません。", MsgBoxStyle.OkOnly, "データベース変換")
        End If

    End Sub

#End Region


    Private DbName As String = "jbox"

    Private RsPath As String = ""
    Private RsFileCv As String = "JboxV1Conv.res"


    Private ProgPnl_Break As Boolean = False

    ''' <summary>
    ''' Widens the text, then keeps at most the first l characters; Mid returns the whole string
    ''' when it is shorter than l. Null and empty input both give an empty string without calling
    ''' the conversion.
    ''' </summary>
    Private Function StrToZenkakuL(ByVal in_str As String, ByVal l As Integer) As String
        If in_str Is Nothing Then Return ""
        If in_str.Length = 0 Then Return ""
        Return Mid(JboxV5DbConvR1wLib0.CvStrConv(in_str, VbStrConv.Wide), 1, l)
    End Function

    Private ChrHsq As String = "'"
    Private ChrZsq As String = "’"

    Private ChrHdq As String = """"
    ''' <summary>
    ''' Computed once, at field initialisation, from the half-width double quote.
    ''' </summary>
    Private ChrZdq As String = JboxV5DbConvR1wLib0.CvStrConv(ChrHdq, VbStrConv.Wide)

    ''' <summary>
    ''' Narrows the text, swaps half-width single and double quotes for full-width ones, then
    ''' truncates to l characters. Because the replacement follows the narrow conversion, any quote
    ''' that conversion outputs is replaced too; because truncation comes last, l counts characters
    ''' of the final string.
    ''' </summary>
    Private Function StrToHankaku2L(ByVal in_str As String, ByVal l As Integer) As String

        If in_str Is Nothing Then Return ""
        If in_str.Length = 0 Then Return ""

        Dim str As String

        str = JboxV5DbConvR1wLib0.CvStrConv(in_str, VbStrConv.Narrow)

        ' シングルクオート、ダブルクオートは全角にする
        str = Replace(str, ChrHsq, ChrZsq)
        str = Replace(str, ChrHdq, ChrZdq)

        Return Mid(str, 1, l)

    End Function

    ''' <summary>
    ''' Same as StrToHankaku2L but without the quote replacement, so quotes stay half-width.
    ''' </summary>
    Private Function StrToHankakuL(ByVal in_str As String, ByVal l As Integer) As String
        If in_str Is Nothing Then Return ""
        If in_str.Length = 0 Then Return ""
        Return Mid(JboxV5DbConvR1wLib0.CvStrConv(in_str, VbStrConv.Narrow), 1, l)
    End Function

    Private Function StrL(ByVal in_str As String, ByVal l As Integer) As String
        ' In VB, = Nothing on a String is also true for an empty string, so this one test already
        ' returns empty for both null and empty input.
        If in_str = Nothing Then Return ""
        If in_str.Length = 0 Then Return ""
        Return Mid(in_str, 1, l)
    End Function

    ''' <summary>
    ''' Keeps only the digits, so signs, commas and decimal points are dropped: "-1,234.5" becomes
    ''' "12345" and returns 12345, never a negative number.
    ''' </summary>
    Private Function StrToInteger(ByVal in_str As String) As Integer

        Dim val As String

        If in_str Is Nothing Then
            in_str = ""
        End If

        val = System.Text.RegularExpressions.Regex.Replace(in_str, "[^0-9]", "")    ' 数字以外を除去 &  取り込み
        If val.Length < 1 Then val = "0"                                            ' 0の補完
        ' At most eight digits keep the value below 100,000,000, well within Integer range, so
        ' CInt cannot overflow; "1234567890" gives 12345678.
        If val.Length > 8 Then val = val.Substring(0, 8)                            ' 長さ調整
        StrToInteger = CInt(val)

    End Function

    Private Function MnyToInt100(ByVal mny As Single) As Integer
        ' Assigning the Single product to an Integer rounds it (to even on an exact half), so
        ' 12.34 gives 1234 even when the Single product is not exact; a result beyond Integer
        ' range raises an overflow.
        MnyToInt100 = mny * 100   ' 単位変換
    End Function

    Private Function CnvSrchKeyL(ByVal in_str As String, ByVal l As Integer) As String
        ' CnvSrchKey never returns Nothing, so reading Length is safe; truncation happens after
        ' normalisation, so l counts normalised characters.
        in_str = CnvSrchKey(in_str)
        If in_str.Length = 0 Then Return ""
        Return Mid(in_str, 1, l)
    End Function

    ''' <summary>
    ''' Builds a search key: the text is widened and turned to katakana, then run through cnvtbl,
    ''' whose even indexes hold the text to find and whose odd indexes hold its replacement.
    ''' </summary>
    Private Function CnvSrchKey(ByVal in_str As String) As String

        Dim i As Integer
        Dim cnvtbl() As String
        Dim str As String

        ReDim cnvtbl(117)
        ' Pairs 0 to 41 delete spaces and punctuation, including the long-vowel mark, and map the
        ' ideographic full stop to a full-width period.
        cnvtbl(0) = "　" : cnvtbl(1) = ""
        cnvtbl(2) = "，" : cnvtbl(3) = ""
        cnvtbl(4) = "＞" : cnvtbl(5) = ""
        cnvtbl(6) = "＝" : cnvtbl(7) = ""
        cnvtbl(8) = "＜" : cnvtbl(9) = ""
        cnvtbl(10) = "＃" : cnvtbl(11) = ""
        cnvtbl(12) = "「" : cnvtbl(13) = ""
        cnvtbl(14) = "」" : cnvtbl(15) = ""
        cnvtbl(16) = "、" : cnvtbl(17) = ""
        cnvtbl(18) = "（" : cnvtbl(19) = ""
        cnvtbl(20) = "）" : cnvtbl(21) = ""
        cnvtbl(22) = "！" : cnvtbl(23) = ""
        cnvtbl(24) = "？" : cnvtbl(25) = ""
        cnvtbl(26) = "／" : cnvtbl(27) = ""
        cnvtbl(28) = "＊" : cnvtbl(29) = ""
        cnvtbl(30) = "・" : cnvtbl(31) = ""
        cnvtbl(32) = "～" : cnvtbl(33) = ""
        cnvtbl(34) = "＿" : cnvtbl(35) = ""
        cnvtbl(36) = "－" : cnvtbl(37) = ""
        cnvtbl(38) = "ー" : cnvtbl(39) = ""
        cnvtbl(40) = "。" : cnvtbl(41) = "．"

        cnvtbl(42) = "ヂ" : cnvtbl(43) = "ジ"
        cnvtbl(44) = "ヅ" : cnvtbl(45) = "ズ"
        ' The two-character ヴ sequences must come before the lone ヴ: in the other order, ヴァ would
        ' become ブァ and then ブア instead of バ.
        cnvtbl(46) = "ヴァ" : cnvtbl(47) = "バ"
        cnvtbl(48) = "ヴィ" : cnvtbl(49) = "ビ"
        cnvtbl(50) = "ヴェ" : cnvtbl(51) = "ベ"
        cnvtbl(52) = "ヴォ" : cnvtbl(53) = "ボ"
        cnvtbl(54) = "ヴ" : cnvtbl(55) = "ブ"

        ' Circled numbers become full-width digits, with ⑩ to ⑳ written as two digits.
        cnvtbl(56) = "①" : cnvtbl(57) = "１"
        cnvtbl(58) = "②" : cnvtbl(59) = "２"
        cnvtbl(60) = "③" : cnvtbl(61) = "３"
        cnvtbl(62) = "④" : cnvtbl(63) = "４"
        cnvtbl(64) = "⑤" : cnvtbl(65) = "５"
        cnvtbl(66) = "⑥" : cnvtbl(67) = "６"
        cnvtbl(68) = "⑦" : cnvtbl(69) = "７"
        cnvtbl(70) = "⑧" : cnvtbl(71) = "８"
        cnvtbl(72) = "⑨" : cnvtbl(73) = "９"
        cnvtbl(74) = "⑩" : cnvtbl(75) = "１０"
        cnvtbl(76) = "⑪" : cnvtbl(77) = "１１"
        cnvtbl(78) = "⑫" : cnvtbl(79) = "１２"
        cnvtbl(80) = "⑬" : cnvtbl(81) = "１３"
        cnvtbl(82) = "⑭" : cnvtbl(83) = "１４"
        cnvtbl(84) = "⑮" : cnvtbl(85) = "１５"
        cnvtbl(86) = "⑯" : cnvtbl(87) = "１６"
        cnvtbl(88) = "⑰" : cnvtbl(89) = "１７"
        cnvtbl(90) = "⑱" : cnvtbl(91) = "１８"
        cnvtbl(92) = "⑲" : cnvtbl(93) = "１９"
        cnvtbl(94) = "⑳" : cnvtbl(95) = "２０"

        ' Small kana fold to their full-size forms, so that, for example, ッ and ツ give the same
        ' key.
        cnvtbl(96) = "ァ" : cnvtbl(97) = "ア"
        cnvtbl(98) = "ィ" : cnvtbl(99) = "イ"
        cnvtbl(100) = "ゥ" : cnvtbl(101) = "ウ"
        cnvtbl(102) = "ェ" : cnvtbl(103) = "エ"
        cnvtbl(104) = "ォ" : cnvtbl(105) = "オ"

        cnvtbl(106) = "ッ" : cnvtbl(107) = "ツ"
        cnvtbl(108) = "ャ" : cnvtbl(109) = "ヤ"
        cnvtbl(110) = "ュ" : cnvtbl(111) = "ユ"
        cnvtbl(112) = "ョ" : cnvtbl(113) = "ヨ"

        ' Every ハ becomes ワ and every ヲ becomes オ, wherever they appear in the text.
        cnvtbl(114) = "ハ" : cnvtbl(115) = "ワ"
        cnvtbl(116) = "ヲ" : cnvtbl(117) = "オ"

        str = JboxV5DbConvR1wLib0.CvStrConv(JboxV5DbConvR1wLib0.CvStrConv(in_str, VbStrConv.Wide), VbStrConv.Katakana)
        ' Steps by 2 over the even indexes, and each replacement works on the output of the
        ' previous one, so table order matters. Example: "ヴァイオリン（新版）" loses its brackets at pairs
        ' 18 and 20, then ヴァ becomes バ, giving "バイオリン新版".
        For i = 0 To cnvtbl.Length - 2 Step 2
            str = Replace(str, cnvtbl(i), cnvtbl(i + 1))
        Next

        ' Guarantees a non-Nothing result, which CnvSrchKeyL relies on.
        If str Is Nothing Then
            str = ""
        End If
        CnvSrchKey = str

    End Function


    ''' <summary>
    ''' Tries the ISBN-10 route first (9 or 10 digits), then the ISBN-13 route (12 or 13 digits).
    ''' The method that matches fills both outputs; if neither matches, both are cleared, which
    ''' overrides the stripped digits the helpers leave behind.
    ''' </summary>
    Private Function cal_isbn(ByRef isbn_in As String, ByRef isbn10out As String, ByRef isbn13out As String) As Boolean

        If cal_isbn10(isbn_in, isbn10out, isbn13out) Then
            Return True
        ElseIf cal_isbn13(isbn_in, isbn10out, isbn13out) Then
            Return True
        Else
            isbn10out = ""
            isbn13out = ""
            Return False
        End If

    End Function

    ''' <summary>
    ''' The tenth character is ignored and recomputed, so accepting 9 digits lets a trailing X
    ''' (stripped as a non-digit) still pass. Weights run from 10 down to 2; because Mod binds
    ''' tighter than minus, c1 is 11 − (w Mod 11), which ranges from 1 to 11, with 10 written as X
    ''' and 11 as 0. Example: 030640615 gives w = 130, 130 Mod 11 = 9, so c1 = 2.
    ''' </summary>
    Private Function cal_isbn10(ByRef isbn10in As String, ByRef isbn10out As String, ByRef isbn13out As String) As Boolean

        isbn10out = ""
        isbn13out = ""

        Dim val As String = System.Text.RegularExpressions.Regex.Replace(isbn10in, "[^0-9]", "")    ' 数字以外を除去 &  取り込み

        If val.Length = 9 Or val.Length = 10 Then
            Dim val10 As String = val.Substring(0, 9)
            Dim val13 As String = "978" & val10
            Dim j As Integer

            Dim w As Integer
            Dim c1 As String
            Dim c2 As String
            Dim wi As Integer

            w = 0

            For j = 0 To 8
                w = w + (10 - j) * CInt(val10.Substring(j, 1))
            Next j

            c1 = (11 - w Mod 11).ToString

            If c1 = "10" Then c1 = "X" ' isbn10
            If c1 = "11" Then c1 = "0" ' isbn13

            ' The ISBN-13 body is 978 plus the nine digits, and weights 3 and 1 alternate starting
            ' from its rightmost digit. 978030640615 gives w = 93, so c2 = 7 and the result is
            ' 9780306406157; a remainder of 0 would give 10, which is written as 0.
            w = 0
            wi = 3
            For j = 11 To 0 Step -1
                w = w + wi * CInt(val13.Substring(j, 1))
                If wi = 3 Then wi = 1 Else wi = 3
            Next j

            c2 = (10 - w Mod 10).ToString

            If c2 = "10" Then c2 = "0" ' isbn13

            isbn10out = val10 & c1
            isbn13out = val13 & c2
            Return True
        Else
            ' On failure the stripped digits are left in isbn10out.
            isbn10out = val
            Return False
        End If

    End Function

    ''' <summary>
    ''' Accepts 12 or 13 digits and recomputes the last digit rather than checking it. A 978 prefix
    ''' yields both forms from digits 4 to 12; a 979 prefix yields only the 13-digit form, leaving
    ''' isbn10out empty; any other prefix falls through to the final Return False with both outputs
    ''' empty.
    ''' </summary>
    Private Function cal_isbn13(ByRef isbn13in As String, ByRef isbn10out As String, ByRef isbn13out As String) As Boolean

        isbn10out = ""
        isbn13out = ""

        Dim val As String = System.Text.RegularExpressions.Regex.Replace(isbn13in, "[^0-9]", "")    ' 数字以外を除去 &  取り込み

        If val.Length = 12 Or val.Length = 13 Then

            If val.Substring(0, 3) = "978" Then

                Dim val10 As String = val.Substring(3, 9)
                Dim val13 As String = "978" & val10
                Dim j As Integer

                Dim w As Integer
                Dim c1 As String
                Dim c2 As String
                Dim wi As Integer

                w = 0

                For j = 0 To 8
                    w = w + (10 - j) * CInt(val10.Substring(j, 1))
                Next j

                c1 = (11 - w Mod 11).ToString

                If c1 = "10" Then c1 = "X" ' isbn10
                If c1 = "11" Then c1 = "0" ' isbn13

                w = 0
                wi = 3
                For j = 11 To 0 Step -1
                    w = w + wi * CInt(val13.Substring(j, 1))
                    If wi = 3 Then wi = 1 Else wi = 3
                Next j

                c2 = (10 - w Mod 10).ToString

                If c2 = "10" Then c2 = "0" ' isbn13

                isbn10out = val10 & c1
                isbn13out = val13 & c2
                Return True

            Else

                If val.Substring(0, 3) = "979" Then

                    Dim val10 As String = val.Substring(3, 9)
                    Dim val13 As String = "979" & val10
                    Dim j As Integer

                    Dim w As Integer = 0
                    Dim c2 As String
                    Dim wi As Integer

                    wi = 3
                    For j = 11 To 0 Step -1
                        w = w + wi * CInt(val13.Substring(j, 1))
                        If wi = 3 Then wi = 1 Else wi = 3
                    Next j

                    c2 = (10 - w Mod 10).ToString

                    If c2 = "10" Then c2 = "0" ' isbn13

                    isbn10out = ""
                    isbn13out = val13 & c2
                    Return True
                Else
                End If

            End If

        Else
            ' A wrong length leaves the stripped digits in isbn13out.
            isbn13out = val
            Return False
        End If

        Return False

    End Function

    ''' <summary>
    ''' sp_helpfile is the SQL Server system procedure that lists a database's files. The first
    ''' row's filename has "\jboxv2.mdf" removed to leave its folder, and a path without that text
    ''' comes back unchanged. No row gives an empty string, as does an error raised before the value
    ''' is read, which also shows the error message.
    ''' </summary>
    Private Function GetJboxV5R2_DbPath() As String
        Dim val As String = ""
        Dim cn As SqlConnection = Nothing
        Try

            cn = New SqlConnection(Sql_Cons_jboxv2)
            cn.Open()
            Dim sql As String = "sp_helpfile jboxv2"
            Dim cm As SqlCommand = New SqlCommand(sql, cn)
            Dim rd As SqlDataReader = cm.ExecuteReader()
            If rd.Read() Then
                val = Replace(rd.GetSqlString(rd.GetOrdinal("filename")).Value.Trim, "\jboxv2.mdf", "")
            End If
            rd.Close()
            cn.Close()
            cn.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
            If Not cn Is Nothing Then cn.Dispose()
        End Try
        Return val
    End Function

    ''' <summary>
    ''' SQL Server login on the local default instance with a 5-second connection timeout; Init2
    ''' stores the result in Sql_Cons_jboxv1.
    ''' </summary>
    Public Function DbConnectionStringLocalServerJboxv1() As String
        Return "user id=jbox;password=YOUR_PASSWORD;server=(local);Trusted_Connection=no;database=jbox;connection timeout=5"
    End Function

    ''' <summary>
    ''' Same settings for the jboxv2 database; Init2 stores the result in Sql_Cons_jboxv2, which
    ''' GetJboxV5R2_DbPath then uses.
    ''' </summary>
    Public Function DbConnectionStringLocalServerJboxv2() As String
        Return "user id=jboxv2;password=YOUR_PASSWORD;server=(local);Trusted_Connection=no;database=jboxv2;connection timeout=5"
    End Function


    ''' <summary>
    ''' Constructing the form runs Init2, so any parameter message box appears before the window is
    ''' shown.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New JboxV5DbConvR1w())
    End Sub

End Class
