' Stand-in for AxMSMask.AxMaskEdBox (the ActiveX Masked Edit box in 053 Date_YYYYMMDD).
' A MaskedTextBox with the settings that box's OcxState held: date mask ####/##/## with "_" as the
' prompt, so CtlText reads "____/__/__" while empty. OcxState is taken from the designer's resources
' (the .resx holds a null entry) and kept; CtlText reads and writes the text with prompts and slashes.
Namespace AxMSMask

    Public Class AxMaskEdBox
        Inherits MaskedTextBox
        Implements System.ComponentModel.ISupportInitialize

        Public Sub New()
            Mask = "0000\/00\/00"
            PromptChar = "_"c
            TextMaskFormat = MaskFormat.IncludePromptAndLiterals
            CutCopyMaskFormat = MaskFormat.IncludeLiterals
        End Sub

        Public Property OcxState As AxHost.State

        Public Property CtlText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
