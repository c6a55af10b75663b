' Stand-in for the flow document model of the document library that Form1 uses: it holds what the code sets.
' Numbers are device-independent pixels (1/96 inch).
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.IO
Imports System.Windows
Imports Telerik.Windows.Documents.Flow.Model.Lists
Imports Telerik.Windows.Documents.Flow.Model.Shapes
Imports Telerik.Windows.Documents.Flow.Model.Styles
Imports Telerik.Windows.Documents.Media
Imports Telerik.Windows.Documents.Primitives

Namespace Telerik.Windows.Documents.Primitives
    Public Class Padding
        Public Sub New(left As Double, top As Double, right As Double, bottom As Double)
            Me.Left = left
            Me.Top = top
            Me.Right = right
            Me.Bottom = bottom
        End Sub

        Public ReadOnly Property Left As Double
        Public ReadOnly Property Top As Double
        Public ReadOnly Property Right As Double
        Public ReadOnly Property Bottom As Double
    End Class
End Namespace

Namespace Telerik.Windows.Documents.Model
    Public Enum PaperTypes
        A5
    End Enum

    Public Class PaperTypeConverter
        ' A5, the one paper type here, is 148 by 210 mm.
        Public Shared Function ToSize(type As PaperTypes) As SizeF
            ' The type argument is ignored, so A5 is returned for any value. The library's
            ' converter returns the size of the paper type it is given, and its enum lists many
            ' paper types.
            Return New SizeF(148 * 96 / 25.4F, 210 * 96 / 25.4F)
        End Function
    End Class
End Namespace

Namespace Telerik.Windows.Documents.Media
    Public Class ImageSource
        ' Keeps the bytes of the whole stream, wherever it is positioned.
        Public Sub New(stream As Stream, extension As String)
            Dim copy As New MemoryStream()
            stream.Position = 0
            stream.CopyTo(copy)
            Data = copy.ToArray()
            Me.Extension = extension
        End Sub

        Public ReadOnly Property Data As Byte()
        Public ReadOnly Property Extension As String
    End Class
End Namespace

Namespace Telerik.Windows.Documents.Flow.Model
    Public Class RadFlowDocument
        Public ReadOnly Property Sections As New List(Of Section)
        Public ReadOnly Property Lists As New ListCollection
    End Class

    Public MustInherit Class BlockContainerBase
        Public ReadOnly Property Blocks As New BlockCollection
    End Class

    Public Class Section
        Inherits BlockContainerBase

        ''' <summary>
        ''' The document argument is ignored here. In the library, the section keeps it as its
        ''' owning document.
        ''' </summary>
        Public Sub New(document As RadFlowDocument)
        End Sub

        Public Property PageMargins As Padding
        Public Property PageSize As SizeF
        Public ReadOnly Property Headers As New Headers
    End Class

    Public Class Headers
        Public Property [Default] As Header

        Public Function Add() As Header
            [Default] = New Header
            Return [Default]
        End Function
    End Class

    Public Class Header
        Inherits BlockContainerBase
    End Class

    Public MustInherit Class BlockBase
    End Class

    Public Class BlockCollection
        Inherits List(Of BlockBase)

        Public Function AddParagraph() As Paragraph
            AddParagraph = New Paragraph
            Add(AddParagraph)
        End Function
    End Class

    Public Class Paragraph
        Inherits BlockBase

        Public Sub New()
            Inlines = New InlineCollection(Me)
        End Sub

        Public ReadOnly Property Inlines As InlineCollection
        Public Property TextAlignment As Alignment
        Public Property ListId As Integer
        Public Property ListLevel As Integer
    End Class

    Public MustInherit Class InlineBase
        Public Property Paragraph As Paragraph
    End Class

    Public Class InlineCollection
        Inherits Collection(Of InlineBase)

        Private ReadOnly owner As Paragraph

        Public Sub New(owner As Paragraph)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As InlineBase)
            item.Paragraph = owner
            MyBase.InsertItem(index, item)
        End Sub

        Public Function AddRun(text As String) As Run
            AddRun = New Run With {.Text = text}
            Add(AddRun)
        End Function

        Public Function AddFloatingImage() As FloatingImage
            AddFloatingImage = New FloatingImage
            Add(AddFloatingImage)
        End Function
    End Class

    Public Class Run
        Inherits InlineBase

        Public Property Text As String
        Public Property FontSize As Double
        Public Property ForegroundColor As ThemableColor
        Public Property FontFamily As ThemableFontFamily
        Public Property FontWeight As FontWeight
    End Class

    Public Class Hyperlink
        Inherits Run

        Public Property Uri As String
        Public Property IsAnchor As Boolean
        Public Property ToolTip As String
    End Class

    Public Class Table
        Inherits BlockBase

        ''' <summary>
        ''' The document argument is ignored here. In the library, the table keeps it as its owning
        ''' document.
        ''' </summary>
        Public Sub New(document As RadFlowDocument)
        End Sub

        Public Property Indent As Double
        Public Property StyleId As String
        Public ReadOnly Property Rows As New TableRowCollection
    End Class

    Public Class TableRowCollection
        Inherits List(Of TableRow)

        Public Function AddTableRow() As TableRow
            AddTableRow = New TableRow
            Add(AddTableRow)
        End Function
    End Class

    Public Class TableRow
        Public ReadOnly Property Cells As New TableCellCollection
    End Class

    Public Class TableCellCollection
        Inherits List(Of TableCell)

        Public Function AddTableCell() As TableCell
            AddTableCell = New TableCell
            Add(AddTableCell)
        End Function
    End Class

    Public Class TableCell
        Inherits BlockContainerBase

        Public Property PreferredWidth As TableWidthUnit
    End Class

    Public Class TableWidthUnit
        Public Sub New(value As Double)
            Me.Value = value
        End Sub

        Public ReadOnly Property Value As Double
    End Class
