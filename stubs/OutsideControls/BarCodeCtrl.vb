' Stand-in for AdvBarCodeCtrl.BarCodeCtrl (the barcode control on 040 Sys300_03 and 032 Sys500_06).
' Only what the code calls: the designer properties with their enums, Type/_Type, Value and
' GetMetafile. The barcode of Value is drawn by ZXing.Net (NW-7/Codabar, ITF, Code128); Matrix 2 of 5,
' which ZXing.Net lacks, is laid out here and drawn by ZXing.Net's renderer. GetMetafile returns a
' bitmap, which the report's Canvas.Draw places like the metafile of the real control.
Imports ZXing
Imports ZXing.Common
Imports ZXing.OneD
Imports ZXing.Rendering

Namespace AdvBarCodeCtrl

    ' Values as the code uses them: 7 = ITF, 9 = NW-7, 10 = Code128 (Sys300_03, m13_equipflg21).
    Public Enum Types
        matrix = 6
        itf = 7
        nw7 = 9
        code128 = 10
    End Enum
    Public Enum Units
        mm = 0
    End Enum
    Public Enum Rotates
        _0 = 0
    End Enum
    Public Enum CheckPatterns
        normal = 0
    End Enum
    Public Enum CodeSets
        codeA = 0
    End Enum
    Public Enum PDFModels
        modelA = 0
    End Enum
    Public Enum QRConnects
        normal = 0
    End Enum
    Public Enum QRLevels
        levelM = 1
    End Enum
    Public Enum QRMasks
        maskAuto = 0
    End Enum
    Public Enum QRModels
        model02 = 1
    End Enum
    Public Enum QRTypes
        numeric = 0
    End Enum

    Public Class BarCodeCtrl
        Inherits Control

        Public Property _Type As Types = Types.nw7
        Public Property Type As Types
            Get
                Return _Type
            End Get
            Set(value As Types)
                _Type = value
            End Set
        End Property
        Public Property _Unit As Units
        Public Property Unit As Units
            Get
                Return _Unit
            End Get
            Set(value As Units)
                _Unit = value
            End Set
        End Property
        Private _value As String = ""
        Public Property Value As String
            Get
                Return _value
            End Get
            Set(v As String)
                _value = If(v, "")
                Invalidate()
            End Set
        End Property
        Public Property BarColor As Color = Color.Black
        Public Property BarHeight As Single
        Public Property BarRatio As Single = 2
        Public Property BarWidth As Single
        Public Property Bearer As Boolean
        Public Property BlackRatio As Integer = 100
        Public Property CharGap As Single
        Public Property CheckCharMode As Boolean
        Public Property CheckPattern As CheckPatterns
        Public Property CodeSet As CodeSets
        Public Property DpiX As Single = 96
        Public Property DpiY As Single = 96
        Public Property DrawMessage As Boolean
        Public Property Element As Single = 1
        Public Property FlatHeight As Boolean = True
        Public Property FontSize As Single
        Public Property NativeValue As String
        Public Property PDFColumn As Integer
        Public Property PDFInitialSymbol As Boolean
        Public Property PDFLevel As Integer
        Public Property PDFModel As PDFModels
        Public Property PDFRatio As Single
        Public Property PDFRow As Integer
        Public Property Point As Single
        Public Property QRConnect As QRConnects
        Public Property QREscCode As Byte
        Public Property QRLevel As QRLevels
        Public Property QRMask As QRMasks
        Public Property QRModel As QRModels
        Public Property QRSymbolNumber As Integer
        Public Property QRType As QRTypes
        Public Property Quiet As Single
        Public Property Rotate As Rotates
        Public Property StartChar As Char = "a"c
        Public Property StopChar As Char = "a"c
        Public Property TextRenderingHint As Drawing.Text.TextRenderingHint
        Public Property ValueB As Byte()
        Public Property Zoom As Integer = 100

        ''' <summary>The barcode of Value in the current type, four pixels for each pixel of the control.</summary>
        Public Function GetMetafile() As Image
            If _value = "" Then Return New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
            Dim w As New BarcodeWriter With {
                .Options = New EncodingOptions With {.Width = Width * 4, .Height = Height * 4, .Margin = 0, .PureBarcode = True},
                .Renderer = New BitmapRenderer With {.Foreground = BarColor, .Background = BackColor}}
            Select Case _Type
                Case Types.nw7
                    w.Format = BarcodeFormat.CODABAR
                    Return w.Write(Char.ToUpper(StartChar) & _value & Char.ToUpper(StopChar))
                Case Types.itf
                    w.Format = BarcodeFormat.ITF
                    Return w.Write(If(_value.Length Mod 2 = 1, "0" & _value, _value))
                Case Types.code128
                    w.Format = BarcodeFormat.CODE_128
                    Return w.Write(_value)
                Case Else
                    w.Format = BarcodeFormat.ITF
                    w.Encoder = New Matrix2of5Writer With {.Wide = Math.Max(2, CInt(BarRatio))}
                    Return w.Write(_value)
            End Select
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Using img = GetMetafile()
                e.Graphics.DrawImage(img, ClientRectangle)
            End Using
        End Sub
    End Class

    ''' <summary>Matrix 2 of 5: digits only, three bars and two spaces each, two of them wide.</summary>
    Friend Class Matrix2of5Writer
        Inherits OneDimensionalCodeWriter
        Public Wide As Integer = 3
        Private Shared ReadOnly Digits As String() = {"00110", "10001", "01001", "11000", "00101", "10100", "01100", "00011", "10010", "01010"}

        Protected Overrides ReadOnly Property SupportedWriteFormats As IList(Of BarcodeFormat)
            Get
                Return {BarcodeFormat.ITF}
            End Get
        End Property

        Public Overrides Function encode(contents As String) As Boolean()
            Dim chars As New List(Of String) From {"10000"}
            For Each c In contents
                If Char.IsDigit(c) Then chars.Add(Digits(AscW(c) - AscW("0"c)))
            Next
            chars.Add("10000")
            Dim widths As New List(Of Integer)
            For Each p In chars
                For Each b In p
                    widths.Add(If(b = "1"c, Wide, 1))
                Next
                widths.Add(1)
            Next
            widths.RemoveAt(widths.Count - 1)
            Dim result(widths.Sum() - 1) As Boolean
            appendPattern(result, 0, widths.ToArray(), True)
            Return result
        End Function
    End Class

End Namespace
