' Exports user records from the m22_user table to a comma- or tab-delimited text file. The
' constructor fills the grade and authority selectors and proposes a timestamped output path.
' Changing the grade refreshes the class selector, and the delimiter radio buttons swap the file
' extension. Clicking output builds a filter from the three selectors, writes a header and the
' matching rows in the chosen encoding, then closes the form whether or not the export succeeded.
Option Strict On
Option Explicit On 

Imports System
Imports System.IO
Imports System.Text
Imports System.Data.SqlTypes
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO

Public Class Sys500_04_FileOutput
    ''' <summary>
    ''' Path without extension, fixed once in Init2 so the delimiter handlers can swap only the
    ''' extension.
    ''' </summary>
    Private OutputFileNameBase As String = ""

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化を InitializeComponent() 呼び出しの後で追加します。
        Init2()
    End Sub

#Region "共通処理"

    ''' <summary>
    ''' Passes both boxes on every grade change, so the class filter used by the export is
    ''' re-derived from the current grade.
    ''' </summary>
    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_grade.SelectedIndexChanged
        SetupSelect_m02_class_ALL(cb_grade, cb_class)
    End Sub

    Private Sub Setup_Selector()
        SetupSelect_m01_grade(cb_grade)
        SetupSelect_m14_code(cb_auth)
    End Sub

    Private Sub Init2()

        Setup_Selector()

        cb_grade.Focus()

        ' The timestamp has one-second resolution, so forms opened within the same second propose
        ' the same name.
        OutputFileNameBase = JboxV5R2_Lib.GetUserDataPath & "利用者_" & Now.ToString("yyyyMMddHHmmss")
        i_OutputFileName.Text = OutputFileNameBase & ".csv"

    End Sub
#End Region

