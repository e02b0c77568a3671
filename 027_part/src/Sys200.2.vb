' Builds a form that hosts three child screens, Sys200_02, Sys200_03 and Sys200_04, and shows one
' of them according to a mode number. The mode constructor first reads settings and today's
' lending flags over one SQL Server connection. It then builds the three children with those
' flags, links each child to all three, shows the same special-period text on each, and focuses
' the child for the mode. The parameterless constructor only runs designer setup, so the child
' fields stay Nothing.
Option Explicit On

Imports System.Data.SqlClient

Public Class Sys200

    '================================================================
    ' ■フォーム定義
    '================================================================

    Public Sys200_02_frm As Sys200_02
    Public Sys200_03_frm As Sys200_03
    Public Sys200_04_frm As Sys200_04

    ''' <summary>
    ''' Current mode: 1 selects Sys200_02, 2 selects Sys200_03 and 3 selects Sys200_04. Both
    ''' Sys200_0X_Disp and Sys200_Enable set it.
    ''' </summary>
    Public CurMd As Integer = 2     '現在のMode
    ''' <summary>
    ''' Passed to GetLendableFlag with ModeLibOpen, then handed to each child's constructor.
    ''' </summary>
    Public ModeLendable As Integer = 0  '貸出可能
    Public ModeLibOpen As Integer = 0  '対面貸出で図書館が開館

    Private Sub Sys200_0X_Disp(ByVal md As Integer)

        CurMd = md

        Dim con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        ' Finally closes and disposes the connection even if a read throws. The exception still
        ' propagates, so no child is built.
        Try
        con.Open()

        Sys200_Lib.Sys200_0X_Read_m18_authoperate_vaules(con)
        Sys200_Lib.Sys200_0X_Read_m13_library_vaules(con)
        JboxV5R2_Lib9_m11.Get_m11b_special(con, DateTime.Today)
        'システムフラグ
        SystemVarStruct.m13_equipflg01 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(con, "m13_equipflg01")
        SystemVarStruct.m13_equipflg12 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(con, "m13_equipflg12")
        SystemVarStruct.m13_equipflg13 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(con, "m13_equipflg13")

        ' Today's date goes in as a "yyyy/MM/dd" string rather than a DateTime.
        Sys200_Lib.GetLendableFlag(con, Today.ToString("yyyy/MM/dd"), ModeLendable, ModeLibOpen)
        Finally
        con.Close()
        con.Dispose()
        End Try

        Sys200_02_frm = New Sys200_02(Me, ModeLendable, ModeLibOpen)
        Sys200_03_frm = New Sys200_03(Me, ModeLendable, ModeLibOpen)
        Sys200_04_frm = New Sys200_04(Me, ModeLendable, ModeLibOpen)
        ' SetFrms can only run once all three children exist, because each child receives
        ' references to all three, itself included. Sys200_03 resets its lending job only after it
        ' is linked.
        Sys200_02_frm.SetFrms(Sys200_02_frm, Sys200_03_frm, Sys200_04_frm)
        Sys200_03_frm.SetFrms(Sys200_02_frm, Sys200_03_frm, Sys200_04_frm)
        Sys200_03_frm.Reset_JobLend()
        Sys200_04_frm.SetFrms(Sys200_02_frm, Sys200_03_frm, Sys200_04_frm)

        Me.Controls.Add(Sys200_02_frm)
        Me.Controls.Add(Sys200_03_frm)
        Me.Controls.Add(Sys200_04_frm)

        '特別貸出期間の表示
        If JboxV5R2_lib9_var.ret_m11_code = 0 Then    '特別貸出期間は、該当なし
            Sys200_02_frm.l_special_lend_message.Text = ""
        Else
            Sys200_02_frm.l_special_lend_message.Text = "【" & JboxV5R2_lib9_var.ret_m11b_name & _
                                        "  " & JboxV5R2_lib9_var.ret_m11b_startday.ToString("yyyy/MM/dd") & _
                                        "～" & JboxV5R2_lib9_var.ret_m11b_endday.ToString("yyyy/MM/dd") & "】"
        End If
        Sys200_03_frm.l_special_lend_message.Text = Sys200_02_frm.l_special_lend_message.Text
        Sys200_04_frm.l_special_lend_message.Text = Sys200_02_frm.l_special_lend_message.Text


        Sys200_Enable(md)
    End Sub

    Sub Sys200_Enable(ByVal md As Integer)
        CurMd = md

        ' A mode outside 1 to 3 still updates CurMd but focuses no child.
        If md = 1 Then
            Sys200_02_frm.FocusMe()
        End If
        If md = 2 Then
            Sys200_03_frm.FocusMe()
        End If
        If md = 3 Then
            Sys200_04_frm.FocusMe()
        End If
    End Sub

    Public Sub New(ByVal md As Integer)

        'この呼び出しはデザイナーに必要です。
        InitializeComponent()

        Sys200_0X_Disp(md)

    End Sub

    Public Sub New()

        'この呼び出しはデザイナーに必要です。
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Starts from the i99 image, so any code outside 1 to 11, such as 0 or 12, returns i99.
    ''' </summary>
    Public Overloads Shared Function ItemImage(ByVal typ As Integer) As Image

        Dim img As Image = Nothing
        img = Sys200_Lib.PopupImg.i99.Image
        Select Case typ
            Case 1
                img = Sys200_Lib.PopupImg.i01.Image     '図書
            Case 2
                img = Sys200_Lib.PopupImg.i02.Image     '和図書
            Case 3
                img = Sys200_Lib.PopupImg.i03.Image     '雑誌
            Case 4
                img = Sys200_Lib.PopupImg.i04.Image     '視聴覚
            Case 5
                img = Sys200_Lib.PopupImg.i05.Image     '貴重書
            Case 6
                img = Sys200_Lib.PopupImg.i06.Image     '地図
            Case 7
                img = Sys200_Lib.PopupImg.i07.Image     '楽譜
            Case 8
                img = Sys200_Lib.PopupImg.i08.Image     '録音
            Case 9
                img = Sys200_Lib.PopupImg.i09.Image     '絵
            Case 10
                img = Sys200_Lib.PopupImg.i10.Image     '新聞
            Case 11
                img = Sys200_Lib.PopupImg.i11.Image     '録音
            Case Else
        End Select
        Return img
    End Function


    ''' <summary>
    ''' Adds the control returned by DebugVerDisp on every load, whichever constructor was used.
    ''' </summary>
    Private Sub Sys200_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '情報日付表示
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub
End Class
