''' <summary>
''' Groups three fixed public string constants, usable without creating an instance.
''' </summary>
Public Class BackupConst

    Public Const FixName As String = "jbox_v5r2_bk"
    Public Const DtbName As String = "jboxV5R2_"
    Public Const ExtName As String = "jzp"

End Class
