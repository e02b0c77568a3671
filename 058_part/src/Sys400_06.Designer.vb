Partial Class Sys400_06
    Inherits System.Windows.Forms.UserControl

End Class
