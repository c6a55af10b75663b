' Stand-in for the WinForms controls of the UI library that Form1.Designer.vb uses: a plain Button and Label
' that take the designer's ISupportInitialize calls and hold the RootElement values it sets.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Telerik.WinControls.UI
    Public Class RootElement
        Public Property ControlBounds As Rectangle
        Public Property MinSize As Size
    End Class

    Public Class RadButton
        Inherits Button
        Implements ISupportInitialize

        Public ReadOnly Property RootElement As New RootElement

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadLabel
        Inherits Label
        Implements ISupportInitialize

        Public ReadOnly Property RootElement As New RootElement

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
