Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents i_j23_bname As System.Windows.Forms.TextBox

End Class
