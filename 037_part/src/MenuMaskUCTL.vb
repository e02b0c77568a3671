''' <summary>
''' The mask MenuTop.TMenuGo lays over the menu before it opens a screen: it covers the whole menu
''' area (the size of MenuTop and of every screen) and takes the focus, so the menu tabs and their
''' keys cannot be used while the screen is open. MenuTop disposes it when the screen leaves its
''' Controls (Control_Removed).
''' </summary>
Public Class MenuMaskUCTL

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

End Class
