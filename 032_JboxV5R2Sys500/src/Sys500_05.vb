' Windows form that imports users from a comma- or tab-separated text file into the m22_user
' table. ReadUserFile loads the file into the string grid RdDat. The header row or the column
' combo boxes map each file column to a user field. Every cell is then checked against the grade,
' class and group masters and against existing user codes, and rows without errors are inserted.
' Init2 must run first: it loads system values and masters, sizes the 1-based arrays and builds
' the scrolling grid of labels, buttons and combos. ReadUserFile and RecheckReadData both feed
' CheckUserData, which fills the per-cell codes ReDat and the per-row worst codes RrDat that
' DispUserFile paints; AddUser1Go runs the same CheckData again to build each INSERT.
' ScrlBar_Active is shared by the scroll, combo and delete handlers, and the overwrite checkbox
' with its random four-digit confirmation decides whether duplicate codes are errors or are
' deleted before insert.
Option Explicit On 

Imports JboxV5R2_Lib.JboxV5R2_ConfigIO

Public Class Sys500_05

#Region "定数"
    ''' <summary>
    ''' 登録年度１の西暦を入れる。setup時に設定
    ''' </summary>
    ''' <remarks></remarks>
    Private EntranceDay1_yyyy As Integer = 1798
    ''' <summary>
    ''' 登録年度2の西暦を入れる。setup時に設定
    ''' </summary>
    ''' <remarks></remarks>
    Private EntranceDay2_yyyy As Integer = 2100

    ''' <summary>
    ''' 縦表示の10にしたいがサイズが均等サイズで確定できないため下の処理で自動調整が入る
    ''' </summary>
    ''' <remarks></remarks>
    Private DispCountMax As Integer = 10 ''縦表示= True の時の表示列数

    ''' <summary>
    ''' データの保存数，記録表示の最大行数！
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadCountMax As Integer = 2000

#End Region

#Region "大域変数"
    ''' <summary>
    ''' ファイルから読込んだ全数
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadDataCount As Integer = 0

    ''' <summary>
    ''' エラーの件数
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadDataError As Integer = 0

    ''' <summary>
    ''' 削除の件数
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadDataDelete As Integer = 0

    ''' <summary>
    ''' Gap in pixels around and between every cell of both panels; all the layout arithmetic in
    ''' Make_Pnls adds it once per cell.
    ''' </summary>
    Private WakuWh As Integer = 1 '''表示枠の幅
#End Region

    ''' <summary>
    ''' 取込んだデータのうち実際に表示してる列数
    ''' </summary>
    ''' <remarks></remarks>
    Private DispDivCount As Integer = 6

    ''' <summary>
    ''' 取込み項目（列数）の最大数，不定なのでこの数（ReadDivMax =20）とする
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadDivMax As Integer = 20 ''最大61

#Region "選択肢項目の設定"
    ''' <summary>
    ''' 表示１は取込ファイルのヘッダが日本語
    ''' </summary>
    ''' <remarks></remarks>
    Private TagType1() As String = {"", "利用者コード", "利用者名", "利用者名ヨミ", "学年", "クラス", "出席番号", "性別", "利用者グループ", "備考"}

    ''' <summary>
    ''' 表示２は別の表現
    ''' </summary>
    ''' <remarks></remarks>
    Private TagType2() As String = {"", "利用者番号", "名前", "利用者ヨミ", "年", "組", "番号", "性", "利用者権限", "備考"}

    ''' <summary>
    ''' 別の表現
    ''' </summary>
    ''' <remarks></remarks>
    Private TagType3() As String = {"", "利用番号", "氏名", "名前ヨミ", "年", "組", "番号", "性", "権限", "備考"}

    ''' <summary>
    ''' 取込データとして受付可能な項目
    ''' </summary>
    ''' <remarks></remarks>
    Private TagType4() As String = {"", "ｍ２２＿ｃｏｄｅ", "ｍ２２＿ｎａｍｅ", "ｍ２２＿ｎａｍｅｙ", "ｍ２２＿ｍ０１＿ｃｏｄｅ", "ｍ２２＿ｍ０２＿ｃｏｄｅ", "ｍ２２＿ｎｕｍｂｅｒ", "ｍ２２＿ｓｅｘ", "ｍ２２＿ｍ１４＿ｃｏｄｅ", "ｍ２２＿ｉｎｆｏ"}
#End Region

#Region "利用者統合処理"
    ''' <summary>
    ''' 利用者のタグNo必要数
    ''' </summary>
    ''' <remarks></remarks>
    Private tagDefN() As Integer
    ''' <summary>
    ''' 利用者情報タグの必要数
    ''' </summary>
    ''' <remarks></remarks>
    Private tagDefC As Integer = 6

#End Region

#Region "コントロール"
    ''' <summary>
    ''' One combo per visible column, used from index 1 to DispDivCount; each Tag holds its screen
    ''' column, so the handler can add the horizontal scroll offset.
    ''' </summary>
    Private CbDtt() As ComboBox '''データ種類
    ''' <summary>
    ''' Row-number labels for the visible rows; DispUserFile rewrites their text with the data row
    ''' shown, and DispUserFile1 colours them by that row's worst check result.
    ''' </summary>
    Private LbNum() As Label '''番号枠
    ''' <summary>
    ''' Delete/restore buttons, one per visible row; the Tag is the screen row, which bt_Can_Click
    ''' turns into a data row.
    ''' </summary>
    Private BtCan() As Button '''番号お取消ボタン
    ''' <summary>
    ''' Indexed (screen column, screen row), both from 1; the text shown comes from RdDat at the
    ''' same position shifted by the two scroll bar values.
    ''' </summary>
    Private LbDat(,) As Label ''データ表示枠（配列はX,Y の順で、XはDispDivCount + 1, YはDispCountMax + 1) 配列はRdDatを利用
#End Region

#Region "保持データ"
    ''' <summary>
    ''' 選択肢の項番（選択種類-1項目多い）を格納
    ''' </summary>
    ''' <remarks></remarks>
    Private CbDat() As Integer
    ''' <summary>
    ''' データをとりあえず全部収容して、画面に表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private RdDat(,) As String ''データは文字列で収容しておく
    ''' <summary>
    '''エラーチェック結果
    ''' </summary>
    ''' <remarks></remarks>
    Private ReDat(,) As Integer ''ReDat = 0:OK、 =1:NG、 =2:ER
    ''' <summary>
    ''' エラーチェック結果を１行の代表値としてだす（最悪の代表とする）
    ''' </summary>
    ''' <remarks></remarks>
    Private RrDat() As Integer
    ''' <summary>
    ''' 削除フラグを立てる
    ''' </summary>
    ''' <remarks></remarks>
    Private RfDat() As Integer ''=1 の時、削除表示にする。使ってもらわない（利用者は登録しない）

#End Region

#Region "マスタ情報"
    ''' <summary>
    ''' Grade master rows held from index 1 to lc_m01_NMAX; a numeric grade cell is matched against
    ''' lc_m01_impn, and lc_m01_code is what gets stored.
    ''' </summary>
    Private lc_m01_code() As Integer
    Private lc_m01_name() As String
    Private lc_m01_impn() As Integer
    Private lc_m01_NMAX As Integer = 0
    ''' <summary>
    ''' Class master rows held from index 1; a numeric class cell is matched directly against
    ''' lc_m02_code.
    ''' </summary>
    Private lc_m02_code() As Integer
    Private lc_m02_name() As String
    Private lc_m02_NMAX As Integer = 0
    ''' <summary>
    ''' Group master rows held from index 0, so lc_m14_NMAX is the last index rather than the count,
    ''' unlike the two masters above.
    ''' </summary>
    Private lc_m14_code() As Integer
    Private lc_m14_name() As String
    Private lc_m14_NMAX As Integer = 0
