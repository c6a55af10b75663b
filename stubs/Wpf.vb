' Stand-in for the two WPF types from PresentationCore that Form1 uses (Mono has no WPF): a colour and a font weight.
Namespace System.Windows.Media
    Public Structure Color
        Public Property R As Byte
        Public Property G As Byte
        Public Property B As Byte
    End Structure

    Public Class Colors
        Public Shared ReadOnly Property DarkBlue As New Color With {.B = &H8B}
    End Class
End Namespace

Namespace System.Windows
    Public Structure FontWeight
        Public Property Weight As Integer
    End Structure

    Public Class FontWeights
        Public Shared ReadOnly Property Bold As New FontWeight With {.Weight = 700}
    End Class
End Namespace
