' Keeps an in-memory user list and builds the screen and lookup lists around it. The list is a set
' of parallel arrays (code, name, class, reading, grade, second class, number and a numeric sort
' key), filled through UsrAdd and capped at UserMax entries. UsrDel only blanks a code, so
' UsrModFin must run afterwards to compact the arrays and sort them by the key. InitUserCode sizes
' the list panels and builds the hidden per-row controls. The Init_ routines need an already open
' SqlConnection and close each reader before returning, because a second reader cannot open on
' that connection while one is still open (unless MARS is enabled).
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class Sys500_06
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    Friend WithEvents PanelUserList As System.Windows.Forms.Panel
    Friend WithEvents PanelUserData As System.Windows.Forms.Panel
    Friend WithEvents LblTiBt As System.Windows.Forms.Label
    Friend WithEvents LblTiCd As System.Windows.Forms.Label
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents LblTiNm As System.Windows.Forms.Label
    Friend WithEvents LblTiCl As System.Windows.Forms.Label
    Friend WithEvents VScrollBarUserData As System.Windows.Forms.VScrollBar
    Friend WithEvents BtnDl As System.Windows.Forms.Button
    Friend WithEvents CmbUsrGrp As System.Windows.Forms.ComboBox
    Friend WithEvents CmbUsrCls As System.Windows.Forms.ComboBox

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UsrCodeInput As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Sys601Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UsrCodeInMin As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents BtnClr As System.Windows.Forms.Button
    Friend WithEvents UsrCodeInMax As System.Windows.Forms.TextBox
    Friend WithEvents TxtUsrBan As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents UsrListCount As System.Windows.Forms.Label
    Friend WithEvents RdBt_UsrLabel As System.Windows.Forms.RadioButton
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CmTateNum As System.Windows.Forms.ComboBox
    Friend WithEvents RdBt_UsrCard As System.Windows.Forms.RadioButton
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CbName As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CbGrade As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CbClass As System.Windows.Forms.CheckBox
    Friend WithEvents BarCodeCtrl1 As AdvBarCodeCtrl.BarCodeCtrl
    Friend WithEvents ImgWk As System.Windows.Forms.Panel
    Friend WithEvents BtPrnt1 As System.Windows.Forms.Button
    Friend WithEvents CbNum As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CbKana As System.Windows.Forms.CheckBox
    Friend WithEvents ImgDt As System.Windows.Forms.Label
    Friend WithEvents BtPrnt2 As System.Windows.Forms.Button
    Friend WithEvents CbSchool As System.Windows.Forms.CheckBox
    Friend WithEvents BtCardBase As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PrntLabel As System.Windows.Forms.GroupBox
    Friend WithEvents LbCardBase As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

    Private components As System.ComponentModel.IContainer
