''' <summary>
''' Lets the user pick the value 0, 1 or 2 by clicking controls in one of three groups, and writes
''' that choice as text into a TextBox handed in by the calling form. All the controls in a group
''' write the same digit, so each group acts as one button.
''' </summary>
Public Class Sys700_02_ScrTyp

    '****************************************
    '正式コード
    '****************************************

    Friend ScrTypMax As Integer = 1 
    ''' <summary>
    ''' Holds the caller's own TextBox, so each click handler changes the caller's control directly.
    ''' </summary>
    Dim w_m18_counter35_num As TextBox

    Public Sub New(ByRef i_m18_counter35_num As TextBox)
 
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        w_m18_counter35_num = i_m18_counter35_num


    End Sub

 
    ''' <summary>
    ''' Leaves w_m18_counter35_num unset. Only the other constructor links the form to a text box.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。


    End Sub


    ''' <summary>
    ''' The group 0 handlers for _i, _p and _l1 all write "0", so a click on any of them gives the
    ''' same result.
    ''' </summary>
    Private Sub ScrTyp0Pnl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp0Pnl_i.Click
        w_m18_counter35_num.Text = "0"
    End Sub

    Private Sub ScrTyp0Pnl_p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp0Pnl_p.Click
        w_m18_counter35_num.Text = "0"
    End Sub

    Private Sub ScrTyp0Pnl_l1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp0Pnl_l1.Click
        w_m18_counter35_num.Text = "0"
    End Sub

    ''' <summary>
    ''' The group 1 handlers mirror group 0 and write "1".
    ''' </summary>
    Private Sub ScrTyp1Pnl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp1Pnl_i.Click
        w_m18_counter35_num.Text = "1"
    End Sub

    Private Sub ScrTyp1Pnl_p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp1Pnl_p.Click
        w_m18_counter35_num.Text = "1"
    End Sub

    Private Sub ScrTyp1Pnl_l1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp1Pnl_l1.Click
        w_m18_counter35_num.Text = "1"
    End Sub

    ''' <summary>
    ''' Group 2 has five controls (_i, _p, _l1, _l2, _l3), and each of them writes "2".
    ''' </summary>
    Private Sub ScrTyp2Pnl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp2Pnl_i.Click
        w_m18_counter35_num.Text = "2"
    End Sub

    Private Sub ScrTyp2Pnl_p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp2Pnl_p.Click
        w_m18_counter35_num.Text = "2"
    End Sub

    Private Sub ScrTyp2Pnl_l1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp2Pnl_l1.Click
        w_m18_counter35_num.Text = "2"
    End Sub

    Private Sub ScrTyp2Pnl_l2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp2Pnl_l2.Click
        w_m18_counter35_num.Text = "2"
    End Sub

    Private Sub ScrTyp2Pnl_l3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrTyp2Pnl_l3.Click
        w_m18_counter35_num.Text = "2"
    End Sub


End Class
