Partial Class Sys300_01
    Inherits System.Windows.Forms.UserControl

End Class