#End Region

    ''' <summary>
    ''' Used as a ContentAlignment value in InitUserCode, where 32 is ContentAlignment.MiddleCenter;
    ''' Option Strict Off lets the integer pass as the enum.
    ''' </summary>
    Friend Const ww_Sys500_03_Pnl_MaxLb As Integer = 32

    ''' <summary>
    ''' Capacity of the user arrays; UsrAdd stores nothing once UsrCount reaches this value.
    ''' </summary>
    Private Const UserMax As Integer = 10000
    Private Const UserDataNmaxW As Integer = 100
    ''' <summary>
    ''' Height of one list row, taken from LblTiBt in InitUserCode; rows are laid out at a pitch of
    ''' this height plus one pixel.
    ''' </summary>
    Private UserSelectH As Integer

    ''' <summary>
    ''' Filled from the first m13_library row by Init_m13_library.
    ''' </summary>
    Private m13_libname As String

    ''' <summary>
    ''' Returns True when Ucd is already in the list, and nothing is added. Otherwise it appends to
    ''' every parallel array and returns False. False is also returned when the list is full and
    ''' nothing was stored.
    ''' </summary>
    Private Function UsrAdd(ByVal Ucd As String, ByVal Unm As String, ByVal Ucl As String, ByVal Uym As String, ByVal Ugr As String, ByVal Uc2 As String, ByVal GrCD As Integer, ByVal ClCD As Integer, ByVal Nm As Integer) As Boolean
        Dim i As Integer
        ' Linear scan over the live entries only. A code blanked by UsrDel no longer matches, so
        ' it can be added again before UsrModFin runs.
        For i = 0 To UsrCount - 1
            If UsrCode(i) = Ucd Then
                UsrAdd = True
                Exit Function
            End If
        Next i
        If UsrCount < UserMax Then
            UsrCode(UsrCount) = Ucd
            UsrNmae(UsrCount) = Unm
            UsrClss(UsrCount) = Ucl
            UsrYomi(UsrCount) = Uym
            UsrGrad(UsrCount) = Ugr
            UsrCls2(UsrCount) = Uc2
            UsrNumb(UsrCount) = Nm
            ' Sort key used by UsrModFin. For example, GrCD=2, ClCD=3, Nm=15 gives
            ' (2*GrClShift+3)*ClNmShift+15 plus the constant, so keys order by grade, then class,
            ' then number, as long as each lower part stays below its shift. The added constant is
            ' the same for every entry and does not change the order.
            UsrNnGrCl(UsrCount) = ((CLng(GrCD) * GrClShift) + CLng(ClCD)) * ClNmShift + CLng(Nm) + 100000000000000000
            UsrCount = UsrCount + 1
        End If
        UsrAdd = False
    End Function
    ''' <summary>
    ''' Marks only the first entry with code Ucd by setting its code to an empty string, and returns
    ''' False. It returns True when no entry matches. UsrCount is unchanged until UsrModFin removes
    ''' the blanked slots.
    ''' </summary>
    Private Function UsrDel(ByVal Ucd As String) As Boolean
        Dim i As Integer
        For i = 0 To UsrCount - 1
            If UsrCode(i) = Ucd Then
                UsrCode(i) = ""
                UsrDel = False
                Exit Function
            End If
        Next i
        UsrDel = True
    End Function
    ''' <summary>
    ''' Finishes a round of adds and deletes. It first compacts the arrays in place, dropping
    ''' entries with an empty code, then sorts all parallel arrays together by UsrNnGrCl.
    ''' </summary>
    Private Sub UsrModFin()   'ユーザーコード修正終了
        Dim wcnt As Integer
        Dim i, k, wmpnm As Integer
        Dim wmpyn As Boolean
        Dim wmpNN As Long
        Dim wmpdt As String

        k = 0
        ' k is the next write slot and never passes wcnt, so each copy reads a slot that has not
        ' yet been overwritten. Slots at or above the new UsrCount keep stale values but lie
        ' outside the counted range.
        For wcnt = 0 To UsrCount - 1
            If UsrCode(wcnt).Length > 0 Then
                ' No copy is needed while no empty slot has been met yet (k equals wcnt).
                If k < wcnt Then
                    UsrNnGrCl(k) = UsrNnGrCl(wcnt)
                    UsrNumb(k) = UsrNumb(wcnt)
                    UsrCode(k) = UsrCode(wcnt)
                    UsrNmae(k) = UsrNmae(wcnt)
                    UsrClss(k) = UsrClss(wcnt)
                    UsrYomi(k) = UsrYomi(wcnt)
                    UsrGrad(k) = UsrGrad(wcnt)
                    UsrCls2(k) = UsrCls2(wcnt)
                End If
                k = k + 1
            End If
        Next wcnt
        UsrCount = k

        ' Bubble sort, ascending by key. Every swap moves all eight arrays so each row stays
        ' aligned. For example, keys 30,10,20: the first pass swaps to 10,30,20 and then to
        ' 10,20,30, and the second pass makes no swap and exits.
        For k = 0 To UsrCount - 2
            wmpyn = True
            For i = 0 To UsrCount - 2
                If UsrNnGrCl(i) > UsrNnGrCl(i + 1) Then
                    wmpNN = UsrNnGrCl(i)
                    UsrNnGrCl(i) = UsrNnGrCl(i + 1)
                    UsrNnGrCl(i + 1) = wmpNN
                    wmpdt = UsrCode(i)
                    UsrCode(i) = UsrCode(i + 1)
                    UsrCode(i + 1) = wmpdt
                    wmpdt = UsrNmae(i)
                    UsrNmae(i) = UsrNmae(i + 1)
                    UsrNmae(i + 1) = wmpdt
                    wmpdt = UsrClss(i)
                    UsrClss(i) = UsrClss(i + 1)
                    UsrClss(i + 1) = wmpdt
                    wmpdt = UsrYomi(i)
                    UsrYomi(i) = UsrYomi(i + 1)
                    UsrYomi(i + 1) = wmpdt
                    wmpdt = UsrGrad(i)
                    UsrGrad(i) = UsrGrad(i + 1)
                    UsrGrad(i + 1) = wmpdt
                    wmpdt = UsrCls2(i)
                    UsrCls2(i) = UsrCls2(i + 1)
                    UsrCls2(i + 1) = wmpdt
                    wmpnm = UsrNumb(i)
                    UsrNumb(i) = UsrNumb(i + 1)
                    UsrNumb(i + 1) = wmpnm
                    wmpyn = False
                End If
            Next i
            ' A pass with no swap means the arrays are already in order, so the remaining passes
            ' are skipped.
            If wmpyn = True Then
                Exit For
            End If
        Next k
    End Sub
    ''' <summary>
    ''' Creates one hidden row label with the reference label's size and X position minus one pixel,
    ''' and places it at LocY inside PanelUserData. The row number goes into both Text and Tag. Lbl
    ''' is ByRef so the caller's array slot receives the new control.
    ''' </summary>
    Private Sub InitLabel2(ByRef Lbl As System.Windows.Forms.Label, ByRef LblRef As System.Windows.Forms.Label, ByVal LocY As Integer, ByRef Bc As Color, ByVal Ta As ContentAlignment, ByVal id As Integer)    'ラベルコントロール作成
        Lbl = New System.Windows.Forms.Label
        Lbl.Size = LblRef.Size
        Lbl.Location = New Point(LblRef.Location.X - 1, LocY)
        Lbl.BackColor = Bc
        Lbl.TextAlign = Ta
        Lbl.Text = id.ToString
        Lbl.Tag = id.ToString
        Lbl.Visible = False
        PanelUserData.Controls.Add(Lbl)     'ラベルコントロール画面反映
    End Sub
    ''' <summary>
    ''' Creates one hidden row button modeled on BtnRef and wires it to the shared BtnDl_Click
    ''' handler. Each row button carries its row number in Tag. The back color is always taken from
    ''' BtnDl.
    ''' </summary>
    Private Sub InitButton2(ByRef Btn As System.Windows.Forms.Button, ByRef BtnRef As System.Windows.Forms.Button, ByVal LocY As Integer, ByRef Bc As Color, ByVal Ta As ContentAlignment, ByVal id As Integer)    'ボタンコントロール作成
        Btn = New System.Windows.Forms.Button
        Btn.Size = BtnRef.Size
        Btn.Location = New Point(BtnRef.Location.X - 1, LocY)
        Btn.BackColor = BtnDl.BackColor
        Btn.Font = BtnRef.Font
        Btn.TextAlign = Ta
        Btn.Text = BtnRef.Text
        Btn.Tag = id.ToString
        Btn.Visible = False
        PanelUserData.Controls.Add(Btn)     'ボタンコントロール画面反映
        AddHandler Btn.Click, AddressOf BtnDl_Click
    End Sub
    ''' <summary>
    ''' Resets the user count and sizes the list to a whole number of rows. Example: PanelUserList
    ''' height 200 and row height 20 give (200-1-20-1-1)\20 = 8 rows. That makes PanelUserData
    ''' 21*8-1 = 167 high at Y=22, and shrinks PanelUserList to 168+1+20+1 = 190.
    ''' </summary>
    Private Sub InitUserCode()
        Dim i As Integer
        Dim cl As System.Drawing.Color
        UsrCount = 0
        UserSelectH = LblTiBt.Height
        UserDataNmax = (PanelUserList.Height - 1 - UserSelectH - 1 - 1) \ UserSelectH

        Dim wmpH As Integer
        wmpH = (UserSelectH + 1) * UserDataNmax
        PanelUserData.Size = New Drawing.Size(PanelUserList.Width - 2, wmpH - 1)
        PanelUserData.Location = New Drawing.Point(1, UserSelectH + 1 + 1)
        PanelUserList.Size = New Drawing.Size(PanelUserList.Width, wmpH + 1 + UserSelectH + 1)
        ' Slot 0 is a hidden template only; it supplies the size and X position for the per-row
        ' background labels, which use indexes 1 to UserDataNmax.
        LblBk(0) = New System.Windows.Forms.Label           'デザイン用
        LblBk(0).Location = New System.Drawing.Point(LblTiBt.Location.X, LblTiBt.Location.Y)
        LblBk(0).BackColor = PanelUserList.BackColor
        LblBk(0).Size = New System.Drawing.Size(PanelUserData.Width, UserSelectH + 1)
        LblBk(0).Visible = False
        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor

        For i = 1 To UserDataNmax
            ' Odd rows take LblBk2's color and even rows LblBk1's; both colors are also kept in
            ' LblBkClr.
            If i Mod 2 = 0 Then                           '行ごとに色を替えている
                cl = LblBk1.BackColor
            Else
                cl = LblBk2.BackColor
            End If
            ' Each row's controls sit at Y = (row-1)*(row height+1) inside PanelUserData, so row 1
            ' is at 0 and row 2 one pitch lower.
            InitButton2(LblDl(i), BtnDl, (UserSelectH + 1) * (i - 1), BtnDl.BackColor, ww_Sys500_03_Pnl_MaxLb, i)
            InitLabel2(LblCd(i), LblTiCd, (UserSelectH + 1) * (i - 1), cl, ww_Sys500_03_Pnl_MaxLb, i)
            InitLabel2(LblNm(i), LblTiNm, (UserSelectH + 1) * (i - 1), cl, ContentAlignment.MiddleLeft, i)
            InitLabel2(LblCl(i), LblTiCl, (UserSelectH + 1) * (i - 1), cl, ContentAlignment.MiddleLeft, i)
            InitLabel2(LblBk(i), LblBk(0), (UserSelectH + 1) * (i - 1), PanelUserList.BackColor, ContentAlignment.MiddleLeft, i)
        Next
        ' The scrollbar covers the right edge of PanelUserData at full height and starts hidden.
        VScrollBarUserData.Location = New System.Drawing.Point(PanelUserData.Width - VScrollBarUserData.Width, 0)
        VScrollBarUserData.Size = New System.Drawing.Size(VScrollBarUserData.Width, PanelUserData.Height)
        VScrollBarUserData.Visible = False
    End Sub
#Region " Init_***関数 "
    ''' <summary>
    ''' Fills CmbUsrGrp in code order. Item 0 is a blank entry with code -1, so a combo index can be
    ''' used directly as an index into UsrGrpCd.
    ''' </summary>
    Private Sub Init_m14_authuser(ByRef SQL_Con As SqlConnection)
        Dim SQLStr As String
        Dim SQLCmd As SqlCommand
        Dim SQLRd As SqlDataReader
        Dim i As Integer
        SQLStr = "SELECT m14_code,m14_name FROM m14_authuser" & _
            " ORDER BY m14_code"
        SQLCmd = New SqlCommand(SQLStr, SQL_Con)
        SQLRd = SQLCmd.ExecuteReader
        i = 0
        CmbUsrGrp.Items.Add("")
        UsrGrpCd(i) = -1
        While SQLRd.Read
            i = i + 1
            CmbUsrGrp.Items.Add(SQLRd.GetSqlString(1).Value)
            UsrGrpCd(i) = (SQLRd.GetSqlInt16(0).Value)
        End While
        SQLRd.Close()
    End Sub
    ''' <summary>
    ''' Same blank-first mapping as Init_m14_authuser, into CmbUsrGrd and UsrGrdCd. Only grades
    ''' referenced by at least one m22_user row with m22_validflg=0 are listed, and DISTINCT keeps a
    ''' grade shared by many users to a single item.
    ''' </summary>
    Private Sub Init_m01_grade(ByRef SQL_Con As SqlConnection)   'm01の学年マスタ設定
        Dim SQLStr As String
        Dim SQLCmd As SqlCommand
        Dim SQLRd As SqlDataReader
        Dim i As Integer
        SQLStr = "SELECT DISTINCT m01_code,m01_name FROM m01_grade" & _
            " JOIN m22_user ON m01_code=m22_m01_code" & _
            " WHERE m22_validflg=0" & _
            " ORDER BY m01_code"
        SQLCmd = New SqlCommand(SQLStr, SQL_Con)
        SQLRd = SQLCmd.ExecuteReader
        i = 0
        CmbUsrGrd.Items.Add("")
        UsrGrdCd(i) = -1
        While SQLRd.Read
            i = i + 1
            CmbUsrGrd.Items.Add(SQLRd.GetSqlString(1).Value)
            UsrGrdCd(i) = (SQLRd.GetSqlInt16(0).Value)
        End While
        SQLRd.Close()
    End Sub
    ''' <summary>
    ''' Same pattern for classes into CmbUsrCls and UsrClssCd. Only classes used by at least one
    ''' m22_user row with m22_validflg=0 are listed.
    ''' </summary>
    Private Sub Init_m02_class(ByRef SQL_Con As SqlConnection)   'm02のクラスマスタ設定
        Dim SQLStr As String
        Dim SQLCmd As SqlCommand
        Dim SQLRd As SqlDataReader
        Dim i As Integer
        SQLStr = "SELECT DISTINCT m02_code,m02_name FROM m02_class" & _
            " JOIN m22_user ON m02_code=m22_m02_code" & _
            " WHERE m22_validflg=0" & _
            " ORDER BY m02_code"
        SQLCmd = New SqlCommand(SQLStr, SQL_Con)
        SQLRd = SQLCmd.ExecuteReader
        i = 0
        CmbUsrCls.Items.Add("")
        UsrClssCd(i) = -1
        While SQLRd.Read
            i = i + 1
            CmbUsrCls.Items.Add(SQLRd.GetSqlString(1).Value)
            UsrClssCd(i) = (SQLRd.GetSqlInt16(0).Value)
        End While
        SQLRd.Close()
    End Sub
    ''' <summary>
    ''' Reads only the first m13_library row. When no row exists, every field keeps its previous
    ''' value. CIFlg and MrgnFlg choose which optional groups of columns are loaded.
    ''' </summary>
    Private Sub Init_m13_library(ByRef SQL_Con As SqlConnection, ByVal CIFlg As Boolean, ByVal MrgnFlg As Boolean)       'm13_libraryマスター読込
        Dim SQLStr As String
        Dim SQLCmd As SqlCommand
        Dim SQLRd As SqlDataReader

        SQLStr = "SELECT m13_libname,m13_userflg02,m13_userflg03,m13_lftmargin07,m13_topmargin07,m13_lftmargin08,m13_topmargin08,m13_lftmargin10,m13_topmargin10,m13_default2 FROM m13_library"        'マスタを読み込む
        SQLCmd = New SqlCommand(SQLStr, SQL_Con)
        SQLRd = SQLCmd.ExecuteReader
        ' The getters use column positions, so their order must match the SELECT list: flags at 1
        ' and 2 as smallint, margins at 3 to 8 as int, default2 at 9 as a string.
        If SQLRd.Read = True Then
            m13_libname = SQLRd.GetSqlString(0).Value
            m13_userflg02 = SQLRd.GetSqlInt16(1).Value  　　　　　　'オートシートF
            m13_userflg03 = SQLRd.GetSqlInt16(2).Value  　　　　　　　'アドレス連番印刷F
            If CIFlg = True Then
                m13_default2 = SQLRd.GetSqlString(9).Value          'No2帳票会社名（備考の代わりに使用）
                ' A second copy of the loaded value is kept in m13_default2_org, and BtSaveCard is
                ' hidden in this mode.
                m13_default2_org = m13_default2
                BtSaveCard.Visible = False
            End If
            If MrgnFlg = True Then
                m13_lftmargin07 = SQLRd.GetSqlInt32(3).Value        'ＸＬＳ帳票マージン
                m13_topmargin07 = SQLRd.GetSqlInt32(4).Value        'ＸＬＳ帳票マージン
                m13_lftmargin08 = SQLRd.GetSqlInt32(5).Value        'ＸＬＳ帳票マージン
                m13_topmargin08 = SQLRd.GetSqlInt32(6).Value        'ＸＬＳ帳票マージン
                m13_lftmargin10 = SQLRd.GetSqlInt32(7).Value        'ＸＬＳ帳票マージン
                m13_topmargin10 = SQLRd.GetSqlInt32(8).Value        'ＸＬＳ帳票マージン
            End If
        End If
        SQLRd.Close()
    End Sub
#End Region

End Class
