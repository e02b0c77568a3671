' A form that hosts three child panels and picks which one has focus. The constructor that takes a
' mode reads the operation, library and special-lending settings from the database, then builds
' the panels with the lendable and library-open flags and gives each panel references to all
' three. It then copies one special-lending banner to every panel, loads the sound file names from
' a config file beside the executable, and focuses the panel chosen by the mode. Sys200_Enable
' later switches focus between the panels.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Public Class Sys200

   ''' <summary>
   ''' These stay Nothing unless the constructor that takes a mode runs, so Sys200_Enable and
   ''' ReadSoundConf rely on that constructor having been used.
   ''' </summary>
   Public Sys200_02_frm As Sys200_02
   Public Sys200_03_frm As Sys200_03
   Public Sys200_04_frm As Sys200_04

   ''' <summary>
   ''' Records the last mode passed to Sys200_0X_Disp or Sys200_Enable: 1, 2 or 3 selects panel 02,
   ''' 03 or 04.
   ''' </summary>
   Public CurMd As Integer = 2

   Public ModeLendable As Integer = 0  '0:貸出不可、1:貸出可
   Public ModeLibOpen As Integer = 0  '0:図書館閉館、1:図書館開館

   Private Sys200_SoundConf As String = "JboxSound.conf"

   '2006/09/19 追加->
   Private Sys200_01_frm_Sound_In As String = ""
   Private Sys200_01_frm_Sound_Ok As String = ""
   Private Sys200_01_frm_Sound_Ng As String = ""

   '音声ファイル名を読み込む
   Private Sub ReadSoundConf()
      ' The name set at declaration is replaced by a full path, so the file is looked up beside
      ' the executable, not in the working directory.
      Sys200_SoundConf = Application.StartupPath & "\" & "JboxSound.conf"

      ' If the file cannot be opened, the outer Catch swallows the error and every sound name
      ' keeps its prior value, which starts as an empty string for the fields of this class.
      Try
         Dim fs As System.IO.StreamReader = System.IO.File.OpenText(Sys200_SoundConf)
         Try

            '1行目 閉架書庫用->
            If (fs.Peek() >= 0) Then
               Sys200_01_frm_Sound_In = ReadSound1(fs.ReadLine)
            End If
            If (fs.Peek() >= 0) Then
               Sys200_01_frm_Sound_Ok = ReadSound1(fs.ReadLine)
            End If
            If (fs.Peek() >= 0) Then
               Sys200_01_frm_Sound_Ng = ReadSound1(fs.ReadLine)
            End If

            '2行目
            If (fs.Peek() >= 0) Then
               Sys200_03_frm.Sound_In = ReadSound1(fs.ReadLine)
            End If
            If (fs.Peek() >= 0) Then
               Sys200_03_frm.Sound_Ok = ReadSound1(fs.ReadLine)
            End If
            If (fs.Peek() >= 0) Then
               Sys200_03_frm.Sound_Ng = ReadSound1(fs.ReadLine)
            End If

            '3行目
            If (fs.Peek() >= 0) Then
               Sys200_02_frm.Sound_In = ReadSound1(fs.ReadLine)
            End If
            If (fs.Peek() >= 0) Then
               Sys200_02_frm.Sound_Ok = ReadSound1(fs.ReadLine)
            End If
            If (fs.Peek() >= 0) Then
               Sys200_02_frm.Sound_Ng = ReadSound1(fs.ReadLine)
            End If

            '4行目
            If (fs.Peek() >= 0) Then
               Sys200_04_frm.Sound_In = ReadSound1(fs.ReadLine)
            End If
            If (fs.Peek() >= 0) Then
               Sys200_04_frm.Sound_Ok = ReadSound1(fs.ReadLine)
            End If
            If (fs.Peek() >= 0) Then
               Sys200_04_frm.Sound_Ng = ReadSound1(fs.ReadLine)
            End If

         Catch ex As System.Exception
         Finally
            ' The reader is closed even when an assignment throws part way through.
            fs.Close()
         End Try

      Catch ex As System.Exception
      End Try
   End Sub

