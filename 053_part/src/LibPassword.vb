Option Strict On
Option Explicit On 

Public Module LibPassword
    Public Const LibraryCodeMaxLen As Integer = 12
    Public Const LibraryCodeBaseLen As Integer = 10    'sdk
    Public Const LibraryPW_Len As Integer = 16
    '----------------------------------------------
    'Sha256‚ðŽg—p‚·‚éê‡‚Ìˆ—
    'pwstr‚É•Ï‚¦‚é•¶Žš—ñ
    Public Function MakePassword(ByVal code As String) As String

        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim mirror As String
        Dim buf() As Byte, bufString As String
        Dim code12 As String
        Dim sp1 As Integer
        Dim pw As String

        mirror = System.Text.RegularExpressions.Regex.Replace(code, "[^0-9]", "")    ''"-"ƒnƒCƒtƒ“‚̍폜
        ' Only digits survive, then zeros pad the left to LibraryCodeMaxLen, so "12-345" becomes
        ' "000000012345". PadLeft never shortens, so more than 12 digits are hashed as they are.
        code12 = mirror.Trim.PadLeft(LibraryCodeMaxLen, CChar("0"))   ''12Œ…‚É–„‚ß‚é
        buf = md5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(code12))
        bufString = System.BitConverter.ToString(buf)
        bufString = bufString.ToUpper.Replace("-", "")
        sp1 = 2
        pw = ""
        ' The hex text has 32 characters. Mid is 1-based, so taking positions 2, 4, ..., 32 keeps
        ' 16 of them, which matches LibraryPW_Len.
        For loop1 As Integer = sp1 To Len(bufString) Step 2
            pw = pw + Mid(bufString, loop1, 1)
        Next
        MakePassword = pw
    End Function

End Module
