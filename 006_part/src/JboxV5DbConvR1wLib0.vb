' Wraps StrConv so callers get converted text with trailing half-width and full-width spaces
' removed. CvStrConvCheck should run first: if StrConv(vbWide) shortens text, it switches
' CvStrConv to pad its input with spaces before converting and trim them afterwards.
#Region "文字列変換"
Module JboxV5DbConvR1wLib0

    Private CvStrConvMode As Boolean = True

    Private TrimEndChar() As Char = {" "c, "　"c}
    '
    '   文字列変換チェック（VB6.0バグ対策）
    '
    Public Sub CvStrConvCheck()

        Dim Str1 As String = "全角半角henkanテスト"
        ' Wide conversion of this mixed string should keep its length; a shorter result selects
        ' the padded path.
        If Str1.Length > StrConv(Str1, vbWide).Length Then
            CvStrConvMode = False
        End If

    End Sub

    '
    '   文字列変換
    '
    Public Function CvStrConv(ByVal str As String, ByVal md As VbStrConv) As String


        Dim i As Integer = 0
        Dim BufSz As Integer

        If CvStrConvMode = True Then
            Return StrConv(str, md).TrimEnd(TrimEndChar)            'ゼロ調整済み 8/5/21
        End If
        BufSz = str.Length()
        If BufSz = 0 Then                                           'zero buffer 8/5/21
            Return ""
        End If

        ' Worked sizes: 10 characters get 60 spaces; 150 characters loop twice and get 200.
        If BufSz < 40 Then

            Dim TmpStr As String = str & "                                                            "      'TmpStrに予備の空白をセット 8/5/21

            Return StrConv(TmpStr, md).TrimEnd(TrimEndChar)
        End If

        Dim TmpStr2 As String = str


        While i < BufSz


            ' Every pass appends another 100 spaces, so inputs of 40 or more characters get
            ' padding at least as long as the input.
            TmpStr2 = TmpStr2 & "                                                                                                    "              'TmpStr2に予備の空白をセット 8/5/21

            i += 100
        End While

        Return StrConv(TmpStr2, md).TrimEnd(TrimEndChar)                 'TmpStr2の文字列変換を実行し，後ろの空白を削除

    End Function

End Module

#End Region
