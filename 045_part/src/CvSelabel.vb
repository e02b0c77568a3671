' Renders a framed label into a caller-supplied bitmap: a white background, a double
' rounded-rectangle border in a chosen colour, one to three vertically stretched text rows, and
' optionally a single marker character at the left. MakeSelabel picks the one-, two- or three-row
' layout from Stp. Each layout draws the border first, then the marker through MakeSelabel_sub1,
' then the text, so later steps paint over earlier ones. In the three-row layout, Typ = 1 replaces
' drawing the border and marker with a stored image chosen by the marker string and tinted by
' SetSelabel3_Old. The shared SelabelBmpData instance and the font size CsC are the only state
' kept between calls.
#Region "Imports"

Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D

#End Region

Public Module CvSelabel
    ''' <summary>
    ''' Point size of the label-text font in all three layouts; the text is then stretched to twice
    ''' its height by the 1×2 scale set before each DrawString.
    ''' </summary>
    Private CsC As Integer = 40
    ''' <summary>
    ''' Created once for the module and shared by every call; SetSelabel3_Old reads its Selebel_
    ''' members for the stored marker images and never disposes them.
    ''' </summary>
    Private SelabelBmpData As New SelabelData

    ''' <summary>
    ''' Stp selects the layout by row count: 1 draws l1, 2 draws l1 and l2, and 3 draws all three;
    ''' any other value leaves newBitmap untouched. Unused row texts are ignored, and Typ only
    ''' matters when Stp = 3. NDC1 must not be Nothing, since every layout reads its Length.
    ''' </summary>
    Public Sub MakeSelabel(ByRef newBitmap As System.Drawing.Bitmap, _
                ByVal Stp As Integer, _
                ByVal Typ As Integer, _
                ByVal WkClr As System.Drawing.Color, _
                ByVal NDC1 As String, _
                ByVal ChClr As System.Drawing.Color, _
                ByVal l1 As String, _
                ByVal l2 As String, _
                ByVal l3 As String)

        If Stp = 1 Then MakeSelabel1(newBitmap, Typ, WkClr, NDC1, ChClr, l1)
        If Stp = 2 Then MakeSelabel2(newBitmap, Typ, WkClr, NDC1, ChClr, l1, l2)
        If Stp = 3 Then MakeSelabel3(newBitmap, Typ, WkClr, NDC1, ChClr, l1, l2, l3)
    End Sub

    ''' <summary>
    ''' Draws the marker NDC1 with a white outline. It first blanks the rectangle (0,0)-(x0,y0) with
    ''' EBrsh. Then, under a 0.75 horizontal by 2 vertical scale, it draws NDC1 eight times in EBrsh
    ''' at offsets of ±3 around (x,y) and once in WBrsh at (x,y). The callers pass the white brush
    ''' as EBrsh and the WkClr brush as WBrsh. Position and offsets are in scaled units: (-21,-23)
    ''' lands at about (-15.75,-46) pixels, and a 3-unit offset is 2.25 pixels across and 6 down.
    ''' </summary>
    Private Sub MakeSelabel_sub1(ByRef myGraphics As System.Drawing.Graphics, _
                              ByVal NDC1 As String, _
                              ByVal Cf As Font, _
                              ByVal EBrsh As Brush, _
                              ByVal WBrsh As Brush, _
                              ByVal x0 As Integer, _
                              ByVal y0 As Integer, _
                              ByVal x As Integer, _
                              ByVal y As Integer)

        ' This runs before the scale, so x0 and y0 are plain pixels. Because the callers draw the
        ' border first, this block erases the part of the border that lies under the marker.
        myGraphics.FillRectangle(EBrsh, 0, 0, x0, y0)
        myGraphics.TranslateTransform(0, 0)
        myGraphics.ScaleTransform(0.75, 2)
        myGraphics.DrawString(NDC1, Cf, EBrsh, x - 3, y - 3)
        myGraphics.DrawString(NDC1, Cf, EBrsh, x + 0, y - 3)
        myGraphics.DrawString(NDC1, Cf, EBrsh, x + 3, y - 3)
        myGraphics.DrawString(NDC1, Cf, EBrsh, x - 3, y + 0)
        myGraphics.DrawString(NDC1, Cf, EBrsh, x + 3, y + 0)
        myGraphics.DrawString(NDC1, Cf, EBrsh, x - 3, y + 3)
        myGraphics.DrawString(NDC1, Cf, EBrsh, x + 0, y + 3)
        myGraphics.DrawString(NDC1, Cf, EBrsh, x + 3, y + 3)
        ' Drawn last, so the coloured glyph sits on top of the eight white copies, which leave a
        ' white halo around it.
        myGraphics.DrawString(NDC1, Cf, WBrsh, x + 0, y + 0)
        ' Clears the whole transform, so the callers' text drawing starts from identity; any
        ' transform set before this call is lost as well.
        myGraphics.ResetTransform()
    End Sub

    ''' <summary>
    ''' One-row layout on a frame 160 pixels tall; parts of the drawing that fall outside newBitmap
    ''' are clipped.
    ''' </summary>
    Private Sub MakeSelabel1(ByRef newBitmap As System.Drawing.Bitmap, _
                             ByVal Typ As Integer, _
                             ByVal WkClr As System.Drawing.Color, _
                             ByVal NDC1 As String, _
                             ByVal ChClr As System.Drawing.Color, _
                             ByVal l1 As String)

        Dim Ar As Integer = 400
        Dim Ay As Integer = 160
        Dim fs As Integer = 84
        Dim fX = -21
        Dim fY = -23
        Dim Black As Color
        Black = Color.FromArgb(255, 0, 0, 0)
        Dim White As Color
        White = Color.FromArgb(255, 255, 255, 255)

        Dim myCWBrush As New System.Drawing.SolidBrush(White)
        Dim myCSBrush As New System.Drawing.SolidBrush(WkClr)
        Dim myCFBrush As New System.Drawing.SolidBrush(ChClr)
        Dim myStringFormat As New StringFormat
        Dim cMap As New System.Drawing.Imaging.ColorMap
        Dim imgAtt As New System.Drawing.Imaging.ImageAttributes
        Dim myFont As New Font("Times New Roman", fs, FontStyle.Bold)
        Dim myGraphics As Graphics = System.Drawing.Graphics.FromImage(newBitmap)
        ' Wipes whatever the caller's bitmap already held, so each call draws the whole label from
        ' scratch.
        myGraphics.Clear(White)
        Dim myPen As New Pen(WkClr, 4)
        ' Outer border: four 90-degree corner arcs of diameter 30 joined by straight edges, giving
        ' a rounded rectangle from (15,15) to (385,145) in a 4-pixel pen.
        myGraphics.DrawArc(myPen, 15, 15, 30, 30, 180, 90)
        myGraphics.DrawArc(myPen, 355, 15, 30, 30, 270, 90)
        myGraphics.DrawArc(myPen, 355, 115, 30, 30, 0, 90)
        myGraphics.DrawArc(myPen, 15, 115, 30, 30, 90, 90)
        myGraphics.DrawLine(myPen, 29, 15, 371, 15)
        myGraphics.DrawLine(myPen, 385, 29, 385, 131)
        myGraphics.DrawLine(myPen, 371, 145, 29, 145)
        myGraphics.DrawLine(myPen, 15, 131, 15, 29)
        myPen.Dispose()
        ' Inner border in a 10-pixel pen, 10 pixels inside the outer one. Most of its corner arcs
        ' start one degree early and sweep 92 degrees, so they overlap the straight edges at the
        ' joins.
        myPen = New Pen(WkClr, 10)
        myGraphics.DrawArc(myPen, 25, 25, 30, 30, 179, 92)
        myGraphics.DrawArc(myPen, 345, 25, 30, 30, 269, 92)
        myGraphics.DrawArc(myPen, 345, 105, 30, 30, 0, 90)
        myGraphics.DrawArc(myPen, 25, 105, 30, 30, 89, 92)
        myGraphics.DrawLine(myPen, 40, 25, 361, 25)
        myGraphics.DrawLine(myPen, 375, 40, 376, 120)
        myGraphics.DrawLine(myPen, 361, 135, 40, 135)
        myGraphics.DrawLine(myPen, 25, 120, 25, 40)
        ' The marker is drawn only when NDC1 is non-empty, and only after both borders. Its white
        ' block (0,0)-(60,180) therefore blanks the left end of this 160-high frame across its
        ' full height.
        If NDC1.Length > 0 Then MakeSelabel_sub1(myGraphics, NDC1, myFont, myCWBrush, myCSBrush, 60, 180, fX, fY)
        myFont.Dispose()
        ' The label text uses a separate regular-weight font at size CsC; the bold marker font is
        ' released first.
        myFont = New Font("ＭＳ Ｐゴシック", CsC, FontStyle.Regular)
        ' With a marker present, the text centre moves from x = 200, the middle of the 400-pixel
        ' label, to x = 210 to make room on the left.
        If NDC1.Length > 0 Then
            myStringFormat.Alignment = StringAlignment.Center
            myStringFormat.LineAlignment = StringAlignment.Center
            ' Because the translate comes before the scale, drawing at (0,0) with centred
            ' alignment puts the text centre at (210,80) and stretches the text vertically about
            ' that point. Swapping the two calls would also double the offset, moving the centre
            ' to (210,160).
            myGraphics.TranslateTransform(210, 80)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l1, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
        Else
            myStringFormat.Alignment = StringAlignment.Center
            myStringFormat.LineAlignment = StringAlignment.Center
            myGraphics.TranslateTransform(200, 80)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l1, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
        End If
        ' The drawing objects are released; the bitmap stays with the caller.
        myPen.Dispose()
        myFont.Dispose()
        myCWBrush.Dispose()
        myCSBrush.Dispose()
        myCFBrush.Dispose()
        myStringFormat.Dispose()
        imgAtt.Dispose()
        myGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Two-row layout built the same way as MakeSelabel1, on a frame 320 tall with a thin divider
    ''' at y = 165 and rows centred at y = 115 and y = 240. The marker font is twice as large (168),
    ''' placed at scaled (-42,-47), about (-31.5,-94) in pixels, over a white block of 80 by 320.
    ''' </summary>
    Private Sub MakeSelabel2(ByRef newBitmap As System.Drawing.Bitmap, _
                             ByVal Typ As Integer, _
                             ByVal WkClr As System.Drawing.Color, _
                             ByVal NDC1 As String, _
                             ByVal ChClr As System.Drawing.Color, _
                             ByVal l1 As String, _
                             ByVal l2 As String)

        Dim Ar As Integer = 400
        Dim Ay As Integer = 320
        Dim fs As Integer = 168
        Dim fX = -42
        Dim fY = -47
        Dim Black As Color
        Black = Color.FromArgb(255, 0, 0, 0)
        Dim White As Color
        White = Color.FromArgb(255, 255, 255, 255)

        Dim myCWBrush As New System.Drawing.SolidBrush(White)
        Dim myCSBrush As New System.Drawing.SolidBrush(WkClr)
        Dim myCFBrush As New System.Drawing.SolidBrush(ChClr)
        Dim myStringFormat As New StringFormat
        Dim cMap As New System.Drawing.Imaging.ColorMap
        Dim imgAtt As New System.Drawing.Imaging.ImageAttributes
        Dim myFont As New Font("Times New Roman", fs, FontStyle.Bold)
        Dim myGraphics As Graphics = System.Drawing.Graphics.FromImage(newBitmap)
        myGraphics.Clear(White)
        Dim myPen As New Pen(WkClr, 4)
        myGraphics.DrawArc(myPen, 15, 15, 30, 30, 180, 90)
        myGraphics.DrawArc(myPen, 355, 15, 30, 30, 270, 90)
        myGraphics.DrawArc(myPen, 355, 275, 30, 30, 0, 90)
        myGraphics.DrawArc(myPen, 15, 275, 30, 30, 90, 90)
        myGraphics.DrawLine(myPen, 29, 15, 371, 15)
        myGraphics.DrawLine(myPen, 385, 29, 385, 291)
        myGraphics.DrawLine(myPen, 371, 305, 29, 305)
        myGraphics.DrawLine(myPen, 15, 291, 15, 29)
        ' Divider between the two text rows, drawn in the thin pen across the inside of the frame.
        myGraphics.DrawLine(myPen, 25, 165, 375, 165)
        myPen.Dispose()
        myPen = New Pen(WkClr, 10)
        myGraphics.DrawArc(myPen, 25, 25, 30, 30, 179, 92)
        myGraphics.DrawArc(myPen, 345, 25, 30, 30, 269, 92)
        myGraphics.DrawArc(myPen, 345, 265, 30, 30, 0, 90)
        myGraphics.DrawArc(myPen, 25, 265, 30, 30, 89, 92)
        myGraphics.DrawLine(myPen, 40, 25, 361, 25)
        myGraphics.DrawLine(myPen, 375, 40, 376, 280)
        myGraphics.DrawLine(myPen, 361, 295, 40, 295)
        myGraphics.DrawLine(myPen, 25, 280, 25, 40)
        ' The 80×320 white block covers the full height, so the left ends of both borders and of
        ' the divider disappear behind the marker.
        If NDC1.Length > 0 Then MakeSelabel_sub1(myGraphics, NDC1, myFont, myCWBrush, myCSBrush, 80, 320, fX, fY)
        myPen.Dispose()
        myFont.Dispose()
        myFont = New Font("ＭＳ Ｐゴシック", CsC, FontStyle.Regular)
        If NDC1.Length > 0 Then
            myStringFormat.Alignment = StringAlignment.Center
            myStringFormat.LineAlignment = StringAlignment.Center
            ' Each row gets its own translate, scale and ResetTransform, so the second row's
            ' translation is absolute rather than added to the first.
            myGraphics.TranslateTransform(210, 115)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l1, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
            myGraphics.TranslateTransform(210, 240)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l2, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
        Else
            myStringFormat.Alignment = StringAlignment.Center
            myStringFormat.LineAlignment = StringAlignment.Center
            myGraphics.TranslateTransform(200, 115)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l1, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
            myGraphics.TranslateTransform(200, 240)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l2, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
        End If
        myFont.Dispose()
        myCWBrush.Dispose()
        myCSBrush.Dispose()
        myCFBrush.Dispose()
        myStringFormat.Dispose()
        imgAtt.Dispose()
        myGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Three-row layout on a frame 480 tall, with dividers at y = 180 and 300 and rows centred at y
    ''' = 115, 240 and 365. When Typ = 1, it draws a tinted stored image instead of the borders and
    ''' marker, and it shifts the first two rows right by pd. Any other Typ draws the borders as the
    ''' other layouts do.
    ''' </summary>
    Private Sub MakeSelabel3(ByRef newBitmap As System.Drawing.Bitmap, _
                             ByVal Typ As Integer, _
                             ByVal WkClr As System.Drawing.Color, _
                             ByVal NDC1 As String, _
                             ByVal ChClr As System.Drawing.Color, _
                             ByVal l1 As String, _
                             ByVal l2 As String, _
                             ByVal l3 As String)

        Dim Ar As Integer = 400
        Dim Ay As Integer = 480
        Dim fs As Integer = 168
        Dim fX = -42
        Dim fY = -47
        Dim pd As Integer = 0
        Dim Black As Color
        Black = Color.FromArgb(255, 0, 0, 0)
        Dim White As Color
        White = Color.FromArgb(255, 255, 255, 255)

        Dim myCWBrush As New System.Drawing.SolidBrush(White)
        Dim myCSBrush As New System.Drawing.SolidBrush(WkClr)
        Dim myCFBrush As New System.Drawing.SolidBrush(ChClr)
        Dim myStringFormat As New StringFormat
        Dim cMap As New System.Drawing.Imaging.ColorMap
        Dim imgAtt As New System.Drawing.Imaging.ImageAttributes
        Dim myFont As New Font("Times New Roman", fs, FontStyle.Bold)
        Dim myGraphics As Graphics = System.Drawing.Graphics.FromImage(newBitmap)
        myGraphics.Clear(White)

        If Typ = 1 Then
            ' When NDC1 is non-empty, pd = 32 moves l1 and l2 to x = 242; l3 stays at x = 210 in
            ' both cases.
            pd = 32
            ' Called whatever NDC1 holds, including an empty string; strings without an image of
            ' their own get the default image.
            SetSelabel3_Old(myGraphics, WkClr, NDC1)
        Else
            pd = 0
            Dim myPen As New Pen(WkClr, 4)
            myGraphics.DrawArc(myPen, 15, 15, 30, 30, 180, 90)
            myGraphics.DrawArc(myPen, 355, 15, 30, 30, 270, 90)
            myGraphics.DrawArc(myPen, 355, 435, 30, 30, 0, 90)
            myGraphics.DrawArc(myPen, 15, 435, 30, 30, 90, 90)
            myGraphics.DrawLine(myPen, 29, 15, 371, 15)
            myGraphics.DrawLine(myPen, 385, 29, 385, 451)
            myGraphics.DrawLine(myPen, 371, 465, 29, 465)
            myGraphics.DrawLine(myPen, 15, 451, 15, 29)
            myGraphics.DrawLine(myPen, 25, 180, 375, 180)
            myGraphics.DrawLine(myPen, 25, 300, 375, 300)
            myPen.Dispose()
            myPen = New Pen(WkClr, 10)
            myGraphics.DrawArc(myPen, 25, 25, 30, 30, 179, 92)
            myGraphics.DrawArc(myPen, 345, 25, 30, 30, 269, 92)
            myGraphics.DrawArc(myPen, 345, 425, 30, 30, 0, 90)
            myGraphics.DrawArc(myPen, 25, 425, 30, 30, 89, 92)
            myGraphics.DrawLine(myPen, 40, 25, 361, 25)
            myGraphics.DrawLine(myPen, 375, 40, 376, 440)
            myGraphics.DrawLine(myPen, 361, 455, 40, 455)
            myGraphics.DrawLine(myPen, 25, 440, 25, 40)
            ' A single space counts as no marker here. The text step below tests only the length,
            ' however, so such a label still gets the 210-pixel text offset. The 120×290 block
            ' spans only the upper part of the 480-pixel frame, so the lower left edge stays
            ' visible.
            If NDC1.Length > 0 And NDC1 <> " " Then MakeSelabel_sub1(myGraphics, NDC1, myFont, myCWBrush, myCSBrush, 120, 290, fX, fY)
            myPen.Dispose()
        End If
        myFont.Dispose()
        myFont = New Font("ＭＳ Ｐゴシック", CsC, FontStyle.Regular)
        ' The Else branch centres all three rows at x = 200 and ignores pd.
        If NDC1.Length > 0 Then
            myStringFormat.Alignment = StringAlignment.Center
            myStringFormat.LineAlignment = StringAlignment.Center
            myGraphics.TranslateTransform(210 + pd, 115)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l1, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
            myGraphics.TranslateTransform(210 + pd, 240)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l2, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
            myGraphics.TranslateTransform(210, 365)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l3, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
        Else
            myStringFormat.Alignment = StringAlignment.Center
            myStringFormat.LineAlignment = StringAlignment.Center
            myGraphics.TranslateTransform(200, 115)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l1, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
            myGraphics.TranslateTransform(200, 240)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l2, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
            myGraphics.TranslateTransform(200, 365)
            myGraphics.ScaleTransform(1, 2)
            myGraphics.DrawString(l3, myFont, myCFBrush, 0, 0, myStringFormat)
            myGraphics.ResetTransform()
        End If
        myFont.Dispose()
        myCWBrush.Dispose()
        myCSBrush.Dispose()
        myCFBrush.Dispose()
        myStringFormat.Dispose()
        imgAtt.Dispose()
        myGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the stored image for NDC1 at the top-left corner at its own pixel size, recoloured by
    ''' a colour matrix. Only the source red channel feeds the output: each output R, G and B is
    ''' source red times WkClr's component divided by 238, capped at 1, and alpha passes through.
    ''' Example: WkClr = (119,238,255) gives levels 0.5, 1 and 1 (255/238 capped), so a white source
    ''' pixel becomes about (128,255,255) and black stays black.
    ''' </summary>
    Private Sub SetSelabel3_Old(ByRef myGraphics As System.Drawing.Graphics, _
                    ByVal WkClr As System.Drawing.Color, _
                    ByVal NDC1 As String)
        Dim cMaps(0) As System.Drawing.Imaging.ColorMap
        Dim imgAtt As New System.Drawing.Imaging.ImageAttributes
        Dim matrix(4)() As Single
        matrix(0) = New Single() {1, 0, 0, 0, 0}
        ' The rows for source green and blue are all zero, so those channels of the stored image
        ' have no effect on the result.
        matrix(1) = New Single() {0, 0, 0, 0, 0}
        matrix(2) = New Single() {0, 0, 0, 0, 0}
        matrix(3) = New Single() {0, 0, 0, 1, 0}
        matrix(4) = New Single() {0, 0, 0, 0, 1}
        Dim rLv, gLv, bLv As Single
        ' Dividing by 238 rather than 255 means any component of 238 or more reaches full output
        ' after the cap.
        Dim maxLv As Integer = 238
        rLv = WkClr.R / maxLv
        If rLv > 1 Then rLv = 1
        gLv = WkClr.G / maxLv
        If gLv > 1 Then gLv = 1
        bLv = WkClr.B / maxLv
        If bLv > 1 Then bLv = 1
        matrix(0)(0) = rLv
        matrix(0)(1) = gLv
        matrix(0)(2) = bLv
        Dim cm As New System.Drawing.Imaging.ColorMatrix(matrix)
        ' ColorAdjustType.Bitmap makes the matrix apply when DrawImage renders a bitmap with these
        ' attributes.
        imgAtt.SetColorMatrix(cm, Imaging.ColorMatrixFlag.Default, Imaging.ColorAdjustType.Bitmap)
        Dim myImage As System.Drawing.Image
        ' Only the exact single-character keys 0-9 and A-Z select their own image; any other
        ' string, empty or longer ones included, falls through to Selebel_.
        Select Case NDC1
            Case "0"
                myImage = SelabelBmpData.Selebel_0.Image
            Case "1"
                myImage = SelabelBmpData.Selebel_1.Image
            Case "2"
                myImage = SelabelBmpData.Selebel_2.Image
            Case "3"
                myImage = SelabelBmpData.Selebel_3.Image
            Case "4"
                myImage = SelabelBmpData.Selebel_4.Image
            Case "5"
                myImage = SelabelBmpData.Selebel_5.Image
            Case "6"
                myImage = SelabelBmpData.Selebel_6.Image
            Case "7"
                myImage = SelabelBmpData.Selebel_7.Image
            Case "8"
                myImage = SelabelBmpData.Selebel_8.Image
            Case "9"
                myImage = SelabelBmpData.Selebel_9.Image
            Case "A"
                myImage = SelabelBmpData.Selebel_A.Image
            Case "B"
                myImage = SelabelBmpData.Selebel_B.Image
            Case "C"
                myImage = SelabelBmpData.Selebel_C.Image
            Case "D"
                myImage = SelabelBmpData.Selebel_D.Image
            Case "E"
                myImage = SelabelBmpData.Selebel_E.Image
            Case "F"
                myImage = SelabelBmpData.Selebel_F.Image
            Case "G"
                myImage = SelabelBmpData.Selebel_G.Image
            Case "H"
                myImage = SelabelBmpData.Selebel_H.Image
            Case "I"
                myImage = SelabelBmpData.Selebel_I.Image
            Case "J"
                myImage = SelabelBmpData.Selebel_J.Image
            Case "K"
                myImage = SelabelBmpData.Selebel_K.Image
            Case "L"
                myImage = SelabelBmpData.Selebel_L.Image
            Case "M"
                myImage = SelabelBmpData.Selebel_M.Image
            Case "N"
                myImage = SelabelBmpData.Selebel_N.Image
            Case "O"
                myImage = SelabelBmpData.Selebel_O.Image
            Case "P"
                myImage = SelabelBmpData.Selebel_P.Image
            Case "Q"
                myImage = SelabelBmpData.Selebel_Q.Image
            Case "R"
                myImage = SelabelBmpData.Selebel_R.Image
            Case "S"
                myImage = SelabelBmpData.Selebel_S.Image
            Case "T"
                myImage = SelabelBmpData.Selebel_T.Image
            Case "U"
                myImage = SelabelBmpData.Selebel_U.Image
            Case "V"
                myImage = SelabelBmpData.Selebel_V.Image
            Case "W"
                myImage = SelabelBmpData.Selebel_W.Image
            Case "X"
                myImage = SelabelBmpData.Selebel_X.Image
            Case "Y"
                myImage = SelabelBmpData.Selebel_Y.Image
            Case "Z"
                myImage = SelabelBmpData.Selebel_Z.Image
            Case Else
                myImage = SelabelBmpData.Selebel_.Image
        End Select
        ' The destination rectangle matches the source size, so the image is copied 1:1 from
        ' (0,0); anything beyond the bitmap is clipped.
        myGraphics.DrawImage(myImage, _
                             New Rectangle(New System.Drawing.Point(0, 0), myImage.Size), _
                             0, 0, myImage.Width, myImage.Height, GraphicsUnit.Pixel, _
                             imgAtt)
        ' Only the attributes are released here; myImage belongs to the shared SelabelBmpData and
        ' is reused on later calls.
        imgAtt.Dispose()
    End Sub

End Module
