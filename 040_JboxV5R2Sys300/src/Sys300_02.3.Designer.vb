Partial Class Sys300_02
    Inherits System.Windows.Forms.UserControl

End Class
