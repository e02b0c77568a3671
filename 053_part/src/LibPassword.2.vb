Option Strict On
Imports System.Text
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Public Module LibPassword

    '*********************************************************************************
    '/// <summary>図書館コードのMAX長を表す定数</summary>
    Public Const LibraryCodeMaxLen As Integer = 12

    '/// <summary>図書館コードの基本長を表す定数</summary>
    Public Const LibraryCodeBaseLen As Integer = 10

    '/// <summary>パスワードの長さを表す定数</summary>
    Public Const LibraryPW_Len As Integer = 16

    '*********************************************************************************
    Public Function MakePassword(ByVal code As String) As String
        ' Derives a 16-character password from the digits of a code. It keeps only the digits,
        ' left-pads them to 12, takes the MD5 of that ASCII text as uppercase hex and keeps every
        ' second hex digit.
        Dim md5crw As New MD5CryptoServiceProvider
        Dim srcByte() As Byte
        Dim dstByte() As Byte
        Dim Code2 As String
        Dim work As String

        '/* ハイフン等禁止文字の除去 */
        Code2 = Regex.Replace(code, "[^0-9]", "")
        ' Example: "12-34" becomes "000000001234". Digit strings longer than 12 are kept whole,
        ' since PadLeft never truncates.
        Code2 = Code2.Trim.PadLeft(LibraryCodeMaxLen, "0"c)

        '/* パスワードの作成 */
        srcByte = Encoding.ASCII.GetBytes(Code2)
        dstByte = md5crw.ComputeHash(srcByte)
        work = BitConverter.ToString(dstByte).ToUpper.Replace("-", "")
        Dim log_sta As Integer
        Dim log_end As Integer
        ' (18-16)\2+1 = 2, so the loop takes positions 2, 4, … 32 of the 32-digit hex string,
        ' giving 16 characters.
        log_sta = (((18 - LibraryPW_Len) \ 2) + 1)
        MakePassword = ""
        For log_end = log_sta To Len(work) Step 2
            MakePassword = MakePassword & Mid(work, log_end, 1)
        Next log_end

    End Function

End Module
