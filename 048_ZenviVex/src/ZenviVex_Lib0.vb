''' <summary>
''' Converts strings with Strings.StrConv. It chooses between a direct call and a padded call, based
''' on a one-time probe of how StrConv behaves on this runtime.
''' </summary>
Module ZenviVex_Lib0

    ''' <summary>
    ''' Stays True until CvStrConvCheck finds that Wide conversion shortens a string; CvStrConv
    ''' reads it on every call.
    ''' </summary>
    Private CvStrConvMode As Boolean = True
    ''' <summary>
    ''' Holds a half-width and a full-width space, so trimming also removes padding that Wide
    ''' conversion turned full-width.
    ''' </summary>
    Private TrimEndChar() As Char = {" "c, "　"c}
    'Microsoft.VisualBasic.Strings.StrConv("全角半角",Microsoft.VisualBasic.VbStrConv.Wide)だと文字数がおかしくなる
    Public Sub CvStrConvCheck()
        Dim t1 As String = "全角半角henkanテスト"
        Dim t2 As String = Microsoft.VisualBasic.Strings.StrConv(t1, Microsoft.VisualBasic.VbStrConv.Wide, 0)
        ' The 13-character sample mixes kana, kanji and half-width letters, so a shorter Wide
        ' result means characters were lost.
        If t1.Length > t2.Length Then
            CvStrConvMode = False
        End If
    End Sub
    Public Function CvStrConv(ByVal str As String, ByVal md As Microsoft.VisualBasic.VbStrConv) As String
        Dim Cvc As Integer = 0
        If CvStrConvMode = True Then
            ' Trailing half- and full-width spaces are removed even when the input itself ended
            ' with them.
            Return Microsoft.VisualBasic.Strings.StrConv(str, md, 0).TrimEnd(TrimEndChar)
        Else
            Dim max As Integer = str.Length
            If max = 0 Then Return ""
            Dim t1 As String
            ' In fallback mode, inputs under 40 characters get 60 trailing spaces and longer ones
            ' get 100, all trimmed again after conversion.
            If max < 40 Then
                t1 = str & "                                                            "
                Return Microsoft.VisualBasic.Strings.StrConv(t1, md, 0).TrimEnd(TrimEndChar)
            Else
                t1 = str
                While Cvc < max
                    t1 = str & "                                                                                                    "
                    Cvc += 100
                End While
                Return Microsoft.VisualBasic.Strings.StrConv(t1, md, 0).TrimEnd(TrimEndChar)
            End If
        End If
    End Function

End Module
