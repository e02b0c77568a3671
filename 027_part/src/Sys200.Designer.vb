Option Strict Off
Option Explicit On

Partial Class Sys200
   Inherits System.Windows.Forms.UserControl

   'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Windows フォーム デザイナで必要です。
   Private components As System.ComponentModel.IContainer

   'メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。
   'Windows フォーム デザイナを使用して変更できます。  
   'コード エディタを使って変更しないでください。
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      '
      'Sys200
      '
      Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
      Me.Name = "Sys200"
      Me.Size = New System.Drawing.Size(1016, 741)

   End Sub

End Class
