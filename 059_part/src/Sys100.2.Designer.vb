Option Strict Off
Option Explicit On 

Imports JboxV5R2_Sys200.SC
Imports JboxV5R2_Sys200.SC.CommonAPL_Lib.ZCOM0020
Imports JboxV5R2_Lib.Funcs
Imports VB = Microsoft.VisualBasic

Partial Class Sys100
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'Sys100
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Name = "Sys100"
        Me.Size = New System.Drawing.Size(1016, 741)

    End Sub

End Class
