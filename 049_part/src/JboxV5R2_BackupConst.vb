''' <summary>
''' Holds backup file-name parts; DtbName and ExtName frame DbRestoreBackup's timestamped names.
''' </summary>
Public Module JboxV5R2_BackupConst

    Public Const FixName = "jbox_v5r2_bk"
    Public Const DtbName = "jboxV5R2_"
    Public Const ExtName = "jzp"

End Module