End Namespace

Namespace Telerik.Windows.Documents.Flow.Model.Styles
    Public Enum Alignment
        Left
    End Enum

    Public Class BuiltInStyleNames
        Public Const TableGridStyleId As String = "TableGrid"
    End Class

    Public Class ThemableColor
        Public Sub New(color As System.Windows.Media.Color)
            Me.Color = color
        End Sub

        Public ReadOnly Property Color As System.Windows.Media.Color
    End Class

    Public Class ThemableFontFamily
        Public Sub New(familyName As String)
            Me.FamilyName = familyName
        End Sub

        Public ReadOnly Property FamilyName As String
    End Class

    Public Class ParagraphProperties
        Public ReadOnly Property LeftIndent As New StyleProperty
    End Class

    Public Class StyleProperty
        Public Property LocalValue As Double
    End Class
End Namespace

Namespace Telerik.Windows.Documents.Flow.Model.Lists
    Public Class List
        Public Property Id As Integer
        ' Nine levels, as a DOCX numbering definition has.
        Public ReadOnly Property Levels As ListLevel() = Enumerable.Range(0, 9).Select(Function(i) New ListLevel).ToArray()
    End Class

    Public Class ListLevel
        Public Property StartIndex As Integer
        Public Property NumberingStyle As NumberingStyle
        Public Property NumberTextFormat As String
        Public ReadOnly Property ParagraphProperties As New ParagraphProperties
    End Class

    Public Enum NumberingStyle
        [Decimal]
        None
        Bullet
    End Enum

    ' Numbers each list as it is added, from 1.
    Public Class ListCollection
        Inherits Collection(Of List)

        Protected Overrides Sub InsertItem(index As Integer, item As List)
            item.Id = Count + 1
            MyBase.InsertItem(index, item)
        End Sub
    End Class
End Namespace

Namespace Telerik.Windows.Documents.Flow.Model.Shapes
    Public Class FloatingImage
        Inherits InlineBase

        Public ReadOnly Property Image As New Image
        Public ReadOnly Property HorizontalPosition As New ShapePosition(Of RelativeHorizontalAlignment)
        Public ReadOnly Property VerticalPosition As New ShapePosition(Of RelativeVerticalAlignment)
    End Class

    Public Class Image
        Public Property ImageSource As ImageSource
        Public Property Width As Double
        Public Property Height As Double
    End Class

    Public Class ShapePosition(Of T)
        Public Property ValueType As PositionValueType
        Public Property Alignment As T
    End Class

    Public Enum PositionValueType
        Alignment
    End Enum

    Public Enum RelativeHorizontalAlignment
        Right
    End Enum

    Public Enum RelativeVerticalAlignment
        Top
    End Enum
End Namespace

Namespace Telerik.Windows.Documents.Flow.Model.Editing
    ' Inserts at its own position: after the inline it was last moved to.
    Public Class RadFlowDocumentEditor
        Private paragraph As Paragraph
        Private index As Integer

        ''' <summary>
        ''' The document argument is ignored, and the position stays unset until MoveToInlineEnd is
        ''' called. The library's editor works on the given document from the moment it is created.
        ''' </summary>
        Public Sub New(document As RadFlowDocument)
        End Sub

        Public Sub MoveToInlineEnd(inline As InlineBase)
            paragraph = inline.Paragraph
            index = paragraph.Inlines.IndexOf(inline) + 1
        End Sub

        Public Function InsertHyperlink(text As String, uri As String, isAnchor As Boolean, toolTip As String) As Hyperlink
            InsertHyperlink = New Hyperlink With {.Text = text, .Uri = uri, .IsAnchor = isAnchor, .ToolTip = toolTip}
            paragraph.Inlines.Insert(index, InsertHyperlink)
            index += 1
        End Function
    End Class
End Namespace
