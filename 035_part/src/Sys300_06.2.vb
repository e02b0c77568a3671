' Adds two labels and two buttons to a user control as WithEvents fields, so methods with Handles
' clauses can receive their events.
Imports VB = Microsoft.VisualBasic

Imports CodeImeMultiLines
Imports JP.DLL.CommonLib
Imports JP.DLL.CommonSYS
Imports JP.DLL.Sys300Lib
Imports JP.DLL.CommonLibJBox
Imports JP.DLL.Sys300Search
Imports JP.DLL.Sys300EditBook
Imports JP.DLL.Config

Partial Public Class Sys300_06
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Friend access lets any code in the same assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents t_m30_code_valid0 As System.Windows.Forms.Label
    Friend WithEvents l_i_Can As System.Windows.Forms.Label
    Friend WithEvents bt_SP4 As System.Windows.Forms.Button
    Friend WithEvents bt_SP5 As System.Windows.Forms.Button

End Class