#Region "SQL関連処理"

   Private Function ReadSound1(ByVal fn As String) As String
      ' The pattern needs a word, one space and a name with an extension: the rest of the line,
      ' ending with a dot and word characters, as [705]'s sound dialog reads it.
      Dim m As Match = Regex.Match(fn, "^(\w+) (.+\.\w+)$", RegexOptions.IgnoreCase)
      ' For "On beep.wav" group 1 is "On" and group 2 is "beep.wav"; because .+ allows spaces, "On
      ' my tone.wav" yields "my tone.wav".
      If m.Success = True Then
         ' Any other first word, such as "Off beep.wav", returns an empty string, as does a line
         ' with no extension.
         If m.Groups(1).Value = "On" Then
            Return m.Groups(2).Value
         End If
      End If
      Return ""
   End Function

   '初期値を読み込む
   Private Sub Sys200_0X_Disp(ByVal md As Integer)
      CurMd = md

      '共通情報の取得
      Dim sqlConn As System.Data.SqlClient.SqlConnection = Nothing
      ' Any exception from the database steps is swallowed, so the remaining reads are skipped,
      ' yet the panels below are still built using whatever ModeLendable and ModeLibOpen hold,
      ' both starting at 0.
      Try

         sqlConn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
         SqlLog.SQL_Con_Open(sqlConn)

         Call Sys200_0X_Read_m18_authoperate_vaules(sqlConn)

         'm13_library_table（SystemVar）読み込み
         Call Sys200_0X_Read_m13_library_vaules(sqlConn)
         '特別貸出増の有無の確認
         Call Get_m11b_special(sqlConn, Today)

         SystemVarStruct.m13_equipflg01 _
              = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(sqlConn, "m13_equipflg01")

         SystemVarStruct.m13_equipflg12 _
              = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(sqlConn, "m13_equipflg12")

         SystemVarStruct.m13_equipflg13 _
              = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(sqlConn, "m13_equipflg13")

         'かえす,かりるの利用可能フラグの取得and貸出停止表示処
         GetLendableFlag(sqlConn, Today.ToString("yyyy/MM/dd"), ModeLendable, ModeLibOpen)

         SqlLog.SQL_Con_Close(sqlConn)
         SqlLog.SQL_Con_Dispose(sqlConn)

      Catch ex As System.Exception

      Finally
         If sqlConn IsNot Nothing Then
            sqlConn.Dispose()
         End If
      End Try

      ' Panels must exist before SetFrms, the banner text and ReadSoundConf, all of which use
      ' these fields.
      Sys200_02_frm = New Sys200_02(Me, ModeLendable, ModeLibOpen)
      Sys200_03_frm = New Sys200_03(Me, ModeLendable, ModeLibOpen)
      Sys200_04_frm = New Sys200_04(Me, ModeLendable, ModeLibOpen)

      Sys200_02_frm.SetFrms(Sys200_02_frm, Sys200_03_frm, Sys200_04_frm)
      Sys200_03_frm.SetFrms(Sys200_02_frm, Sys200_03_frm, Sys200_04_frm)
      Sys200_03_frm.Reset_JobLend()
      Sys200_04_frm.SetFrms(Sys200_02_frm, Sys200_03_frm, Sys200_04_frm)

      Me.Controls.Add(Sys200_02_frm)
      Me.Controls.Add(Sys200_03_frm)
      Me.Controls.Add(Sys200_04_frm)

      ' A non-zero code builds a banner such as "【name  start～end】", with two spaces after the
      ' name and both days in yyyy/MM/dd form.
      If JboxV5R2_lib9_var.ret_m11_code = 0 Then '0：特別貸出期間ではない
         Sys200_02_frm.l_special_lend_message.Text = ""
      Else
         Sys200_02_frm.l_special_lend_message.Text = "【" _
   & JboxV5R2_lib9_var.ret_m11b_name _
   & "  " _
   & JboxV5R2_lib9_var.ret_m11b_startday.ToString("yyyy/MM/dd") _
   & "～" _
   & JboxV5R2_lib9_var.ret_m11b_endday.ToString("yyyy/MM/dd") _
   & "】"
      End If

      Sys200_03_frm.l_special_lend_message.Text = Sys200_02_frm.l_special_lend_message.Text
      Sys200_04_frm.l_special_lend_message.Text = Sys200_02_frm.l_special_lend_message.Text

      ' This runs after the panels exist because the config assigns sound names to their
      ' properties.
      ReadSoundConf()

      Call Sys200_Enable(md)

   End Sub

   Public Sub Sys200_Enable(ByVal md As Integer)

      CurMd = md

      ' Any md other than 1, 2 or 3 only updates CurMd and moves focus nowhere.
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
      MyBase.New()

      'この呼び出しは Windows フォーム デザイナで必要です。
      InitializeComponent()

      ' InitializeComponent() 呼び出しの後で初期化を追加します。
      Call Sys200_0X_Disp(md)

   End Sub

   ''' <summary>
   ''' This constructor skips Sys200_0X_Disp, so no panels are created or loaded.
   ''' </summary>
   Public Sub New()
      MyBase.New()

      'この呼び出しは Windows フォーム デザイナで必要です。
      InitializeComponent()

   End Sub

#End Region

#Region "１０行表示機能Img"

   Public Shared Function ItemImage(ByVal typ As Integer) As Image

      Dim retImg As Image

      ' The i99 image is the fallback returned for any typ outside 1 to 11, including 0 and
      ' negatives.
      retImg = Sys200_Lib.PopupImg.i99.Image

      Select Case typ

         Case 1
            retImg = Sys200_Lib.PopupImg.i01.Image
         Case 2
            retImg = Sys200_Lib.PopupImg.i02.Image
         Case 3
            retImg = Sys200_Lib.PopupImg.i03.Image
         Case 4
            retImg = Sys200_Lib.PopupImg.i04.Image
         Case 5
            retImg = Sys200_Lib.PopupImg.i05.Image
         Case 6
            retImg = Sys200_Lib.PopupImg.i06.Image
         Case 7
            retImg = Sys200_Lib.PopupImg.i07.Image
         Case 8
            retImg = Sys200_Lib.PopupImg.i08.Image
         Case 9
            retImg = Sys200_Lib.PopupImg.i09.Image
         Case 10
            retImg = Sys200_Lib.PopupImg.i10.Image
         Case 11
            retImg = Sys200_Lib.PopupImg.i11.Image
      End Select

      ItemImage = retImg

   End Function

#End Region

   Private Sub Sys200_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' On load, the control returned by DebugVerDisp is added on top of the panels already placed
      ' by the constructor.
      Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
   End Sub

End Class
