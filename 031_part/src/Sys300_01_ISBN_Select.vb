''' <summary>
''' Shows a scrollable list of title and subtitle label pairs and lets the user pick one, leaving
''' the caller's item number in SelectN. Callers add rows with ISBN_DispAdd after construction. A
''' single click highlights a row, and a double click records its number and closes the form. Both
''' click handlers share LbSlctN, which marks the highlighted row by subtracting pnl_ISBN_MX from
''' its stored number.
''' </summary>
Public Class Sys300_01_ISBN_Select
    Private Const pnl_ISBN_DMX As Integer = 10
    Private Const pnl_ISBN_MX As Integer = 1000
    Private LbBname(pnl_ISBN_MX) As Label
    Private LbFname(pnl_ISBN_MX) As Label
    Private LbSlctN(pnl_ISBN_MX) As Integer
    Private LbCount As Integer = 0

    ''' <summary>
    ''' Stays -1 unless a row is double-clicked, so closing with Button1 leaves it at -1 for the
    ''' caller.
    ''' </summary>
    Friend SelectN As Integer = -1

    Private Sub Init2()
        Dim i As Integer
        ' Rows overlap by one pixel so their borders merge, so the panel fits exactly pnl_ISBN_DMX
        ' rows: with a label height of 21, the height is 20*10+1 = 201.
        Pnl_ISBN.Size = New Drawing.Size(Pnl_ISBN.Width, (lb_bname.Height - 1) * pnl_ISBN_DMX + 1)
        VScrB_ISBN.Size = New Drawing.Size(VScrB_ISBN.Width, Pnl_ISBN.Height - 2)
        VScrB_ISBN.Location = New Point(Pnl_ISBN.Width - VScrB_ISBN.Width - 2, 0)

        ' Clearing both label arrays makes ISBN_DispAdd create each row's labels the first time
        ' that row is used.
        For i = 0 To pnl_ISBN_MX
            LbBname(i) = Nothing
            LbFname(i) = Nothing
        Next i

        LbCount = 0

        Lb_bnameBase.Size = New Size(lb_bname.Width - 1, lb_bname.Height)
        Lb_fnameBase.Size = New Size(lb_fname.Width - VScrB_ISBN.Width - 1, lb_fname.Height)
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

    Friend Function ISBN_DispAdd(ByVal n As Integer, ByVal bname As String, ByVal fname As String) As Boolean
        ' Only indices 0 to pnl_ISBN_MX-1 are filled; once they are full, the row is not added and
        ' False is returned.
        If LbCount < pnl_ISBN_MX Then
            If LbBname(LbCount) Is Nothing Then
                LbBname(LbCount) = New Label
                LbBname(LbCount).Size = Lb_bnameBase.Size
                ' Adding AutoScrollPosition, which is negative when scrolled, keeps each new row
                ' directly below the existing ones even after the panel has been scrolled.
                LbBname(LbCount).Location = New Point(Pnl_ISBN.AutoScrollPosition.X, _
                                                      Pnl_ISBN.AutoScrollPosition.Y + (Lb_bnameBase.Height - 1) * LbCount)
                LbBname(LbCount).BorderStyle = Lb_bnameBase.BorderStyle
                LbBname(LbCount).BackColor = Lb_bnameBase.BackColor
                LbFname(LbCount) = New Label
                LbFname(LbCount).Size = Lb_fnameBase.Size
                ' Offsets the subtitle label by the distance between the header labels, less one
                ' pixel so adjacent borders overlap.
                LbFname(LbCount).Location = New Point(Pnl_ISBN.AutoScrollPosition.X + lb_fname.Location.X - lb_bname.Location.X - 1, _
                                                      Pnl_ISBN.AutoScrollPosition.Y + (Lb_fnameBase.Height - 1) * LbCount)
                LbFname(LbCount).BorderStyle = Lb_fnameBase.BorderStyle
                LbFname(LbCount).BackColor = Lb_fnameBase.BackColor
                LbFname(LbCount).BringToFront()

                AddHandler LbBname(LbCount).Click, AddressOf ISBN1_Click
                AddHandler LbFname(LbCount).Click, AddressOf ISBN1_Click
                AddHandler LbBname(LbCount).DoubleClick, AddressOf ISBN1_DblClick
                AddHandler LbFname(LbCount).DoubleClick, AddressOf ISBN1_DblClick
            End If
            LbBname(LbCount).Visible = True
            LbBname(LbCount).Text = bname
            ' Tag holds the row index that the click handlers use to find the row in LbSlctN.
            LbBname(LbCount).Tag = LbCount
            LbFname(LbCount).Visible = True
            LbFname(LbCount).Text = fname
            LbFname(LbCount).Tag = LbCount
            LbSlctN(LbCount) = n

            Pnl_ISBN.Controls.Add(LbBname(LbCount))
            Pnl_ISBN.Controls.Add(LbFname(LbCount))

            LbCount += 1
            ' Once pnl_ISBN_DMX rows exist, the separate scroll bar control is taken out of the
            ' panel.
            If LbCount >= pnl_ISBN_DMX Then
                Pnl_ISBN.Controls.Remove(VScrB_ISBN)
            End If

            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ISBN1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lb As Label = CType(sender, Label)
        Dim i, n As Integer

        n = CInt(lb.Tag)
        ' A negative entry means this row is already highlighted, so nothing changes.
        If LbSlctN(n) < 0 Then
            Return
        End If

        ' Unhighlights the previous selection and restores its number: a row holding 5 becomes
        ' -995 when clicked and returns to 5 when another row is clicked.
        For i = 0 To LbCount - 1
            If LbSlctN(i) < 0 Then
                LbBname(i).BackColor = Lb_bnameBase.BackColor
                LbFname(i).BackColor = Lb_fnameBase.BackColor
                LbSlctN(i) += pnl_ISBN_MX
            End If
        Next i
        LbBname(n).BackColor = lb_ClrSl.BackColor
        LbFname(n).BackColor = lb_ClrSl.BackColor
        LbSlctN(n) -= pnl_ISBN_MX
    End Sub

    Private Sub ISBN1_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lb As Label = CType(sender, Label)
        Dim n As Integer

        n = CInt(lb.Tag)
        SelectN = LbSlctN(n)
        ' Decodes a highlighted row, so a stored -995 yields 5.
        If SelectN < 0 Then
            SelectN += pnl_ISBN_MX
        End If
        Me.Close()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