#End Region

    ''' <summary>
    ''' スクロール処理中フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private ScrlBar_Active As Boolean = False

    ''' <summary>
    ''' 選択肢の項目設定を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Setup_CbDat()
        Dim i1 As Integer

        ''' <summary>
        ''' とりあえず全てブランク０のまま
        ''' </summary>
        ''' <remarks></remarks>
        For i1 = 1 To ReadDivMax ''1から始まって、０はブランクop
            ' Index 0 is left untouched. Each file column starts as 0, the blank entry of the
            ' TagType lists, until the header row or a combo selection sets it.
            CbDat(i1) = 0 ''=0,nullではブランク
        Next

    End Sub

    ''' <summary>
    ''' 表示枠の数を決定
    '''   表示数の決定、一部Control配列の初期値設定を行う 
    '''   最後にControl配列の実体の生成を行う
    ''' ここで行うこと！
    ''' * 表示枠の初期生成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Make_Pnls()
        Dim wkOb As Button ''削除ボタン

        Dim CbDti As ComboBox ''
        Dim i1 As Integer

        ''' <summary>
        ''' 列数に関する変数
        ''' </summary>
        ''' <remarks></remarks>
        Dim DiYw As Integer, i2 As Integer, CbDthw As Label, LbNmhw As Label

        ''' <summary>
        ''' 行数に関する変数
        ''' </summary>
        ''' <remarks></remarks>
        Dim DiXw As Integer, Ttl_NumHw As Integer

        ''' <summary>
        ''' 枠を繰り返し計算するときの行数に関する変数
        ''' </summary>
        ''' <remarks></remarks>
        Dim Ttl_NumGoHw As Integer

        ' Worked example of the two sizes below. With Pnl_Lft.Height 300, WakuWh 1 and
        ' Ttl_Num.Height 20, (300-1)\21 = 14 rows fit, less 1 for the combo header row, so
        ' DispCountMax = 13. With Pnl_Rgh.Width 600 and six columns, 599\6 = 99, less 1 gives a
        ' column width DiYw of 98, because \ binds tighter than the subtraction.
        Dim Can_W As Integer

        '' 表示可能枠数を計算　'高さ
        DispCountMax = ((Pnl_Lft.Height) - (WakuWh)) \ ((Ttl_Num.Height) + (WakuWh)) - 1

        ''' <summary>
        ''' 横幅の計算していく
        ''' </summary>
        ''' <remarks></remarks>
        DiYw = ((Pnl_Rgh.Width) - (WakuWh)) \ DispDivCount - WakuWh '''一領域の値


        ''' <summary>
        ''' 選択枠の定義
        ''' </summary>
        ''' <remarks></remarks>
        ReDim CbDtt(DispDivCount) ''選択部分
        ' The control arrays are sized to the computed counts and used from index 1; changing
        ' DispDivCount or the designer panel sizes changes every loop bound that reads them.
        ReDim LbNum(DispCountMax) ''番号部分
        ReDim BtCan(DispCountMax) ''削除ボタン部分
        ReDim LbDat(DispDivCount, DispCountMax) ''データ部分

        ' Row-number labels sit one gap from the left edge of Pnl_Lft, and the delete buttons
        ' start at Can_W, just right of those labels.
        Ttl_NumGoHw = WakuWh
        Can_W = Ttl_NumGoHw + WakuWh + (Ttl_Num.Width)

        '''Pnl_Lftの大きさ
        Pnl_Lft.Height = (WakuWh + (DispCountMax + 1) * (Ttl_Num.Height + WakuWh))
        ' The left panel is resized to exactly the rows that fit, and the right panel takes the
        ' same height so rows line up across both panels.
        Pnl_Lft.Width = Can_W + (Btn_Can.Width) + WakuWh

        ''' Pnl_Rghの大きさ
        Pnl_Rgh.Height = Pnl_Lft.Height
        ' The width is rebuilt from whole cells: with DiYw 98 and six columns, 1 + 99 * 6 = 595
        ' pixels, which can be a little narrower than the designer width.
        Pnl_Rgh.Width = WakuWh + (WakuWh + DiYw) * DispDivCount


        '''Pnl_Rghの位置
        Pnl_Rgh.Location = New Point((Pnl_Lft.Location.X + Pnl_Lft.Width), Pnl_Lft.Location.Y) ''原点からPnl_Lftの幅、高さは下と一緒


        ' Header row 0 of the right panel: one combo per visible column, each listing the TagType1
        ' field names, whose positions are the type codes CheckData switches on.
        For i1 = 1 To DispDivCount
            CbDti = New ComboBox
            ' A Point built from one integer packs X into the low 16 bits and Y into the high 16
            ' bits, so for widths of this size Y is 0 and the combos sit on the top edge.
            CbDti.Location = New Point(WakuWh + (i1 - 1) * (DiYw + WakuWh)) ''原点から。2番目以降は前のオブジェクトの横幅に枠を足したもの
            CbDti.Size = New System.Drawing.Size(DiYw, Cmb_Dat.Height)
            CbDti.Tag = i1
            CbDti.BackColor = Cmb_Dat.BackColor
            CbDti.Items.AddRange(TagType1)  '''一段目は取込ファイルの項目
            Pnl_Rgh.Controls.Add(CbDti)
            ' Every combo shares one handler, and its Tag (the screen column) is how the handler
            ' finds which file column changed.
            AddHandler CbDti.SelectedIndexChanged, AddressOf Me.CbDat_SelectedIndexChanged
            CbDtt(i1) = CbDti
        Next
        ' Data rows start at screen row 1: with WakuWh 1 and label height 20, row 1 is placed at y
        ' = 22 and row 2 at y = 43, which leaves row 0 to the combos.
        For DiXw = 1 To DispCountMax
            Ttl_NumHw = WakuWh + DiXw * (Ttl_Num.Height + WakuWh)

            LbNmhw = New Label()
            wkOb = New Button()
            ' The Tag is the screen row, not the data row; the vertical scroll offset is added at
            ' click time.
            wkOb.Tag = DiXw
            LbNmhw.Location = New Point(Ttl_NumGoHw, Ttl_NumHw)
            LbNmhw.Size = Ttl_Num.Size
            LbNmhw.BackColor = Ttl_Num.BackColor
            LbNmhw.TextAlign = (Ttl_Num.TextAlign)
            LbNmhw.Text = DiXw.ToString
            wkOb.Location = New Point(Can_W, Ttl_NumHw)
            wkOb.Size = Btn_Can.Size
            wkOb.BackColor = Btn_Can.BackColor
            wkOb.TextAlign = Btn_Can.TextAlign
            wkOb.Text = Btn_Can.Text
            Pnl_Lft.Controls.Add(LbNmhw)
            Pnl_Lft.Controls.Add(wkOb)
            AddHandler wkOb.Click, AddressOf Me.bt_Can_Click
            LbNum(DiXw) = LbNmhw ''番号部分をLbNumに
            BtCan(DiXw) = wkOb ''削除ボタン部分をBtCanに

            ' Data cells use the same x positions as the combos above them, so each column stays
            ' aligned with its field selector.
            For i2 = 1 To DispDivCount
                CbDthw = New Label
                CbDthw.Location = New Point(WakuWh + (i2 - 1) * (DiYw + WakuWh), Ttl_NumHw)
                CbDthw.Size = New System.Drawing.Size(CbDti.Width, Ttl_Num.Height)
                CbDthw.TextAlign = ContentAlignment.MiddleLeft
                CbDthw.BackColor = BcOK.BackColor
                Pnl_Rgh.Controls.Add(CbDthw)
                LbDat(i2, DiXw) = CbDthw ''データ部分をLbDatに
            Next
        Next

        ' The horizontal bar sits just under the right panel, and its value is the first file
        ' column shown.
        HScrl.Location = New Point(Pnl_Rgh.Location.X, Pnl_Rgh.Location.Y + Pnl_Rgh.Height)
        HScrl.Width = Pnl_Rgh.Width
        HScrl.Minimum = 1
        HScrl.Maximum = ReadDivMax
        HScrl.Value = 1
        ' By user input a scroll bar only reaches Maximum - LargeChange + 1, so with the defaults
        ' the value stops at 20 - 6 + 1 = 15, which shows file columns 15 to 20 at the far right.
        HScrl.LargeChange = DispDivCount

        VScrl.Location = New Point(Pnl_Rgh.Location.X + Pnl_Rgh.Width, Pnl_Rgh.Location.Y + (Ttl_Num.Height + WakuWh))  ''0行目は上から一枠
        VScrl.Height = Pnl_Rgh.Height - (Ttl_Num.Height + WakuWh)
        VScrl.Minimum = 1
        ' Maximum is replaced with ReadDataCount in DispUserFile once the file has more rows than
        ' fit; until then the bar stays hidden.
        VScrl.Maximum = DispCountMax
        VScrl.Value = 1
        VScrl.LargeChange = DispCountMax
        VScrl.Visible = False

    End Sub

#Region "削除ボタン"

    ''' <summary>
    ''' 削除ボタンを押した時の動作　
    ''' 削除・復帰を切り替える
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bt_Can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim obtCan As System.Windows.Forms.Button
        Dim i As Integer, ii As Integer

        ''スクロール中は処理しない
        If ScrlBar_Active Then
            ' While ScrlBar_Active is set the click does nothing, so a row is never toggled while
            ' the visible rows are being repainted.
            Exit Sub
        End If

        obtCan = CType(sender, System.Windows.Forms.Button)
        ii = obtCan.Tag ''ii = 1からDispCountMax(縦表示10)
        ' Turns the screen row into a data row: with VScrl.Value 5, the button on screen row 3
        ' acts on data row 3 + 5 - 1 = 7.
        i = ii + VScrl.Value - 1
        ' Buttons on empty rows below the last data row fall outside 1..ReadDataCount and do
        ' nothing.
        If 0 < i And i <= ReadDataCount Then
            Dim SQL_Comhw As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
            Dim RrD_Hw As Integer

            SQL_Comhw.Open()

            ' The row is rechecked before toggling, so its ReDat and RrDat are current even though
            ' CheckUserData skips rows while they are deleted; the result decides whether the
            ' error total changes.
            RrD_Hw = CheckUserData1(SQL_Comhw, i)

            SQL_Comhw.Close()
            SQL_Comhw.Dispose()

            ' Deleting a row removes it from the error total if its check result is above 0, and
            ' restoring it adds it back, matching how CheckUserData counts errors only on rows
            ' that are not deleted.
            If RfDat(i) = 0 Then
                RfDat(i) = 1
                ReadDataDelete = ReadDataDelete + 1
                If 0 < RrD_Hw Then ReadDataError = ReadDataError - 1
            Else
                RfDat(i) = 0
                ReadDataDelete = ReadDataDelete - 1
                If 0 < RrD_Hw Then ReadDataError = ReadDataError + 1
            End If

            ' Only this one screen row is repainted, and then the three totals are refreshed.
            DispUserFile1(ii, i)
            CheckUserDataResDisp()
        End If

    End Sub
