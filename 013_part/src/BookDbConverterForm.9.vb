' Handles the progress panel's cancel button by setting a shared break flag and replacing the
' button with a cancellation label.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.security.Cryptography

Partial Public Class BookDbConverterForm
	Inherits System.Windows.Forms.Form

    Private Sub ProgPnl_bt_can_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProgPnl_bt_can.Click
        ' The click only raises this flag and does not stop any work itself.
        ProgPnl_Break = True
        ProgPnl_lb_cancel.Visible = True
        ProgPnl_bt_can.Visible = False
    End Sub

End Class
