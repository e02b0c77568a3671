Option Strict Off
Option Explicit On

Partial Public Class Sys400_04
	Inherits System.Windows.Forms.UserControl
End Class