#End Region


#Region "利用者登録処理　補助Functionas"

    ''' <summary>
    ''' 利用者コードの重複チェック（読込データ内とm22_user）
    ''' 戻り値 0 = OK　2 = 重複あり
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="istr"></param>
    ''' <param name="ii"></param>
    ''' <param name="jj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckUserCodeDef(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal istr As String, ByVal ii As Integer, ByVal jj As Integer) As Integer
        ' Returns at the first earlier duplicate in the file, so the first copy passes; the
        ' database lookup runs only when no earlier row matched.
        Dim SQL_Com As System.Data.SqlClient.SqlCommand
        Dim i As Integer
        Dim SQL_Red As System.Data.SqlClient.SqlDataReader
        Dim cnt As Integer = 0
        Dim SQL_Str As String

        ''読込データ内での重複
        For i = 1 To ii - 1
            ' Compares with the cell text of every earlier row in column jj, whether deleted or
            ' not, without its check digit when that option is on. The first occurrence passes
            ' and each later copy gets 2.
            Dim wPrev As String = RdDat(jj, i)
            If cb_m22_code_With_Digit.Checked AndAlso wPrev.Length > 0 Then wPrev = Mid(wPrev, 1, wPrev.Length - 1)
            If wPrev = istr Then Return 2
        Next

        ''登録済みデータとの重複
        SQL_Str = "SELECT COUNT( m22_code ) FROM m22_user WHERE m22_code=@code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        ' The code is passed as a parameter; COUNT always returns one row, so the Else branch is
        ' only a fallback for when no row is read.
        SQL_Com.Parameters.AddWithValue("@code", istr)
        SQL_Red = SQL_Com.ExecuteReader()
        If SQL_Red.Read Then
            cnt = SQL_Red.GetSqlInt32(0).Value
        Else
            cnt = 0
        End If
        SQL_Red.Close()
        SQL_Com.Dispose()

        ' Any existing m22_user row with this code gives 2, the result that blocks registration.
        If cnt > 0 Then
            Return 2
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' 1項目のデータチェックと登録用の値の作成
    ''' 戻り値 0 = OK　1 = NG　2 = 登録できない
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="istr">読込データ</param>
    ''' <param name="ii">行</param>
    ''' <param name="jj">列</param>
    ''' <param name="DataType">項目の種類</param>
    ''' <param name="fldnm">フィールド名</param>
    ''' <param name="fldtyp">1:文字列 2:数値</param>
    ''' <param name="rstr">登録する値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckData(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal istr As String, ByVal ii As Integer, ByVal jj As Integer, ByVal DataType As Integer, ByRef fldnm As String, ByRef fldtyp As Integer, ByRef rstr As String) As Integer
        Dim i As Integer
        Dim wStr As String
        Dim wNum As Integer
        Dim rtn As Integer = 0

        ' rstr receives the value to store, fldnm the m22_user column, and fldtyp how AddUser1Go
        ' inserts it (1 as a parameter, 2 inline as a number, 0 not at all). The return value is 0
        ' valid, 1 invalid, 2 cannot register.
        rstr = ""
        Select Case DataType
            Case 0 ''ブランク
                fldnm = ""
                fldtyp = 0
                rstr = ""
            Case 1 ''利用者コード
                ' The code gets 1 if the CvIMEv1 check changes it or leaves it empty; its length
                ' must then match the system value m13_userflg01 loaded in Init2.
                wStr = CvIMEv1.StrChkUserCode(istr, 12)
                If istr <> wStr Then rtn = 1
                If wStr.Length < 1 Then rtn = 1
                If cb_m22_code_With_Digit.Checked Then
                    ' Example with m13_userflg01 = 8 and the check-digit option on: a 9-character
                    ' code passes, and its last character is dropped so 8 characters are stored
                    ' and compared; an 8-character code gets 1.
                    If wStr.Length <> SystemVarStruct.m13_userflg01 + 1 Then
                        rtn = 1
                    Else
                        wStr = Mid(wStr, 1, wStr.Length - 1) ''チェックデジットを外す
                    End If
                Else
                    If wStr.Length <> SystemVarStruct.m13_userflg01 Then rtn = 1
                End If
                ' Duplicates are looked up only for codes that are otherwise valid, and only when
                ' overwriting is not confirmed. With confirmed overwriting, AddUser1Go deletes the
                ' existing row instead.
                If Not (cb_m22_code_overwrite.Checked AndAlso b_m22_code_overwrite_ok) AndAlso rtn = 0 Then rtn = CheckUserCodeDef(SQL_Con, wStr, ii, jj)
                fldnm = "m22_code"
                fldtyp = 1
                rstr = wStr
            Case 2 ''利用者名
                ' Names are converted to full width and cut to 40 characters; an over-long name
                ' still yields the cut value but is flagged 1.
                wStr = CvIMEv1.StrToZenkaku(istr)
                If wStr.Length > 40 Then
                    rtn = 1
                    wStr = Mid(wStr, 1, 40)
                End If
                fldnm = "m22_name"
                fldtyp = 1
                rstr = wStr
            Case 3 ''利用者名ヨミ
                wStr = CvIMEv1.StrToZenkaku(istr)
                If wStr.Length > 40 Then
                    rtn = 1
                    wStr = Mid(wStr, 1, 40)
                End If
                fldnm = "m22_namey"
                fldtyp = 1
                rstr = wStr
            Case 4 ''学年
                ' A blank grade is valid and stores 0; otherwise the cell stays flagged 1 unless a
                ' master row matches.
                rstr = "0"
                If istr.Length > 0 Then
                    wStr = CvIMEv1.StrChkNumeric(istr, 4)
                    rtn = 1
                    ' A cell that passes the numeric check unchanged is matched against m01_impnum
                    ' and stores that row's m01_code; any other text is matched against m01_name.
                    ' If several rows match, the last one in code order wins.
                    If istr = wStr Then
                        wNum = CInt(wStr)
                        For i = 1 To lc_m01_NMAX
                            If lc_m01_impn(i) = wNum Then
                                rtn = 0
                                rstr = lc_m01_code(i).ToString()
                            End If
                        Next
                    Else
                        For i = 1 To lc_m01_NMAX
                            If lc_m01_name(i) = istr Then
                                rtn = 0
                                rstr = lc_m01_code(i).ToString()
                            End If
                        Next
                    End If
                End If
                fldnm = "m22_m01_code"
                fldtyp = 2
            Case 5 ''クラス
                ' Class follows the grade rules, except that a numeric cell is compared with
                ' m02_code itself, so the stored value equals the number typed.
                rstr = "0"
                If istr.Length > 0 Then
                    wStr = CvIMEv1.StrChkNumeric(istr, 4)
                    rtn = 1
                    If istr = wStr Then
                        wNum = CInt(wStr)
                        For i = 1 To lc_m02_NMAX
                            If lc_m02_code(i) = wNum Then
                                rtn = 0
                                rstr = lc_m02_code(i).ToString()
                            End If
                        Next
                    Else
                        For i = 1 To lc_m02_NMAX
                            If lc_m02_name(i) = istr Then
                                rtn = 0
                                rstr = lc_m02_code(i).ToString()
                            End If
                        Next
                    End If
                End If
                fldnm = "m22_m02_code"
                fldtyp = 2
            Case 6 ''出席番号
                ' A number that the numeric check changes gets 1 and stores 0. When the checked
                ' string is empty it becomes -1, so a blank cell that passes the comparison is
                ' stored as -1.
                wStr = CvIMEv1.StrChkNumeric(istr, 4)
                rstr = "0"
                If istr <> wStr Then rtn = 1
                If wStr.Length < 1 Then wStr = "-1"
                If rtn = 0 Then
                    rstr = CInt(wStr).ToString()
                End If
                fldnm = "m22_number"
                fldtyp = 2
            Case 7 ''性別
                ' Unlike grade and class, a blank sex cell is flagged 1. Numeric 0, 1 and 2 and
                ' the listed symbols and words map to 0, 1 or 2; anything else stays 1 with the
                ' stored value 0.
                rstr = "0"
                If istr.Length > 0 Then
                    wStr = CvIMEv1.StrChkNumeric(istr, 2)
                    rtn = 1
                    If istr = wStr Then
                        wNum = CInt(wStr)
                        If wNum = 0 Then
                            rtn = 0
                            rstr = "0"
                        End If
                        If wNum = 1 Then
                            rtn = 0
                            rstr = "1"
                        End If
                        If wNum = 2 Then
                            rtn = 0
                            rstr = "2"
                        End If
                    Else
                        If istr = "-" Then
                            rtn = 0
                            rstr = "0"
                        End If
                        If istr = "M" Then
                            rtn = 0
                            rstr = "1"
                        End If
                        If istr = "m" Then
                            rtn = 0
                            rstr = "1"
                        End If
                        If istr = "F" Then
                            rtn = 0
                            rstr = "2"
                        End If
                        If istr = "f" Then
                            rtn = 0
                            rstr = "2"
                        End If
                        If istr = "－" Then
                            rtn = 0
                            rstr = "0"
                        End If
                        If istr = "男" Then
                            rtn = 0
                            rstr = "1"
                        End If
                        If istr = "女" Then
                            rtn = 0
                            rstr = "2"
                        End If
                        If istr = "不明" Then
                            rtn = 0
                            rstr = "0"
                        End If
                        If istr = "男性" Then
                            rtn = 0
                            rstr = "1"
                        End If
                        If istr = "女性" Then
                            rtn = 0
                            rstr = "2"
                        End If
                    End If
                Else
                    rtn = 1
                End If
                fldnm = "m22_sex"
                fldtyp = 2
            Case 8 ''利用者グループ
                ' The group starts as invalid and becomes 0 only when a master row matches; the
                ' loops run from index 0 because the group arrays are zero-based.
                rtn = 1
                If istr.Length > 0 Then
                    wStr = CvIMEv1.StrChkNumeric(istr, 4)
                    If istr = wStr Then
                        wNum = CInt(wStr)
                        For i = 0 To lc_m14_NMAX
                            If lc_m14_code(i) = wNum Then
                                rtn = 0
                                rstr = lc_m14_code(i).ToString()
                            End If
                        Next
                    Else
                        For i = 0 To lc_m14_NMAX
                            If lc_m14_name(i) = istr Then
                                rtn = 0
                                rstr = lc_m14_code(i).ToString()
                            End If
                        Next
                    End If
                Else
                    ' An empty cell takes the group picked in cb_m14_name, but only when a group
                    ' is selected.
                    If cb_m14_name.SelectedIndex >= 0 Then
                        For i = 0 To lc_m14_NMAX
                            If lc_m14_name(i) = cb_m14_name.Text Then
                                rtn = 0
                                rstr = lc_m14_code(i).ToString()
                            End If
                        Next
                    End If
                End If
                fldnm = "m22_m14_code"
                fldtyp = 2
            Case 9 ''備考
                ' Remarks are converted to full width and cut to 180 characters, and they are
                ' flagged 1 when cutting happened.
                wStr = CvIMEv1.StrToZenkaku(istr)
                If wStr.Length > 180 Then
                    rtn = 1
                    wStr = Mid(wStr, 1, 180)
                End If
                fldnm = "m22_info"
                fldtyp = 1
                rstr = wStr
            ' Reached for type codes outside 1 to 9, such as -1 from a combo whose selection was
            ' cleared; such a column is valid and contributes no field.
            Case Else
                rtn = 0
                rstr = ""
                fldnm = ""
                fldtyp = 0
        End Select
        Return rtn
    End Function

    ''' <summary>
    ''' すべての取込データを一旦クリアする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Clear_RdDat()
        Dim i1 As Integer, i2 As Integer

        ' Resets rows 1 to ReadCountMax and columns 1 to ReadDivMax; row and column 0 are never
        ' used, so every loop over these arrays starts at 1.
        For i1 = 1 To ReadCountMax ''繰り返しの記録数
            RrDat(i1) = 0 ''チェックした結果，すべてなし（=0）とする
            RfDat(i1) = 0 ''削除は０（しない）
            For i2 = 1 To ReadDivMax ''一行あたりのデータ項目数（列数）
                RdDat(i2, i1) = "" ''データ全体のクリア
                ReDat(i2, i1) = 0 ''チェック結果のクリア
            Next
        Next
    End Sub

