' Exports lending records for a list of user codes within a date range to a comma- or
' tab-delimited file. The constructor passes the codes, their count and the two dates to Init2,
' which also proposes a timestamped file name. The delimiter radio buttons switch that name's
' extension between .csv and .txt. The output button runs the export and then closes the form. The
' export opens one connection, writes two header lines, runs one query per user code and writes
' one row per record, and Finally closes the reader, command, connection and writer.
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO


Public Class Sys400_08_FileOutput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read from index 1 through DataCountN1 in the export loop, so index 0 is never used.
    ''' </summary>
    Private d1_m22_code() As String
    Private DataCountN1 As Integer

    Private DateTimeS As Date
    Private DateTimeE As Date

    ''' <summary>
    ''' Kept without an extension so the delimiter handlers can append .csv or .txt; stays empty
    ''' when the parameterless constructor is used.
    ''' </summary>
    Private OutputFileNameBase As String = ""    '出力ファイル名のベース

    ''' <summary>
    ''' Must run after InitializeComponent because it writes to i_OutputFileName.
    ''' </summary>
    Private Sub Init2(ByRef w_d1_m22_code() As String _
                     , ByVal w_DataCountN1 As Integer _
                     , ByVal w_DateTimeS As Date _
                     , ByVal w_DateTimeE As Date)

        d1_m22_code = w_d1_m22_code
        DataCountN1 = w_DataCountN1

        DateTimeS = w_DateTimeS
        DateTimeE = w_DateTimeE

        ' No separator is added between the folder and the name, so GetUserDataPath must return a
        ' path that already ends with one.
        OutputFileNameBase = GetUserDataPath() & "読書記録_" & Now.ToString("yyyyMMddHHmmss")
        i_OutputFileName.Text = OutputFileNameBase & ".csv"

    End Sub


    Public Sub New(ByRef w_d1_m22_code() As String _
                    , ByVal w_DataCountN1 As Integer _
                    , ByVal w_DateTimeS As Date _
                    , ByVal w_DateTimeE As Date)
        MyBase.New()

        '  /// <summary>
        ' /// Windows フォーム デザイナ サポートに必要です。
        '  /// </summary>
        InitializeComponent()

        Init2(w_d1_m22_code, w_DataCountN1 _
               , w_DateTimeS, w_DateTimeE)

    End Sub
    ''' <summary>
    ''' Leaves the code array Nothing and the count 0, so an export writes only the two header
    ''' lines.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub


    Private Sub OutputFile_m22_user()

        Dim cn As SqlClient.SqlConnection = Nothing
        Dim cm As SqlClient.SqlCommand = Nothing
        Dim rd As SqlClient.SqlDataReader = Nothing
        Dim sql As String

        Dim DateSqlS As String
        Dim DateSqlE As String

        ' Widens the range to whole days, from midnight of the start date to 23:59:59 of the end
        ' date, so both end days are included.
        DateSqlS = DateTimeS.ToString("yyyy/MM/dd 00:00:00")
        DateSqlE = DateTimeE.ToString("yyyy/MM/dd 23:59:59")

        Dim sw As StreamWriter

        Dim w_term As String

        '区切り文字の設定
        If rb_termCm.Checked Then
            w_term = ","
        Else
            w_term = vbTab
        End If

        Dim w_quot As String
        '項目には先頭にシングルクォートを付加する
        If rb_whithoutSQ.Checked Then
            w_quot = ""
        Else
            w_quot = "'"
        End If

        '文字コードによるストリームWriterの設定
        If rb_WrSJIS.Checked Then
            ' Code page 932 is Shift_JIS; False overwrites any existing file. The writer is
            ' created before Try, so a failure to open it skips Finally.
            sw = New StreamWriter(Me.i_OutputFileName.Text, False, System.Text.Encoding.GetEncoding(932))
        Else
            sw = New StreamWriter(Me.i_OutputFileName.Text, False, System.Text.Encoding.UTF8)
        End If

        Try
        sw.WriteLine("#処理日時" & w_term & Now.ToString("yyyyMMdd HH:mm:ss"))
        sw.WriteLine("利用者コード" & w_term _
                    & "利用者名" & w_term _
                     & "貸出日" & w_term _
                      & "蔵書番号" & w_term _
                       & "書名")


        Dim i As Integer

        cn = New SqlClient.SqlConnection(DB_Sql_Cons)

        '  開く.
        cn.Open()

        For i = 1 To DataCountN1
            ' Result columns are 0 code, 1 lend time, 2 book number, 3 user name and 4 title;
            ' ISNULL turns a missing name or title into an empty string.
            sql = "SELECT d01_code,d01_lenddaytime,d01_m30_code,ISNULL((SELECT m22_name FROM m22_user WHERE m22_code=@code),'')" _
                              & ",ISNULL((SELECT j23_rname       FROM j23_book1      WHERE j23_code=d01_j23_code),'')" _
                            & "FROM d01_lend " _
                            & "WHERE d01_valid=0 and d01_m22_code=@code AND " _
                               & "@dateS<=d01_lendday AND " _
                               & "@dateE>=d01_lendday " _
                            & "ORDER BY d01_lenddaytime"

            cm = New SqlClient.SqlCommand(sql, cn)
            ' A Nothing entry in the array is sent as an empty code.
            cm.Parameters.AddWithValue("@code", If(d1_m22_code(i), ""))
            cm.Parameters.AddWithValue("@dateS", DateSqlS)
            cm.Parameters.AddWithValue("@dateE", DateSqlE)

            '  データリーダを取得します.
            rd = cm.ExecuteReader()

            '  今のカーソル位置のデータを読み込みます.
            '  データが無くなると False を返します.
            Do While rd.Read()
                '  カラムのデータをセットします.
                sw.WriteLine(w_quot & d1_m22_code(i) & w_term _
                             & rd.GetSqlString(3).Value & w_term _
                              & rd.GetSqlDateTime(1).Value.ToString("yyyy/MM/dd") & w_term _
                               & w_quot & rd.GetSqlString(2).Value & w_term _
                                & rd.GetSqlString(4).Value)

            Loop

            '  閉じる.
            rd.Close()
            cm.Dispose()
        Next

        Finally
            '  閉じる.
            If rd IsNot Nothing Then rd.Close()
            If cm IsNot Nothing Then cm.Dispose()
            If cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If

            sw.Close()
        End Try

        ' Shown only when the export finishes without an exception.
        MsgBox("利用者の読書記録をファイルを作成しました。", MsgBoxStyle.OkOnly, "読書記録ファイル出力")

    End Sub


#Region " Button Action "

    Private Sub bt_OutputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OutputFile.Click
        OutputFile_m22_user()
        ' If the export throws, the exception leaves this handler before Close, so the form stays
        ' open.
        Me.Close()
        Exit Sub


    End Sub


    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Keeps the extension in step with the delimiter, but replaces any name the user has typed
    ''' with the base name.
    ''' </summary>
    Private Sub rb_termCm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_termCm.CheckedChanged

        If rb_termCm.Checked Then
            i_OutputFileName.Text = OutputFileNameBase & ".csv"
        End If

    End Sub

    Private Sub rb_termTb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_termTb.CheckedChanged

        If rb_termTb.Checked Then
            i_OutputFileName.Text = OutputFileNameBase & ".txt"
        End If

    End Sub

End Class
