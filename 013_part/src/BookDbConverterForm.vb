Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports CvIME
Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO

Partial Public Class BookDbConverterForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Init2 sets this to 0 after a full five-argument start, -1 for a wrong or missing keyword or
    ''' argument count, and -2 for a non-numeric code.
    ''' </summary>
    Private ExecCode As Integer = 0
    ''' <summary>
    ''' Init2 fills Sql_Cons_jboxv2 and Sql_Dbfile from the loaded configuration, and
    ''' GetJboxV5R2_DbPath then reads both. DbPath holds the folder that function returns, or ""
    ''' when the lookup fails.
    ''' </summary>
    Private Sql_Cons_jboxv2 As String = ""
    Private Sql_Dbfile As String = ""
    Private DbPath As String = ""

    ''' <summary>
    ''' Each OLE DB string is built in two halves. Init2 joins an "a" prefix, the command-line
    ''' folder and the matching "b" file part into AcName1 to AcName3. Those three stay "" unless
    ''' the five-argument form is used.
    ''' </summary>
    Private AcName1a As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    Private AcName2a As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    Private AcName3a As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    Private AcName1b As String = "\kodb.mdb"
    ''' <summary>
    ''' This file part carries extra Jet connection settings after the file name, separated by
    ''' semicolons, so it has to stay at the end of the joined string.
    ''' </summary>
    Private AcName2b As String = "\tsdb.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>;User ID=admin"
    Private AcName3b As String = "\tstr.mdb"
    Private AcName1 As String = ""
    Private AcName2 As String = ""
    Private AcName3 As String = ""
    ''' <summary>
    ''' Init2 sets RsPath to the application's startup folder. RsFileAC is a bare file name with no
    ''' folder.
    ''' </summary>
    Private RsPath As String = ""
    Private RsFileAC As String = "JboxAcConv.res"

    ''' <summary>
    ''' These defaults stay in force unless the five-argument form replaces them.
    ''' </summary>
    Private m01_type As Integer = 3
    Private d0x_type As Integer = 1

    Private ProgPnl_Break As Boolean = False

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''************************************************************
    Private m30_code As String
    Private m30_m15_code As Integer
    Private m30_j23_ksno_code As String
    Private m30_isbn_inp As String
    Private m30_info As String   ' COMMENT
    Private m30_furnishings As String
    Private m30_ndc As String
    Private m30_libmarc As String
    Private m30_writermarc As String
    Private m30_volmarc As String
    Private m30_inputday As Date
    Private m30_receiveday As Date
    Private m30_m05_code As Integer
    Private m30_m31_code As Integer
    Private m30_m04_code As Integer
    Private m30_m03_code As Integer

    Private j23_bname As String
    Private j23_bnamey As String
    Private m24_m25_name_all As String
    Private m24_m25_namey_all As String
    Private j23_pname As String
    Private j23_pnamey As String
    Private j23_nname As String
    Private j23_nnamey As String
    Private j23_nname2 As String
    Private j23_nnamey2 As String
    Private j23_pdate As String
    Private j23_page As String
    Private j23_size As String
    Private j23_volume As String
    Private j23_version As String
    Private j23_price As String
    Private j23_m15_code As Integer
    Private m30_lossday As Date
    Private m30_removeday As Date
    Private m30_remove As Integer
    Private ExcludeFlag As Integer
    Private m30_askmarc_str As String
    ''' <summary>
    ''' In VB.NET a single As clause covers every name before it, so j23_cnote and j23_cnotey are
    ''' both String.
    ''' </summary>
    Private j23_cnote, j23_cnotey As String


    Private Next_j23_code As Integer
    Private PendingCount As Integer
    Private j23_code As Integer
    Private New_ksno_code As String


    ''' <summary>
    ''' Both patterns are plain literals with no regex metacharacters. The first matches two slashes
    ''' and the second matches the "∥" character.
    ''' </summary>
    Private _authorSeparatorRegex As New Regex("//")
    Private _writerSplitRegex As New Regex("∥")


    ''' <summary>
    ''' The arrays are declared without bounds, so they are Nothing until something sizes them. The
    ''' size, count and code fields start at 200, 0 and 51.
    ''' </summary>
    Private m36_writerDivCode() As Integer
    Private m36_writerDivName() As String
    Private m36_writerDivSize As Integer = 200
    Private m36_writerDivCount As Integer = 0
    Private m36_writerDivCodeX As Integer = 51

    ''' <summary>
    ''' The four Hashtables are declared but not created here, so each stays Nothing until it is
    ''' assigned.
    ''' </summary>
    Private AutherName As Hashtable
    Private AutherNamey As Hashtable
    Private SyupanName As Hashtable
    Private SyupanNamey As Hashtable


    '************************************************************
    'MAIN
    '************************************************************
    <STAThread()> Public Shared Sub Main()
        ' Building the form runs the constructor and therefore Init2 before Application.Run starts
        ' the message loop. Run then blocks until the form closes.
        System.Windows.Forms.Application.Run(New BookDbConverterForm)
    End Sub
    '************************************************************
    'SQL文に含まれるクォーテーション（′）をシーケンスに変換するメソッド
    Private Function ConvSQ(ByVal in_str As String) As String
        ' The apostrophe is swapped for the full-width ’ rather than doubled, so the stored text
        ' gets a different character and the original one is not kept.
        Return (Replace(in_str, "'", "’"))
    End Function


    Private Sub Init2()
        Dim CmdArg As String()
        CmdArg = System.Environment.GetCommandLineArgs()
        ' The configuration module is reset and then loaded before its DB_Sql_Con_Sv,
        ' DB_Sql_Con_Db and TryModeFlag values are read for the two connection strings.
        JboxV5R2_ConfigIO.ConfigVarInit()
        JboxV5R2_ConfigIO.LoadConfig()

        Sql_Cons_jboxv2 = JboxV5R2_Lib.DbConnectionStringServer(JboxV5R2_ConfigIO.DB_Sql_Con_Sv, JboxV5R2_ConfigIO.DB_Sql_Con_Db, JboxV5R2_ConfigIO.TryModeFlag, 10)
        Sql_Dbfile = JboxV5R2_Lib.DbConnectionStringServerDbn(JboxV5R2_ConfigIO.DB_Sql_Con_Db, JboxV5R2_ConfigIO.TryModeFlag)
        ' This must follow the two connection strings above, because GetJboxV5R2_DbPath reads
        ' both.
        DbPath = GetJboxV5R2_DbPath()
        RsPath = System.Windows.Forms.Application.StartupPath

        ' GetCommandLineArgs puts the program path at index 0. Five entries means "ConvertV45",
        ' the source folder, m01_type and d0x_type.
        If CmdArg.Length = 5 Then
            If CmdArg(1) = "ConvertV45" Then
                ' The source folder from the command line sits between the provider prefix and the
                ' file name. Each file part starts with "\", so the folder must not end with one.
                ' For example, "D:\old" gives "...Data Source=D:\old\kodb.mdb".
                AcName1 = AcName1a & CmdArg(2) & AcName1b
                AcName2 = AcName2a & CmdArg(2) & AcName2b
                AcName3 = AcName3a & CmdArg(2) & AcName3b
                m01_type = CvIMEv1.StrToInteger(CmdArg(3))
                d0x_type = CvIMEv1.StrToInteger(CmdArg(4))
                ExecCode = 0
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If
        ElseIf CmdArg.Length = 6 Then
            If CmdArg(1) = "ConvertV45" Then
                Try
                    ExecCode = CInt(CmdArg(2))
                Catch ex As Exception
                    ExecCode = -2
                End Try
                If ExecCode = 0 Then
                    ExecCode = -1
                End If
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If
        Else
            ExecCode = -1
            MsgBox("このプログラムは単体で起動できません。", MsgBoxStyle.OkOnly, "データベース変換")
        End If

    End Sub

    '************************************************************
    'MAIN部
    Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Init2 runs inside the constructor, so any argument error box appears before the form is
        ' shown. The form still opens afterwards.
        Init2()

    End Sub

    ''' <summary>
    ''' components is disposed only when disposing is True, that is, on an explicit Dispose call.
    ''' The base Dispose runs in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' ProgPnl holds the progress labels and the cancel button. Label5 is the large title placed
    ''' directly on the form, outside the panel.
    ''' </summary>
    Friend WithEvents ProgPnl As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_lb_cancel As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_bt_can As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_lb_ProgData As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_lb_ProgFile As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(BookDbConverterForm))
        Me.ProgPnl = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.ProgPnl_lb_cancel = New System.Windows.Forms.Label
        Me.ProgPnl_bt_can = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgPnl_lb_ProgData = New System.Windows.Forms.Label
        Me.ProgPnl_lb_ProgFile = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ProgPnl.SuspendLayout()
        Me.SuspendLayout()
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
        Me.ProgPnl.TabIndex = 120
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
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(376, 40)
        Me.Label5.TabIndex = 119
        Me.Label5.Text = "情報ＢＯＸＶ４.５データ変換"
        '
        'BookDbConverterForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(504, 213)
        Me.Controls.Add(Me.ProgPnl)
        Me.Controls.Add(Me.Label5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BookDbConverterForm"
        Me.Text = "情報ＢＯＸＶ４.５データ変換"
        Me.ProgPnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    '************************************************************
    'データベースファイルのフォルダを取得
    Private Function GetJboxV5R2_DbPath() As String
        Dim SqlCmd As SqlCommand
        Dim DbDir As String = ""
        Dim SqlRd As SqlDataReader = Nothing
        Dim SqlCn As SqlConnection = Nothing
        Try
            SqlCn = New SqlConnection(Sql_Cons_jboxv2)
            SqlCn.Open()
            ' sp_helpfile is a SQL Server system procedure that lists the files of the database
            ' the connection is using. The database is the one named in Sql_Cons_jboxv2.
            SqlCmd = New SqlCommand("sp_helpfile", SqlCn)
            SqlCmd.CommandType = CommandType.StoredProcedure
            ' With a file name, sp_helpfile returns only that file's row. Without one, the first
            ' file listed is used.
            If Sql_Dbfile <> "" Then
                SqlCmd.Parameters.AddWithValue("@filename", Sql_Dbfile)
            End If
            SqlRd = SqlCmd.ExecuteReader()
            ' Read returns False when no row comes back, for example when @filename matches no
            ' file. DbDir then stays "".
            If SqlRd.Read() Then
                ' Only the folder of the server's physical file is kept. For example,
                ' "C:\Data\x.mdf" gives "C:\Data".
                DbDir = Path.GetDirectoryName(SqlRd.GetSqlString(SqlRd.GetOrdinal("filename")).Value.Trim())
            End If
            ' The reader is closed before its connection, because a connection with an open reader
            ' cannot be closed cleanly first.
            SqlRd.Close()
            SqlCn.Close()
            SqlCn.Dispose()
        Catch ex As Exception
            ' On any failure the message is shown and an empty path is returned.
            MsgBox(ex.Message)
            ' Either object can still be Nothing if the failure happened while connecting or
            ' before the reader was created, so each is checked before it is released.
            If Not SqlRd Is Nothing Then SqlRd.Close()
            If Not SqlCn Is Nothing Then SqlCn.Dispose()
        End Try
        ' Init2 stores this value in DbPath, so an empty result there means the lookup failed or
        ' found no file.
        Return DbDir
    End Function

End Class
