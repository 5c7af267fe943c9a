' Stand-in for the desktop compositor's glass form library (Maf.Windows.Forms.DWM). There is no
' compositor glass to draw under X, so TransparentForm is a plain Form that keeps its Blur setting.
Namespace Maf.Windows.Forms.DWM
    Public Enum BlurMode
        AeroGlass
    End Enum

    Public Class TransparentForm
        Inherits Form
        Public Property Blur As BlurMode
    End Class
End Namespace