#End Region

#Region "利用者登録時の手続き"
    ''' <summary>
    ''' 学年マスタ(m01_grade)から情報を取り込む
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <remarks></remarks>
    Private Sub Read_m01_grade(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQL_Com As System.Data.SqlClient.SqlCommand
        Dim SQL_Red As System.Data.SqlClient.SqlDataReader

        Dim SQL_Str As String

        Dim i As Integer

        ' The count query and the data query use the same m01_validflg=0 filter, so the rows read
        ' fill indices 1 to lc_m01_NMAX.
        SQL_Str = "SELECT count(m01_code) FROM m01_grade WHERE m01_validflg=0"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_Red = SQL_Com.ExecuteReader
        If SQL_Red.Read Then
            lc_m01_NMAX = SQL_Red.GetSqlInt32(0).Value
        Else
            lc_m01_NMAX = 0
        End If
        SQL_Red.Close()
        SQL_Com.Dispose()

        ReDim lc_m01_code(lc_m01_NMAX)  '' lc_m01_code(0) は使わない！
        ReDim lc_m01_name(lc_m01_NMAX)
        ReDim lc_m01_impn(lc_m01_NMAX)

        SQL_Str = "SELECT m01_code,m01_name,m01_impnum FROM m01_grade WHERE m01_validflg=0 ORDER BY m01_code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_Red = SQL_Com.ExecuteReader()
        i = 0
        While SQL_Red.Read
            i = i + 1
            ' Grade code and import number are read as 16-bit SQL integers.
            lc_m01_code(i) = SQL_Red.GetSqlInt16(0).Value
            lc_m01_name(i) = SQL_Red.GetSqlString(1).Value
            lc_m01_impn(i) = SQL_Red.GetSqlInt16(2).Value
        End While
        SQL_Red.Close()
        SQL_Com.Dispose()

    End Sub

    ''' <summary>
    ''' クラスマスタ(m02_class)から情報を取り込む
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <remarks></remarks>
    Private Sub Read_m02_class(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQL_Com As System.Data.SqlClient.SqlCommand
        Dim SQL_Red As System.Data.SqlClient.SqlDataReader

        Dim SQL_Str As String

        Dim i As Integer


        SQL_Str = "SELECT count(m02_code) FROM m02_class"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_Red = SQL_Com.ExecuteReader
        If SQL_Red.Read Then
            lc_m02_NMAX = SQL_Red.GetSqlInt32(0).Value
        Else
            lc_m02_NMAX = 0
        End If
        SQL_Red.Close()
        SQL_Com.Dispose()

        ' Both arrays get one slot beyond the table count, and rows are filled from index 1.
        ReDim lc_m02_code(lc_m02_NMAX + 1) ''lc_m02_code(0) は使わない！ 
        ReDim lc_m02_name(lc_m02_NMAX + 1)

        ' Only rows with m02_valid=0 are loaded, in code order.
        SQL_Str = "SELECT m02_code,m02_name FROM m02_class WHERE m02_valid=0 ORDER BY m02_code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_Red = SQL_Com.ExecuteReader()
        i = 0
        While SQL_Red.Read
            i = i + 1 ''1から始まる
            lc_m02_code(i) = SQL_Red.GetSqlInt16(0).Value
            lc_m02_name(i) = SQL_Red.GetSqlString(1).Value
        End While
        SQL_Red.Close()
        SQL_Com.Dispose()

    End Sub

    ''' <summary>
    ''' 利用者権限から取り込む
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <remarks></remarks>
    Private Sub Read_m14_authuser(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQL_Com As System.Data.SqlClient.SqlCommand
        Dim SQL_Red As System.Data.SqlClient.SqlDataReader

        Dim SQL_Str As String

        Dim i As Integer ''件数

        SQL_Str = "SELECT count( m14_code ) FROM m14_authuser"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_Red = SQL_Com.ExecuteReader
        If SQL_Red.Read Then
            ' lc_m14_NMAX is the last zero-based index, so an empty table gives -1.
            lc_m14_NMAX = SQL_Red.GetSqlInt32(0).Value - 1 'ゼロから始まるので、数 -1
        Else
            lc_m14_NMAX = -1
        End If
        SQL_Red.Close()
        SQL_Com.Dispose()

        ''まだm14_authuserのデータがない時
        If lc_m14_NMAX < 0 Then
            ' An empty group table gets a single default group with code 1, the same code
            ' AddUser1Go starts from as its default.
            SQL_Str = "INSERT INTO m14_authuser (m14_code,m14_name)VALUES(1,'子ども')"
            SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery() : SQL_Com.Dispose()
            '' オプションでm14_authuserは削除や改名ができないので問題はない。
            lc_m14_NMAX = 0
            ReDim lc_m14_code(lc_m14_NMAX) '''「子供」だけは与えておく
            ReDim lc_m14_name(lc_m14_NMAX)
            lc_m14_code(0) = 1
            lc_m14_name(0) = "子ども"
        Else
            ReDim lc_m14_code(lc_m14_NMAX)
            ReDim lc_m14_name(lc_m14_NMAX)
        End If

        ' Rows fill from index 0 in code order.
        SQL_Str = "SELECT m14_code,m14_name FROM m14_authuser ORDER BY m14_code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_Red = SQL_Com.ExecuteReader()
        i = 0
        While SQL_Red.Read
            lc_m14_code(i) = SQL_Red.GetSqlInt16(0).Value
            lc_m14_name(i) = SQL_Red.GetSqlString(1).Value
            i = i + 1
        End While
        SQL_Red.Close()
        SQL_Com.Dispose()

        ' The combo lists the group names in the same order as lc_m14_name, and selecting index 0
        ' makes the lowest group code the default for rows without a group column.
        cb_m14_name.Items.Clear()
        cb_m14_name.Items.AddRange(lc_m14_name)
        cb_m14_name.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' データ表示と結果チェック２
    ''' </summary>
    ''' <param name="i">表示する画面でのY座標（縦）　行</param>
    ''' <param name="ii">実際に読込んだデータの行数</param>
    ''' <remarks></remarks>
    Private Sub DispUserFile1(ByVal i As Integer, ByVal ii As Integer)
        Dim i2 As Integer, ii2 As Integer

        ' i is the screen row and ii the data row; calls for rows outside the grid or past the
        ' loaded data do nothing.
        If 0 < i And i <= DispCountMax And _
        0 < ii And ii <= ReadDataCount Then
            ' The row-number label takes the error colour for any non-zero worst result, whether 1
            ' or 2.
            If RrDat(ii) = 0 Then '' チェック済み正常データは背景色を無色に
                LbNum(i).BackColor = Ttl_Num.BackColor
            Else
                LbNum(i).BackColor = Ttl_NumErr.BackColor  ''チェック済み異常データは背景色を変える
            End If
            ''削除ボタン
            If RfDat(ii) = 0 Then
                BtCan(i).Text = "削除"
            Else
                BtCan(i).Text = "復帰"
            End If
            ''データ表示・削除状況を表す
            For i2 = 1 To DispDivCount
                ' Screen column i2 shows file column i2 + HScrl.Value - 1; for example, screen
                ' column 2 with HScrl.Value 4 shows file column 5.
                ii2 = i2 + HScrl.Value - 1
                If 0 < i2 And i2 <= DispDivCount And _
                    0 < ii2 And ii2 <= ReadDivMax Then ''ii2は実際にデータの入っているエレメント数、i2は画面の表示データ数
                    LbDat(i2, i).Text = RdDat(ii2, ii) ''データ表示 RdDatはエレメント毎に順(文字列）
                    ' On live rows each cell's colour follows its own check code; deleted rows are
                    ' painted in the deleted colour whatever their results.
                    If RfDat(ii) = 0 Then ''表示しているデータが活きていれば
                        If ReDat(ii2, ii) = 0 Then '''データのチェックが正常なら
                            LbDat(i2, i).BackColor = BcOK.BackColor
                        ElseIf ReDat(ii2, ii) = 1 Then '''ReDat=１のエラー(異常データ）
                            LbDat(i2, i).BackColor = BcNG.BackColor
                        Else        ''' =2では登録できずエラーになる
                            LbDat(i2, i).BackColor = BcER.BackColor
                        End If
                    Else        ''データが削除してある時
                        LbDat(i2, i).BackColor = BcDL.BackColor ''削除データ表示
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' データが収納されている枠（Pnls)へのデータの受渡
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispUserFile()

        Dim ii As Integer, i As Integer, i2 As Integer, ii2 As Integer
        '' 方法は二通りで　縦表示のデータが１Pnl分しかないか、あるかで異なる

        If DispCountMax < ReadDataCount Then ''縦方向のバーの表示を決める
            ' The vertical bar appears only when the rows outnumber the visible count. Its Maximum
            ' is the row count, so with LargeChange DispCountMax the last page ends exactly at the
            ' last row: 50 rows with 13 visible stop at value 38, showing rows 38 to 50.
            If Not VScrl.Visible Then VScrl.Visible = True
            If VScrl.Maximum <> ReadDataCount Then VScrl.Maximum = ReadDataCount
        Else
            VScrl.Visible = False
        End If

        For i2 = 1 To DispDivCount '' DispDivCountは表示枠
            ' Setting SelectedIndex raises SelectedIndexChanged when the value changes. During a
            ' scroll ScrlBar_Active is set, so CbDat_SelectedIndexChanged ignores these
            ' programmatic changes instead of writing them back and rechecking.
            CbDtt(i2).SelectedIndex = CbDat(i2 + HScrl.Value - 1) ''HScrl.Value は1からReadDivMax までの横方向のバーに対応した数値
        Next

        ' Every visible row gets its data row number even when it lies past the end; those empty
        ' rows are blanked in the OK colour.
        For i = 1 To DispCountMax
            ii = i + VScrl.Value - 1 ''VScrl.Value は縦のバーに対応した数、行をシフト数
            LbNum(i).Text = ii.ToString()

            If 0 < ii And ii <= ReadDataCount Then ''0<ii <= 読込んだデータの行数
                DispUserFile1(i, ii)
            Else
                For i2 = 1 To DispDivCount
                    LbDat(i2, i).Text = ""
                    LbDat(i2, i).BackColor = BcOK.BackColor ''データ無し表示
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' 読込ファイルを読み込む
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <remarks></remarks>
    Private Sub ReadUserFile(ByVal FileName As String)
        Dim wFileText As String
        Dim wErrText As String
        Dim SrAll As System.IO.StreamReader = Nothing
        Dim SrCsv As System.IO.StringReader = Nothing
        Dim wRdCS() As String = Nothing

        Dim wN As String
        Dim i As Integer, i1 As Integer, i2 As Integer, i3 As Integer
        Dim SQL_Con As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)

        ' The connection stays open for the whole read so that the final CheckUserData can run its
        ' master and duplicate lookups.
        SQL_Con.Open() : l_FileComment.Visible = False
        ' Counters are zeroed and shown before reading, and Clear_RdDat wipes every cell, flag and
        ' result left from the previous file.
        ReadDataCount = 0 : ReadDataError = 0 : ReadDataDelete = 0
        CheckUserDataResDisp()

        Clear_RdDat()

        Try
            ' The radio button picks Shift-JIS (code page 932) or UTF-8; the whole file is read
            ' into memory and then walked line by line.
            If rb_RdSJIS.Checked Then ''エンコード方式で読み込み方法を選ぶ
                SrAll = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding(932)) ''932でSJIS
            Else
                SrAll = New System.IO.StreamReader(FileName, System.Text.Encoding.UTF8)
            End If
            wFileText = SrAll.ReadToEnd() : SrAll.Close()
            Try
                SrCsv = New System.IO.StringReader(wFileText)
                i = 1

                While SrCsv.Peek >= 0
                    wN = SrCsv.ReadLine() ''1行読み込み wN文字列"aa, ab, ac, ...." が各データ

                    ''comma か tab　かで分ける
                    If InStr(wN, vbTab) > 0 Then
                        ' A line that contains any tab is split on tabs, otherwise on commas. An
                        ' empty line yields one empty field and is stored as a data row.
                        wRdCS = Split(wN, vbTab)
                    Else
                        wRdCS = Split(wN, ",")
                    End If

                    ' The appended space makes Mid return a character even for an empty line. A
                    ' line beginning with # is a comment, and only a comment that comes before the
                    ' first data row is shown, cut to 40 characters.
                    If Mid(wN & " ", 1, 1) = "#" Then ''1文字であることに注意 実際の処理はコメント文の記載　フォーマットはないためOut甘め
                        If ReadDataCount = 0 Then
                            l_FileComment.Text = Mid(wN & " ", 1, 40)
                            l_FileComment.Visible = True
                        End If
                    Else ''通常のデータ処理
                        Dim w As Integer
                        ' Rows past ReadCountMax (2000) are skipped without notice, and fields
                        ' past ReadDivMax (20) in a row are dropped; i advances only on data rows,
                        ' so comment lines take no row.
                        If i <= ReadCountMax Then ''ReadCountMax = 2000記録数最大
                            For w = 1 To wRdCS.Length
                                If w <= ReadDivMax Then ''ReadDivMax = 20項目数最大
                                    RdDat(w, i) = wRdCS(w - 1)
                                End If
                            Next
                            ReadDataCount = i
                            i = i + 1
                        End If
                    End If

                    ''１行目が「利用者コード」をプロパティとする記録の時（JboxのExportentry形式）のみ
                    ''削除にする
                    If ReadDataCount = 1 Then
                        ' A first data row whose first field is the Japanese user-code header is
                        ' taken as the header line and pre-marked deleted, so it is never
                        ' registered; the same row still supplies the column mapping in
                        ' CheckUserData.
                        If RdDat(1, ReadDataCount) = "利用者コード" Then ''データは文字で
                            RfDat(ReadDataCount) = 1
                        End If
                    End If
                End While
            Catch ex As Exception
                ' A failure while splitting lines stops reading at that point but keeps the rows
                ' already stored; a failure opening or reading the file shows a different message.
                MsgBox("データの読込中にエラーが発生しました。データの確認をして下さい。")

            End Try

        Catch ex As Exception
            ' SrAll can still be Nothing here if opening failed, so closing it is wrapped in its
            ' own empty Try.
            Try
                SrAll.Close()
            Catch ex2 As Exception
            End Try
            MsgBox("データの読込に失敗しました。メモ帳などで開いてファイルの確認をして下さい。")
        End Try

        ' True asks CheckUserData to map the columns from row 1 before checking every row.
        CheckUserData(SQL_Con, True)

        SQL_Con.Close() : SQL_Con.Dispose()

        ' Both bars return to the first row and column for the new file before repainting.
        HScrl.Value = 1 : VScrl.Value = 1
        DispUserFile()

    End Sub

    ''' <summary>
    ''' データのエラーチェックを行う一単位，合計するのはCheckUserData（下）
    ''' 戻り値 0 = OK　1 = 正常登録できるがマスタにdataがない2 = 登録できない
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="ii"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckUserData1(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal ii As Integer) As Integer
        Dim rtnA As Integer
        Dim fldnm As String, fldtyp As Integer, rstr As String
        Dim rChkRD As Integer, rRdN As Integer
        Dim i As Integer


        ' Each column with a non-negative type code is checked, and its result is stored in ReDat;
        ' the row's result is the worst of them. For example, column results 0, 1, 2, 1 give 2,
        ' and 0, 1, 0 give 1.
        fldnm = "" : rstr = "" : fldtyp = 0 : rRdN = 0
        For i = 1 To ReadDivMax
            ' Blank columns (type 0) go through CheckData's blank case and always score 0.
            If CbDat(i) >= 0 Then
                rtnA = CheckData(SQL_Con, RdDat(i, ii), ii, i, CbDat(i), fldnm, fldtyp, rstr)
                ReDat(i, ii) = rtnA
                If rRdN = 0 And rtnA = 1 Then rRdN = 1
                If rRdN < 2 And rtnA = 2 Then rRdN = 2
            End If
        Next
        RrDat(ii) = rRdN

        Return (rRdN)

    End Function

    ''' <summary>
    ''' データのエラーチェックを行う
    ''' * 行単位のエラーチェック ReDat() が（読み込んだデータの種類分）あり、次に行単位で統合するRrDat(ii)がある
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <remarks></remarks>
    Private Sub CheckUserData(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal ChkLine1 As Boolean)

        Dim ii As Integer
        Dim str As String

        Dim i As Integer, i2 As Integer

        ' Both totals are rebuilt from scratch on every check, so they agree with RfDat and the
        ' latest results.
        ReadDataError = 0
        ReadDataDelete = 0


        ''上段のセレクトはすでに表示されている
        If ReadDataCount > 0 Then
            ''1行目のセレクト 
            If ChkLine1 Then
                For i = 1 To ReadDivMax
                    ' Each header cell is made full width, and hiragana is turned to katakana,
                    ' before comparing. A header written as half-width m22_code therefore matches
                    ' the full-width TagType4 entry, and hiragana よみ matches ヨミ.
                    str = StrConv(StrConv(RdDat(i, 1), VbStrConv.Wide), VbStrConv.Katakana)
                    ' The four TagType lists share positions, so position i2 is the field type
                    ' whichever spelling matched. An empty header matches the blank entry and sets
                    ' the column to 0, and a header that matches nothing keeps the column's
                    ' current type.
                    For i2 = 0 To TagType1.Length - 1
                        If TagType1(i2) = str Or TagType2(i2) = str Or _
                            TagType3(i2) = str Or TagType4(i2) = str Then
                            CbDat(i) = i2
                        End If
                    Next
                Next
            End If
            ' Deleted rows are counted but not checked, so their ReDat and RrDat keep whatever an
            ' earlier check left.
            For ii = 1 To ReadDataCount
                If RfDat(ii) = 0 Then
                    If CheckUserData1(SQL_Con, ii) > 0 Then
                        ReadDataError = ReadDataError + 1
                    End If
                Else ''RfDat(ii)
                    ReadDataDelete = ReadDataDelete + 1
                End If

            Next
        End If

        CheckUserDataResDisp()

    End Sub

    ''' <summary>
    '''  読込データのチェックを行った結果を表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckUserDataResDisp()

        ''データ数，エラー数表示
        l_ReadDataCount.Text = ReadDataCount.ToString + "件"
        l_ReadDataError.Text = ReadDataError.ToString + "件"
        l_ReadDataDelete.Text = ReadDataDelete.ToString + "件"

    End Sub

#End Region

#Region "選択肢・スクロール"
    ''' <summary>
    ''' 項目の選択を変更した時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CbDat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not ScrlBar_Active Then
            Dim wCbDt As ComboBox = CType(sender, ComboBox)
            ' Tag is the screen column, and adding the horizontal offset gives the file column:
            ' screen column 3 with HScrl.Value 5 updates CbDat(7).
            Dim i As Integer = CInt(wCbDt.Tag)
            CbDat(i + HScrl.Value - 1) = wCbDt.SelectedIndex
            RecheckReadData()
        End If
    End Sub

    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl.Scroll
        ' The flag both blocks re-entry and tells the combo and delete-button handlers to ignore
        ' events fired while the grid is repainted.
        If Not ScrlBar_Active Then
            ScrlBar_Active = True
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                ' Only the end of a scroll repaints; the other event types fall through without
                ' work, so the grid updates once per drag or click.
                Case ScrollEventType.EndScroll
                    DispUserFile()
            End Select
            ScrlBar_Active = False
        End If
    End Sub

    ''' <summary>
    ''' Works like the vertical handler; the new HScrl.Value changes which file columns the combos
    ''' and cells show.
    ''' </summary>
    Private Sub HScrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrl.Scroll
        If Not ScrlBar_Active Then
            ScrlBar_Active = True
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    DispUserFile()
            End Select
            ScrlBar_Active = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' 登録年度の選択肢を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Setup_EntranceDay()
        Dim wToday As Date = Today
        Dim wMonth As Integer
        Dim wYear As Integer = wToday.Year
        wMonth = wToday.Month
        ' The school year starts in April, so in months 1 to 3 of calendar year Y the current
        ' school year is Y - 1. In month 2 of year Y, option 1 becomes Y and option 2 becomes Y -
        ' 1; in month 5, option 1 becomes Y + 1 and option 2 becomes Y.
        If wMonth < 4 Then wYear = wYear - 1 ''4月始まりの年度
        wYear = wYear + 1
        EntranceDay1_yyyy = wYear
        wYear = wYear - 1
        EntranceDay2_yyyy = wYear
        rb_EntranceDay2.Text = "登録年度は" & EntranceDay2_yyyy.ToString() & "年04月～"
        rb_EntranceDay1.Text = "登録年度は" & EntranceDay1_yyyy.ToString() & "年04月～"
    End Sub

    ''' <summary>
    ''' Builds all state before the form is used. The order matters: CheckData needs m13_userflg01
    ''' and the masters, and every array must be sized before Clear_RdDat, Clear_tagDefN and
    ''' Make_Pnls index it.
    ''' </summary>
    Private Sub Init2()
        Dim SQL_Con As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        ' These system values come through JboxV5R2_Lib; m13_userflg01 is the user-code length
        ' that CheckData requires.
        SystemVarStruct.m13_userflg01 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg01")
        SystemVarStruct.m13_userflg02 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg02")
        SystemVarStruct.m13_userflg03 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg03")
        Read_m01_grade(SQL_Con)
        Read_m02_class(SQL_Con)
        Read_m14_authuser(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()

        ReDim CbDat(ReadDivMax)
        Setup_CbDat()
        ReDim RdDat(ReadDivMax, ReadCountMax)
        ReDim ReDat(ReadDivMax, ReadCountMax)
        ReDim RrDat(ReadCountMax)
        ReDim RfDat(ReadCountMax)
        Clear_RdDat()
        ' tagDefN has one slot per type code, 0 for blank up to 9, plus one spare;
        ' bt_AddUserGo_Click fills it with counts.
        ReDim tagDefN(TagType1.Length)
        Clear_tagDefN()
        ' Make_Pnls reads the designer sizes of Pnl_Lft, Pnl_Rgh and the template controls, so
        ' InitializeComponent must have run before it.
        Make_Pnls()
        Setup_EntranceDay()
    End Sub

    Private Sub Fin2()
    End Sub

    ''' <summary>
    ''' InitializeComponent creates the designer controls that Init2 then measures and fills.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Init2()

    End Sub

    ''' <summary>
    ''' The menu item closes the form by disposing it.
    ''' </summary>
    Private Sub Sys505Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys505Menu08.Click
        MyBase.Dispose()
    End Sub

#Region "ファイル選択"

    ''' <summary>
    ''' データファイル選択ボタンのクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Bt_SelUserfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_SelUserfile.Click
        Dim OpenFileDialogBk As OpenFileDialog

        '共通ダイアログボックスのインスタンス生成
        OpenFileDialogBk = New OpenFileDialog
        '共通ダイアログボックスの設定
        OpenFileDialogBk.CheckFileExists = True
        OpenFileDialogBk.CheckPathExists = True
        OpenFileDialogBk.InitialDirectory = ""
        OpenFileDialogBk.FileName = ""
        OpenFileDialogBk.Filter = _
          "利用者ファイル (*.csv;*.txt)|*.csv;*.txt|" & _
          "All files (*.*)|*.*"
        OpenFileDialogBk.Title = "読み込むデータを選んで下さい。"
        '共通ダイアログボックスを表示
        If OpenFileDialogBk.ShowDialog() = DialogResult.OK Then
            ' A cancelled dialog clears the file label, and the empty text then skips reading.
            l_UserFile.Text = OpenFileDialogBk.FileName
        Else
            l_UserFile.Text = ""
        End If
        OpenFileDialogBk.Dispose()
        If 0 < l_UserFile.Text.Length Then
            ReadUserFile(l_UserFile.Text)
            ' Reading has already mapped the columns and checked the rows; RecheckReadData then
            ' marks duplicate column assignments and checks every row again without remapping.
            RecheckReadData()

        End If

    End Sub
#End Region

    '''<summary>
    '''　エラーのチェック選択肢に必要な事項を選択できたかチェックする
    '''</summary>
    Private Function RecheckReadData() As Boolean
        Dim i As Integer
        Dim ii As Integer

        Dim rtnFlg As Boolean = True
        Dim SQL_Con As System.Data.SqlClient.SqlConnection

        ''全てのものを白とする
        For i = 1 To DispDivCount
            ' Combo colours are reset before duplicates are marked again, so pink only ever shows
            ' the current duplicates.
            CbDtt(i).BackColor = Color.White
        Next

        ''重複項目の色分け
        For i = 1 To ReadDivMax
            ' All file columns are compared, and blank columns never count as duplicates.
            If CbDat(i) > 0 Then
                For ii = i + 1 To ReadDivMax
                    ' Two file columns given the same non-blank type are both marked and make the
                    ' function return False; only those currently on screen turn pink, through
                    ' MarkDupCombo.
                    If CbDat(i) = CbDat(ii) Then
                        MarkDupCombo(i)
                        MarkDupCombo(ii)
                        rtnFlg = False
                    End If
                Next
            Else
            End If
        Next
        SQL_Con = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        ' False keeps the current column mapping instead of re-reading the headers from row 1.
        CheckUserData(SQL_Con, False)
        SQL_Con.Close() : SQL_Con.Dispose()

        ' bt_AddUserGo_Click uses the return value to refuse registration while a type is assigned
        ' twice.
        DispUserFile()

        Return rtnFlg
    End Function

    Private Sub MarkDupCombo(ByVal col As Integer)
        ' Converts a file column to its screen column: file column 8 with HScrl.Value 5 is screen
        ' column 4. Columns off screen are left uncoloured.
        Dim s As Integer = col - HScrl.Value + 1
        If 0 < s And s <= DispDivCount Then CbDtt(s).BackColor = Color.Pink
    End Sub

    Private Sub bt_Recheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Recheck.Click
        RecheckReadData()
    End Sub

#Region "取込み処理"
    ''' <summary>
    ''' 実際の利用者の取込処理
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="ii"></param>
    ''' <remarks></remarks>
    Private Sub AddUser1Go(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal ii As Integer)
        Dim SQL_Com As System.Data.SqlClient.SqlCommand, SQL_Str As String
        Dim SQL_Str1 As String = "", SQL_Str2 As String = ""
        Dim SQL_Prm As New List(Of System.Data.SqlClient.SqlParameter)
        Dim rsqlstr As String 'これは実際に送るタグ名
        Dim fldtyp As Integer = 0
        Dim j As Integer, JjI As Integer, k As Integer, DfK As Boolean = False
        Dim code As String = ""
        Dim frsql As String = "" ''登録する利用者コード

        ' Default group code 1. It is replaced by the code of the group whose name matches the
        ' combo text and is used only when no column is mapped to the group type 8.
        Dim i As Integer = 1 ''m14_code 初期値は「子ども」である
        Dim moMonth As String


        rsqlstr = "" ''取得するタグ名

        ' Every inserted user gets m22_update set to the fixed 04/01 of the chosen school year,
        ' written as a date-time string.
        If rb_EntranceDay1.Checked Then
            '西暦をいれて月日を固定して与える
            moMonth = EntranceDay1_yyyy.ToString() & "/04/01 00:00:00"
        Else
            moMonth = EntranceDay2_yyyy.ToString() & "/04/01 00:00:00"
        End If

        ''読込時のm14_codeを決定する 
        For j = 0 To lc_m14_NMAX
            If lc_m14_name(j) = cb_m14_name.Text Then
                i = lc_m14_code(j)
            End If
        Next
        ''エラーのない行だけ登録する
        If RrDat(ii) = 0 Then
            ' Only rows whose worst result is 0 are inserted. Each column is checked again here
            ' because CheckData also produces the column name, the insert type and the value to
            ' store.
            Try
                DfK = False
                For JjI = 1 To ReadDivMax
                    k = CheckData(SQL_Con, RdDat(JjI, ii), ii, JjI, CbDat(JjI), rsqlstr, fldtyp, code)
                    ' A column that now fails stops this row without inserting anything, and no
                    ' message is shown.
                    If 0 < k Then Exit Sub ''エラーがあった時は登録しない
                    ' Text values become numbered parameters @p0, @p1 and so on; numeric values
                    ' from CheckData are written into the statement as their digits.
                    Select Case fldtyp
                        Case 1 ''文字列
                            SQL_Str1 = SQL_Str1 & "," & rsqlstr ''左辺　フィールド
                            SQL_Str2 = SQL_Str2 & ",@p" & SQL_Prm.Count.ToString ''右辺　データ
                            ' The name uses SQL_Prm.Count before the Add, so each parameter name
                            ' matches the placeholder just appended.
                            SQL_Prm.Add(New System.Data.SqlClient.SqlParameter("@p" & SQL_Prm.Count.ToString, code))
                        Case 2 ''数値
                            SQL_Str1 = SQL_Str1 & "," & rsqlstr
                            SQL_Str2 = SQL_Str2 & "," & code
                    End Select
                    ' The user code is kept in frsql for the overwrite delete below.
                    If rsqlstr = "m22_code" Then frsql = code ''m22_name は検索用にnamekey を作成 ,m22_namey，m22_nameykey
                    ' Name and reading each add a search-key column built by CvIMEv1.CnvSrchKey
                    ' from the stored value. With code, name and reading mapped in that order, the
                    ' columns are ,m22_code,m22_name,m22_namekey,m22_namey,m22_nameykey and the
                    ' values are ,@p0,@p1,@p2,@p3,@p4.
                    If rsqlstr = "m22_name" Then
                        SQL_Str1 = SQL_Str1 & "," & "m22_namekey"
                        SQL_Str2 = SQL_Str2 & ",@p" & SQL_Prm.Count.ToString
                        SQL_Prm.Add(New System.Data.SqlClient.SqlParameter("@p" & SQL_Prm.Count.ToString, CvIMEv1.CnvSrchKey(code)))
                    End If
                    If rsqlstr = "m22_namey" Then
                        SQL_Str1 = SQL_Str1 & "," & "m22_nameykey"
                        SQL_Str2 = SQL_Str2 & ",@p" & SQL_Prm.Count.ToString
                        SQL_Prm.Add(New System.Data.SqlClient.SqlParameter("@p" & SQL_Prm.Count.ToString, CvIMEv1.CnvSrchKey(code)))
                    End If
                    ' DfK records that the file itself supplies the group, so the default group is
                    ' not added a second time.
                    If CbDat(JjI) = 8 Then DfK = True '' m22_m14_code が存在！(CbDat = 8)
                Next
                If Not DfK Then
                    ''利用者グループの指定がない場合は選択中のグループ

                    SQL_Str1 = SQL_Str1 & "," & "m22_m14_code"
                    SQL_Str2 = SQL_Str2 & "," & i.ToString
                End If
                '同一番号の事前削除
                If cb_m22_code_overwrite.Checked AndAlso b_m22_code_overwrite_ok Then
                    ' With confirmed overwriting, any existing user with the same code is deleted
                    ' first, so the INSERT below replaces that user instead of colliding with it.
                    SQL_Str = "DELETE FROM m22_user WHERE m22_code=@code"
                    SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
                    SQL_Com.Parameters.AddWithValue("@code", frsql)
                    SQL_Com.ExecuteNonQuery() : SQL_Com.Dispose()
                End If
                ''これで入れるデータの内容が決まる
                SQL_Str = "INSERT INTO m22_user (m22_update" & SQL_Str1 & ") VALUES ('" & moMonth & "'" & SQL_Str2 & ")"
                ' The column list always starts with m22_update, followed by the fields gathered
                ' above; the parameters are attached before the statement runs.
                SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.Parameters.AddRange(SQL_Prm.ToArray())
                SQL_Com.ExecuteNonQuery() : SQL_Com.Dispose()
            Catch ex As Exception
                MsgBox("登録時にエラーが発生しました。")
            End Try
        End If

    End Sub


    ''' <summary>
    ''' tagDefNの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Clear_tagDefN()
        Dim n As Integer
        For n = 0 To tagDefN.Length - 1
            tagDefN(n) = 0
        Next
    End Sub


    ''' <summary>
    ''' 一括登録　ボタンの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bt_AddUserGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_AddUserGo.Click
        Dim rt As Integer = 0
        ''まず確認作業を行う　再チェック
        If RecheckReadData() Then
            ' Registration needs no type assigned twice, no live row with a check result above 0,
            ' and loaded data; with nothing loaded the click simply does nothing and shows no
            ' message.
            If ReadDataError = 0 Then
                If ReadDataCount > 0 Then ''読込んでいる事
                    Dim SQL_Con As System.Data.SqlClient.SqlConnection
                    Dim i As Integer, ii As Integer

                    Clear_tagDefN() ''その前にデータ数の初期化
                    For i = 1 To ReadDivMax
                        ' Counts how many file columns carry each type code; blank columns add to
                        ' slot 0, which is never tested.
                        tagDefN(CbDat(i)) = tagDefN(CbDat(i)) + 1
                    Next
                    ' Types 1 to tagDefC (6) must each appear exactly once: code, name, reading,
                    ' grade, class and number. A file with no number column leaves tagDefN(6) = 0
                    ' and blocks the import; sex, group and remarks are optional.
                    For i = 1 To tagDefC
                        If 1 <> tagDefN(i) Then
                            rt = 1
                        End If
                    Next

                    If rt = 0 Then
                        SQL_Con = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
                        SQL_Con.Open()
                        ' One connection serves all inserts; deleted rows are skipped, and each
                        ' remaining row is inserted by its own AddUser1Go call.
                        For ii = 1 To ReadDataCount
                            If RfDat(ii) = 0 Then
                                AddUser1Go(SQL_Con, ii)
                            End If
                        Next
                        SQL_Con.Close() : SQL_Con.Dispose()

                        MsgBox("取込を完了しました。", MsgBoxStyle.OkOnly, "利用者一括取込")
                    Else
                        MsgBox("読込項目は「利用者コード」「利用者名」「利用者名ヨミ」「学年」「クラス」「出席番号」が各１つ必要です。", MsgBoxStyle.OkOnly, "利用者一括取込")
                    End If
                End If
            Else
                MsgBox("利用者のデータにエラーがあり登録できません。", MsgBoxStyle.OkOnly, "利用者一括取込")
            End If
        Else
            MsgBox("読込項目に重複があります。", MsgBoxStyle.OkOnly, "利用者一括取込")
        End If
    End Sub
#End Region

    ''F12で終了
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        '[F12]キーなら画面を閉じる
        If keyData = Keys.F12 Then
            ' F12 closes the form by disposing it and reports the key as handled.
            Me.Dispose()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

#Region "利用者登録番号の上書き処理"
    ''' <summary>
    ''' The four-digit confirmation code shown to the user, made again each time the overwrite box
    ''' is checked.
    ''' </summary>
    Private v_m22_code_overwrite As String = ""
    ''' <summary>
    ''' True only after the matching code has been entered. CheckData and AddUser1Go need both this
    ''' flag and the checked box before skipping the duplicate check or deleting existing users.
    ''' </summary>
    Private b_m22_code_overwrite_ok As Boolean = False

    ''' <summary>
    ''' 利用者番号の確認番号を作成する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cb_m22_code_overwrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m22_code_overwrite.CheckedChanged
        If cb_m22_code_overwrite.Checked Then
            i_m22_code_overwrite.Text = ""
            b_m22_code_overwrite_ok = False
            i_m22_code_overwrite.Visible = True
            l_m22_code_overwrite.Visible = True
            Randomize()
            ' Int(9000 * Rnd() + 1000) lies between 1000 and 9999, so the code always has four
            ' digits, the length CheckOverwriteKey compares against.
            v_m22_code_overwrite = (CInt(Int(9000 * Rnd() + 1000))).ToString

            MsgBox("利用者番号の上書きは「データの再読込」「利用者の氏名変更」等の特別な用途のための機能です。" & vbCrLf _
            & "間違えた利用、「利用者番号の再利用」等で使った場合は「利用者履歴」に問題が生じます。" & vbCrLf _
            & "危険をご理解した上で使用される場合は確認番号に「" & v_m22_code_overwrite & "」を入力して改行キーを入力してください。" _
            , , "利用者番号上書き登録")

            i_m22_code_overwrite.Focus()
        Else
            ' Unchecking drops the confirmation and rechecks, so duplicate codes count as errors
            ' again.
            i_m22_code_overwrite.Visible = False
            i_m22_code_overwrite.Text = ""
            b_m22_code_overwrite_ok = False
            l_m22_code_overwrite.Visible = False
            l1_m22_code_overwrite.Visible = True
            l2_m22_code_overwrite.Visible = True
            RecheckReadData()
        End If
    End Sub

    Private Sub i_m22_code_overwrite_KeyPress(ByVal sender As Object, ByVal ex As KeyPressEventArgs) Handles i_m22_code_overwrite.KeyPress
        If ex.KeyChar = vbCr Then
            ' Enter with the right code confirms overwriting and hides the entry controls. A wrong
            ' code unchecks the box, which also runs the unchecked branch of the CheckedChanged
            ' handler.
            If v_m22_code_overwrite = Me.i_m22_code_overwrite.Text Then
                b_m22_code_overwrite_ok = True
                i_m22_code_overwrite.Visible = False
                i_m22_code_overwrite.Text = ""
                l_m22_code_overwrite.Visible = False
                l1_m22_code_overwrite.Visible = False
                l2_m22_code_overwrite.Visible = False
            Else
                MsgBox("確認番号が違います。「利用者番号の重複は上書きする」の選択からやり直してください。", , "利用者番号上書き登録")
                cb_m22_code_overwrite.Checked = False
            End If
            ' Rechecks in either case, so the duplicate results follow the new overwrite state.
            RecheckReadData()
        End If
    End Sub

    ''' <summary>
    ''' 選択項目以外をクリックした時
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckOverwriteKey()
        ' Clicking elsewhere keeps overwriting only if it was already confirmed or exactly the
        ' four-digit code is in the box; otherwise the box is unchecked.
        If (cb_m22_code_overwrite.Checked AndAlso b_m22_code_overwrite_ok) OrElse (4 = i_m22_code_overwrite.Text.Length And v_m22_code_overwrite = Me.i_m22_code_overwrite.Text) Then
            ' Confirming here hides the same controls as the Enter key path does.
            b_m22_code_overwrite_ok = True
            i_m22_code_overwrite.Visible = False
            i_m22_code_overwrite.Text = ""
            l_m22_code_overwrite.Visible = False
            l1_m22_code_overwrite.Visible = False
            l2_m22_code_overwrite.Visible = False
        Else
            ' Unchecking raises CheckedChanged, which clears the entry box and the confirmation.
            cb_m22_code_overwrite.Checked = False
        End If
        ' Every click on the form or its panels runs a full recheck against the database, even
        ' when nothing changed.
        RecheckReadData()
    End Sub


    ''' <summary>
    ''' Clicking the entry box repeats the warning with the current code and returns focus to the
    ''' box.
    ''' </summary>
    Private Sub i_xm22_code_overwrite_TextClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m22_code_overwrite.Click
        MsgBox("利用者番号の上書きは「データの再読込」「利用者の氏名変更」等の特別な用途のための機能です。" & vbCrLf _
        & "間違えた利用、「利用者番号の再利用」等で使った場合は「利用者履歴」に問題が生じます。" & vbCrLf _
        & "危険をご理解した上で使用される場合は確認番号に「" & v_m22_code_overwrite & "」を入力して改行キーを入力してください。" _
        , , "利用者番号上書き登録")
        i_m22_code_overwrite.Focus()
    End Sub

    ''オプションボタン
    Private Sub bt_option_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_option.Click
        Dim wForm As New Sys500_05_OptOther

        ' The form is disabled while the option dialog is open and enabled again after the dialog
        ' closes.
        Me.Enabled = False
        wForm.ShowDialog()
        wForm.Dispose()
        Me.Enabled = True
    End Sub
#End Region

#Region "クリックイベント"
    ''' <summary>
    ''' The form and each of its panels send clicks to CheckOverwriteKey, so clicking away from the
    ''' entry box settles the overwrite state.
    ''' </summary>
    Private Sub MyBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        CheckOverwriteKey()
    End Sub

    Private Sub pnl_File_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnl_File.Click
        CheckOverwriteKey()
    End Sub

    Private Sub pnl_ReadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnl_ReadData.Click
        CheckOverwriteKey()
    End Sub

    Private Sub pnl_TourokuNen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnl_TourokuNen.Click
        CheckOverwriteKey()
    End Sub

    Private Sub pnl_ErrGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnl_ErrGuide.Click
        CheckOverwriteKey()
    End Sub

    Private Sub pnl_FileComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnl_FileComment.Click
        CheckOverwriteKey()
    End Sub
#End Region

    ''' <summary>
    ''' windowメッセージ検出
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' &H201 is the Windows left-button-down message. It only writes a line to the console, and
        ' every message is passed on to the base handler.
        If m.Msg = &H201 Then
            Console.WriteLine("open")

        End If
        MyBase.WndProc(m)
    End Sub

End Class
