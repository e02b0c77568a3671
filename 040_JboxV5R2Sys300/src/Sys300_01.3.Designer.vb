Partial Class Sys300_01
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents i_dummy As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents i_j23_rname As System.Windows.Forms.TextBox
    Friend WithEvents i_j23_rnamey As System.Windows.Forms.TextBox
    Friend WithEvents l_NonDefault As System.Windows.Forms.Label
    Friend WithEvents l_CanDefault As System.Windows.Forms.Label
    Friend WithEvents Bt_Guide As System.Windows.Forms.Button
End Class
