' Places a label at the given point and moves the caller's x past it, so repeated calls lay labels
' out left to right in one row.
Imports System.Drawing.Drawing2D    '2026/02/02 追加
Imports JboxV5R2_Book.JboxV5R2_Sys600_10_Label
Imports JboxV5R2_Sys300_EditBook

Imports System.Data.OleDb
Imports JboxV5R2_Lib.JboxV5R2_Lib_Grp
Imports JboxV5R2_Config

''' <summary>
''' CSV新刊データの読込
''' </summary>
''' <remarks></remarks>
Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    '
    ' * CSVデータ関係




#Region "初期設定"

    Private Sub MakeDispListarea_t2(ByRef lb As Label, ByRef x As Integer, ByRef y As Integer)
        lb.Location = New Point(x, y)
        ' x is ByRef and grows by the width plus a one-pixel gap, e.g. x=10, width 50 gives 61; y
        ' is left unchanged.
        x = x + (1 + lb.Width)
    End Sub

#End Region

End Class
