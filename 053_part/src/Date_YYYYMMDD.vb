''' <summary>
''' A user control that wraps the inner field i_DtYYYYMMDD and treats the text "____/__/__" as
''' meaning no date entered. SetDate and clear write that text, and the Get functions read it back.
''' They turn a blank entry into one of the DataMin/DataMax values. Otherwise they validate the
''' text, convert it to a Date and pass it through DateStart or DateEnd, so a blank or bad entry
''' never throws. The enable, colour, resize and load handlers only change how the inner field looks
''' and where it sits.
''' </summary>
Public Class Date_YYYYMMDD
    Inherits System.Windows.Forms.UserControl

    '-------------------------------------------------------------------------------
    '　クリア処理
    '-------------------------------------------------------------------------------
    Public Sub clear()
        i_DtYYYYMMDD.CtlText.Remove(1, 8)
        ' This exact blank mask is what every Get function compares against to detect an empty
        ' entry, so changing it here means changing all of them.
        i_DtYYYYMMDD.CtlText = "____/__/__"
    End Sub
    '-------------------------------------------------------------------------------
    '　テキスト設定
    '-------------------------------------------------------------------------------
    Public Sub SetDate(ByVal in_date As Date)
        ' The year is compared as text, which matches numeric order because "yyyy" always gives
        ' four digits; for example Date.MinValue formats as "0001", sorts before "1800", and
        ' clears the field instead of showing that year.
        If in_date.ToString("yyyy") < "1800" Then
            clear()
        Else
            ' In a .NET custom format the "/" is replaced by the current culture's date separator.
            i_DtYYYYMMDD.CtlText = in_date.ToString("yyyy/MM/dd")
        End If
    End Sub
    '-------------------------------------------------------------------------------
    '　EnableOFF処理
    '-------------------------------------------------------------------------------
    Public Sub EnableOff()
        i_DtYYYYMMDD.Enabled = False
        i_DtYYYYMMDD.BackColor = System.Drawing.SystemColors.InactiveBorder
    End Sub
    '-------------------------------------------------------------------------------
    '　EnableON処理
    '-------------------------------------------------------------------------------
    Public Sub EnableOn()
        i_DtYYYYMMDD.Enabled = True
        i_DtYYYYMMDD.BackColor = Color.White
    End Sub
    '-------------------------------------------------------------------------------
    '　BackColor処理
    '-------------------------------------------------------------------------------
    Public Sub BckClr(ByVal BClr As Color)
        i_DtYYYYMMDD.BackColor = BClr
    End Sub
    '-------------------------------------------------------------------------------
    '　日付取得データデフォルトMin組み込み
    '-------------------------------------------------------------------------------
    Public Function GetDateMin() As Date
        ' An empty field returns the minimum default rather than failing.
        If i_DtYYYYMMDD.CtlText = "____/__/__" Then
            Return DataMinConst1
        Else
            ' Only text that passes the check is converted with CType. Invalid text falls back to
            ' the same default as empty text, so use GetDateGood to tell the two cases apart.
            If (Check_date_for_Date_YYYYMMDD(i_DtYYYYMMDD.CtlText) = True) Then
                Return DateStart(CType(i_DtYYYYMMDD.CtlText, DateTime))
            Else
                Return DataMinConst1
            End If
        End If
    End Function
    '-------------------------------------------------------------------------------
    '　日付取得データデフォルトMax組み込み
    '　最大値通常　MaxConst(日付 23:59:59)
    '-------------------------------------------------------------------------------
    Public Function GetDateMax() As Date
        ' Mirrors GetDateMin but returns DataMaxConst2 for blank or invalid text and passes a
        ' valid date through DateEnd.
        If i_DtYYYYMMDD.CtlText = "____/__/__" Then
            Return DataMaxConst2
        Else
            If (Check_date_for_Date_YYYYMMDD(i_DtYYYYMMDD.CtlText) = True) Then
                Return DateEnd(CType(i_DtYYYYMMDD.CtlText, DateTime))
            Else
                Return DataMaxConst2
            End If
        End If
    End Function

    '-------------------------------------------------------------------------------
    '　日付取得データデフォルトMax組み込み
    '　最大値通常は　MaxConst1(_23:59:59 23:59:59)　＊＊開始時刻付き抽出時用
    '-------------------------------------------------------------------------------
    Public Function GetDateMax00() As Date
        If i_DtYYYYMMDD.CtlText = "____/__/__" Then
            Return DataMaxConst1
        Else
            ' Unlike GetDateMax, this uses Check_date and DateStart, and it falls back to
            ' DataMaxConst1.
            If (Check_date(i_DtYYYYMMDD.CtlText) = True) Then
                Return DateStart(CType(i_DtYYYYMMDD.CtlText, DateTime))
            Else
                Return DataMaxConst1
            End If
        End If
    End Function
    '-------------------------------------------------------------------------------
    '　不正時のreturnを追加
    '-------------------------------------------------------------------------------
    Public Function GetDateGood() As Boolean
        ' Blank text counts as good, so only non-blank text that fails Check_date returns False.
        If i_DtYYYYMMDD.CtlText = "____/__/__" Then
            Return True
        Else
            If (Check_date(i_DtYYYYMMDD.CtlText) = True) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    '-------------------------------------------------------------------------------
    '　日付文字列取得
    '-------------------------------------------------------------------------------
    Public Function GetDateStr() As String
        Return i_DtYYYYMMDD.CtlText
    End Function
    '-------------------------------------------------------------------------------
    '　日付文字列取得　Min　５年主処理用
    '-------------------------------------------------------------------------------
    Public Function GetDateStrMin() As String
        ' Because the text comes from GetDateMin, a blank or invalid field still yields the
        ' formatted default.
        Return GetDateMin.ToString("yyyy/MM/dd")
    End Function

    '-------------------------------------------------------------------------------
    '　日付文字列取得　Max　５年主処理用
    '-------------------------------------------------------------------------------
    Public Function GetDateStrMax() As String
        ' Built on GetDateMax00, not GetDateMax.
        Return GetDateMax00.ToString("yyyy/MM/dd")
    End Function

    Private Sub init2()
        ' Called from both the constructor and Load, so the inner field sits at the top-left
        ' corner even if the designer moved it.
        i_DtYYYYMMDD.Location = New Point(0, 0)
    End Sub
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        init2()

    End Sub

    ''' <summary>
    ''' サイズをコントロールに合わせます
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub i_DtYYYYMMDD_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Sizes the inner field to fill the user control on every resize.
        i_DtYYYYMMDD.Width = MyBase.Width
        i_DtYYYYMMDD.Height = MyBase.Height

        ' Rebuilds the font at the user control's current font size, keeping the fixed face and
        ' character set.
        i_DtYYYYMMDD.Font = New System.Drawing.Font("ＭＳ ゴシック", Me.Font.Size, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

    End Sub

    Private Sub Date_YYYYMMDD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        init2()
    End Sub
End Class
