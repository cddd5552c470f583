' Stand-in for the vendor's grid library (Infragistics.Win): the appearance and the enums that
' Form1.Designer.vb sets. They belong to the vendor grid's own drawing, which is not rebuilt here:
' the stand-in holds them as plain values only.
Namespace Infragistics.Win

    Public Class Appearance
        Public Property BackColor As System.Drawing.Color
        Public Property BackColor2 As System.Drawing.Color
        Public Property BorderColor As System.Drawing.Color
        Public Property ForeColor As System.Drawing.Color
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment
        Public Property TextTrimming As TextTrimming
        Public Property TextHAlignAsString As String
    End Class

    Public Enum DefaultableBoolean
        [False]
    End Enum

    Public Enum UIElementBorderStyle
        Solid
        Dotted
    End Enum

    Public Enum GradientStyle
        Vertical
        Horizontal
    End Enum

    Public Enum GradientAlignment
        Element
    End Enum

    Public Enum TextTrimming
        EllipsisCharacter
    End Enum

    Public Enum HeaderStyle
        WindowsXPCommand
    End Enum

End Namespace
