' Shows version details on labels of a calling form: the product version of JboxV5R2.exe in the
' startup folder, and the SQL Server version, level and edition read with SERVERPROPERTY.
' GetSQLversionInit stores the three labels in module fields and then calls GetSQLversion, so
' GetSQLversion needs those fields set before it is called directly. GetSQLversion saves the query
' results in SQLversion, SQLverSP and SQLverEdit, sets the SQLversion2000/2005/2008 flags and
' writes a mode summary into the stored label.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

#Region " version表記 JboxConst module "
''' <summary>情報ＢＯＸのバージョン呼び出し </summary>
Public Module JboxConst
    Private Const VersionSuffix As String = ""

    Private w_l_R2gokan As System.Windows.Forms.Label
    Private w_l_R2gokanBack As System.Windows.Forms.Label
    Private w_jbox_version As System.Windows.Forms.Label
    ''' <summary>情報ＢＯＸのバージョン設定 </summary>
    Public Sub setVersion(ByRef jbox_version As Label)
        Dim Ver As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxV5R2.exe")
        jbox_version.Text = "情報BOX V" &
            Ver.ProductMajorPart.ToString &
            "R" &
            Ver.ProductMinorPart.ToString &
            "." &
            Ver.ProductBuildPart.ToString &
            "." &
            Ver.ProductPrivatePart.ToString
        ' VersionSuffix is appended only when the text matches this one exact version.
        If jbox_version.Text = "情報BOX V5R3.1.53" Then
            jbox_version.Text = jbox_version.Text & VersionSuffix
        End If

    End Sub

#Region "SQLのバージョンを取得"
    '----------------------------------------------------------------
    ' SQLのバージョンを取得
    '----------------------------------------------------------------
    Public Sub GetSQLversionInit(ByRef i_l_R2gokan As Label, ByRef i_l_R2gokanBack As Label, ByRef i_jbox_version As Label)
        w_l_R2gokan = i_l_R2gokan
        w_l_R2gokanBack = i_l_R2gokanBack
        w_jbox_version = i_jbox_version
        GetSQLversion()
    End Sub
    Public Sub GetSQLversion()
        Dim con As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim da As SqlDataReader = Nothing
        Dim sql As String

        'productversion 製品バージョン、productlevel 製品レベル、edition エディション
        sql = "SELECT LTRIM(RTRIM(CAST(SERVERPROPERTY('productversion') AS nvarchar))),LTRIM(RTRIM(CAST(SERVERPROPERTY('productlevel'  ) AS nvarchar))),LTRIM(RTRIM(CAST(SERVERPROPERTY('edition'       ) AS nvarchar)))"

        ' There is no Catch, so a failed connection or query propagates to the caller once Finally
        ' has closed whatever was opened, and the labels below stay unchanged.
        Try
            con = New SqlConnection(DB_Sql_Cons)
            con.Open()
            cmd = New SqlCommand(sql, con)
            da = cmd.ExecuteReader 'SqlDataReader
            ' When no row comes back, the three SQLversion fields keep their earlier values.
            If da.Read = True Then
                SQLversion = da.GetSqlString(0).Value
                SQLverSP = da.GetSqlString(1).Value
                SQLverEdit = da.GetSqlString(2).Value
            End If
        Finally
            If da IsNot Nothing Then da.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
            If con IsNot Nothing Then
                con.Close()
                con.Dispose()
            End If
        End Try

        SQLversion2000 = False
        SQLversion2005 = False
        SQLversion2008 = False
        Dim w_jboxVersion As String = "Ｒ２互換モード"
        Dim kokanVersion As String = "不明"
        Dim FwVersion As String = "不明"
        ' The default is the R2-compatible text with the background copied from the backing label;
        ' only a 10.0 version switches both.
        w_l_R2gokan.BackColor = w_l_R2gokanBack.BackColor


        ' Padding lets Mid always take four characters from a short version. "9.00.5000.00" gives
        ' "9.00", while "10.50.1600.1" gives "10.5", which matches no branch and leaves 不明.
        If Mid(SQLversion & "    ", 1, 4) = "8.00" Then
            '下位
            kokanVersion = "SQL2000"
            SQLversion2000 = True
        End If
        If Mid(SQLversion & "    ", 1, 4) = "9.00" Then
            '下位
            kokanVersion = "SQL2005"
            SQLversion2005 = True
        End If
        If Mid(SQLversion & "    ", 1, 4) = "10.0" Then
            '上位で設定
            kokanVersion = "SQL2008"
            SQLversion2008 = True
            w_jboxVersion = "Ｒ３モード"
            w_l_R2gokan.BackColor = w_jbox_version.BackColor
        End If
        ' Takes the first three characters of the runtime version, so 4.0.30319.42000 gives FW4.0.
        FwVersion = "FW" & Mid(Environment.Version.ToString & "    ", 1, 3)


        ' Produces two lines, for example Ｒ３モード followed by (SQL2008,FW4.0).
        w_l_R2gokan.Text = w_jboxVersion & vbCrLf & "(" & kokanVersion & "," & FwVersion & ")"

    End Sub

#End Region

End Module
#End Region
