Partial Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents bt_WriteGo As System.Windows.Forms.Button
    Friend WithEvents cb_make_newbookday As System.Windows.Forms.CheckBox
    Friend WithEvents cb_m36_code_Check As System.Windows.Forms.CheckBox
    Friend WithEvents l_reserve1 As System.Windows.Forms.Label
    Friend WithEvents l_reserve2 As System.Windows.Forms.Label
    Friend WithEvents cb_m06_code_Check As System.Windows.Forms.CheckBox
End Class
