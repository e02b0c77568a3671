#Region "Sys100について"

'*作成概要：検索結果画面（管理用除籍機能）
'         ：第２引数に１をセットすると館内閲覧用の所蔵情報が表示される。
'        　２をセットすると館外者用（貸し出しできる）所蔵情報が表示される。
'*作成日　：平成19年02月13日　水曜日

#End Region

Option Strict Off
Option Explicit On 

Imports JboxV5R2_Sys200.SC
Imports JboxV5R2_Sys200.SC.CommonAPL_Lib.ZCOM0020
Imports JboxV5R2_Lib.Funcs
Imports VB = Microsoft.VisualBasic

Imports CvIME.CvIME

Public Class Sys100
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "
    Dim Sys100_01_frm As Sys100_01
    Dim Sys100_02_frm As Sys100_02
    Private Sys100Res As Sys100_Res
    ''' <summary>
    ''' Starts at DefMd1 (1) and picks which screen Sys100_0X_Disp brings to the front.
    ''' </summary>
    Dim CurMd As Integer = DefMd1

    ''' <summary>
    ''' Builds the shared result control and both screens, links each screen to the other, adds them
    ''' to Controls, then fronts screen 1 or 2; any other md fronts neither.
    ''' </summary>
    Private Sub Sys100_0X_Disp(ByVal md As Integer)
        CurMd = md
        '結果表示コントロール作成
        Sys100Res = New Sys100_Res(Cur_m18_code)

        '画面を作成
        Sys100_01_frm = New Sys100_01(Me)
        Sys100_02_frm = New Sys100_02(Me)

        '結果表示コントロール、他画面フォームセット
        Sys100_01_frm.SetFrms(Sys100_02_frm, Sys100Res)
        Sys100_02_frm.SetFrms(Sys100_01_frm, Sys100Res)

        '画面を作成する前に全てのパーツを追加する
        Me.Controls.Add(Sys100_01_frm)
        Me.Controls.Add(Sys100_02_frm)

        ' Input is cleared only after the screen has been added to Controls.
        Sys100_02_frm.ClearInput()

        Me.Controls.Add(Sys100Res)

        If md = 1 Then
            Sys100_01_frm.BringToFront()
        ElseIf md = 2 Then
            Sys100_02_frm.BringToFront()
        End If

    End Sub

    Private Sub Sys100_0X_controlsAdd()

        '画面を作成する前に全てのパーツを追加する
        Me.Controls.Add(Sys100_01_frm)
        Me.Controls.Add(Sys100_02_frm)

    End Sub

    ''' <summary>
    ''' Stays -1 unless the login constructor sets it, and it is passed to the new result control.
    ''' </summary>
    Private Cur_m18_code As Integer = -1
    Private Const DefMd1 As Integer = 1

    Private Sub Init2()

        Sys100_0X_Disp(CurMd)

    End Sub

    Public Sub New(ByVal login_m18_code As Integer, ByVal md As Integer)
        MyBase.New()

        '常に呼び出される。
        'コンポーネント デザイナで必要です。
        InitializeComponent()

        'コンポーネント初期化後、常に呼び出される。
        Cur_m18_code = login_m18_code
        ' Both values must be set before Init2, which reads them to build the screens.
        CurMd = md
        Init2()

    End Sub

    ''' <summary>
    ''' Builds no screens, so Cur_m18_code keeps -1.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '常に呼び出される。
        'コンポーネント デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region

End Class