#Region "利用者出力"

    Private Sub OutputFile_m22_user()
        Dim Myw_Cnt As Integer
        Dim myCmd As SqlClient.SqlCommand = Nothing
        Dim myDB As SqlClient.SqlConnection = Nothing
        Dim myDataReader As SqlClient.SqlDataReader = Nothing
        Dim Myw_Class As Integer
        Dim Myw_Grade As Integer
        Dim Myw_Auth As Integer
        Dim myw_str As String
        Dim myw_x As String
        Dim myw_sql As String
        Dim myw_term As String
        Dim mySR As System.IO.StreamWriter = Nothing


        ' Each active filter is appended as " AND ..." after "WHERE", and the first "WHERE AND" is
        ' then collapsed. For example, grade 2 with no class or authority gives "WHERE AND
        ' m22_m01_code=2", which becomes "WHERE m22_m01_code=2". A code of zero or less adds no
        ' condition for that column.
        myw_str = "WHERE"
        Myw_Grade = code_m01_name(cb_grade.Text)
        Myw_Class = code_m02_name(cb_class.Text)
        Myw_Auth = code_m14_name(cb_auth.Text)
        If Myw_Grade > 0 Then myw_str = myw_str & " AND m22_m01_code=" & Myw_Grade.ToString
        If Myw_Class > 0 Then myw_str = myw_str & " AND m22_m02_code=" & Myw_Class.ToString
        If Myw_Auth > 0 Then myw_str = myw_str & " AND m22_m14_code=" & Myw_Auth.ToString
        myw_str = Replace(myw_str, "WHERE AND", "WHERE")
        ' With no filter the string is still the five-character "WHERE", so it is cleared rather
        ' than left as a dangling keyword.
        If myw_str.Length <= 6 Then myw_str = "" ' "WHERE" Only

        Try
            ' Code page 932 is Shift_JIS; the other choice is UTF-8.
            If rb_WrSJIS.Checked Then
                mySR = New StreamWriter(Me.i_OutputFileName.Text, False, Encoding.GetEncoding(932))
            Else
                mySR = New StreamWriter(Me.i_OutputFileName.Text, False, Encoding.UTF8)
            End If
            If rb_termCm.Checked Then
                myw_term = ","
            Else
                myw_term = vbTab
            End If

            ' The output starts with a '#'-prefixed processing-time line, then a nine-column
            ' header that matches the nine fields written per row.
            mySR.WriteLine("#処理日時" & myw_term & Now.ToString("yyyyMMdd HH:mm:ss"))
            mySR.WriteLine("利用者コード" & myw_term & _
                    "利用者名" & myw_term & _
                    "利用者名ヨミ" & myw_term & _
                    "学年" & myw_term & _
                    "クラス" & myw_term & _
                    "出席番号" & myw_term & _
                    "性別" & myw_term & _
                    "利用者グループ" & myw_term & _
                    "備考")
            myDB = New SqlClient.SqlConnection(DB_Sql_Cons)
            myDB.Open()
            ' Fields are read by ordinal below, so this column order must stay in step with every
            ' GetInt16 and GetSqlString index.
            myw_sql = "SELECT m22_code,m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_sex,m22_name,m22_namey,m22_validflg,m22_graduationflg,m22_update,m22_info " & _
                    " FROM m22_user " & myw_str & " ORDER BY m22_m01_code,m22_m02_code,m22_number,m22_code"
            myCmd = New SqlClient.SqlCommand(myw_sql, myDB)
            myDataReader = myCmd.ExecuteReader()
            ' 出力
            While myDataReader.Read()
                myw_x = ""
                ' Column 8 is the invalid flag and column 9 the graduation flag. Rows with neither
                ' flag get their plain code. Flagged rows are written only if the matching
                ' checkbox is ticked, with a prefix. The invalid check runs last and overrides, so
                ' a row with both flags and both boxes ticked gets "#無効_".
                If myDataReader.GetInt16(8) = 0 And myDataReader.GetInt16(9) = 0 Then
                    myw_x = myDataReader.GetSqlString(0).Value
                End If
                If myDataReader.GetInt16(9) > 0 And cb_DispGraduation.Checked Then
                    myw_x = "#卒業転出_" & myDataReader.GetSqlString(0).Value
                End If
                If myDataReader.GetInt16(8) > 0 And cb_DispValid.Checked Then
                    myw_x = "#無効_" & myDataReader.GetSqlString(0).Value
                End If
                ' An empty code means the row was excluded, for example a graduated row while
                ' cb_DispGraduation is unticked.
                If myw_x.Length > 0 Then
                    ' The last column joins the update year, "年度 " and the info text, so it fills
                    ' the single 備考 header column.
                    mySR.WriteLine(myw_x & myw_term & _
                                    myDataReader.GetSqlString(6).Value & myw_term & _
                                    myDataReader.GetSqlString(7).Value & myw_term & _
                                    Get_m01_name(CInt(myDataReader.GetSqlInt16(2).Value)) & myw_term & _
                                    Get_m02_name(CInt(myDataReader.GetSqlInt16(3).Value)) & myw_term & _
                                    myDataReader.GetSqlInt16(4).Value.ToString & myw_term & _
                                    Get_m22_sex_name(CInt(myDataReader.GetSqlInt16(5).Value)) & myw_term & _
                                    Get_m14_name(CInt(myDataReader.GetSqlInt16(1).Value)) & myw_term & _
                                    myDataReader.GetSqlDateTime(10).Value.ToString("yyyy") & "年度 " & _
                                    myDataReader.GetSqlString(11).Value & "")
                End If
            End While

            myDataReader.Close()
            myCmd.Dispose()
            myDB.Close()
            myDB.Dispose()
            mySR.Close()
            ' 終了メッセージ
            MsgBox("利用者ファイルを作成しました。", MsgBoxStyle.OKOnly, "利用者ファイル出力")
        Catch ex As Exception
            ' Only objects that were created before the failure are closed here, since each
            ' variable starts as Nothing.
            If Not myDataReader Is Nothing Then myDataReader.Close()
            If Not myCmd Is Nothing Then myCmd.Dispose()
            If Not myDB Is Nothing Then myDB.Dispose()
            If Not mySR Is Nothing Then mySR.Close()
            ' 終了メッセージ
            MsgBox("ファイル出力中にエラーが発生しました。もう一度やり直してください。", MsgBoxStyle.OKOnly, "利用者ファイル出力")
        End Try


    End Sub

    Private Sub bt_OutputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OutputFile.Click
        OutputFile_m22_user()
        ' The form closes even after a failed export, because OutputFile_m22_user reports its own
        ' errors.
        Me.Close()
    End Sub

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub rb_termCm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_termCm.CheckedChanged
        ' CheckedChanged also fires for the button being unchecked, so only the newly checked one
        ' sets the extension; any name the user typed is replaced.
        If rb_termCm.Checked Then
            i_OutputFileName.Text = OutputFileNameBase & ".csv"
        End If
    End Sub

    Private Sub rb_termTb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_termTb.CheckedChanged
        If rb_termTb.Checked Then
            i_OutputFileName.Text = OutputFileNameBase & ".txt"
        End If

    End Sub

#End Region

End Class
