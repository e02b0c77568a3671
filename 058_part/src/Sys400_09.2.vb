Option Strict Off
Option Explicit On

Partial Public Class Sys400_09
    Inherits System.Windows.Forms.UserControl

#Region " Windows 窗体设计器生成的代码 "

#End Region

End Class
