' Stand-in for the DOCX format provider of the document library that Form1 uses: it writes the model as a
' DOCX package through DocumentFormat.OpenXml. The model counts in 1/96 inch; DOCX in twips, half-points and EMUs.
Imports System.IO
Imports System.Windows
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports Telerik.Windows.Documents.Flow.Model
Imports Telerik.Windows.Documents.Flow.Model.Lists
Imports Telerik.Windows.Documents.Flow.Model.Shapes
Imports Telerik.Windows.Documents.Flow.Model.Styles
Imports A = DocumentFormat.OpenXml.Drawing
Imports Pic = DocumentFormat.OpenXml.Drawing.Pictures
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports Wp = DocumentFormat.OpenXml.Drawing.Wordprocessing

Namespace Telerik.Windows.Documents.Flow.FormatProviders.Docx
    Public Class DocxFormatProvider
        Private Const EmusPerPixel As Long = 9525

        Private drawings As UInteger

        ''' <summary>
        ''' Only paragraphs, tables, runs, hyperlinks, floating images and each section's default
        ''' header are written here, along with one table style. The library's provider exports the
        ''' whole model, including footers, first-page and even-page headers, and all styles.
        ''' </summary>
        Public Sub Export(document As RadFlowDocument, output As Stream)
            Using package = WordprocessingDocument.Create(output, WordprocessingDocumentType.Document)
                Dim main = package.AddMainDocumentPart()
                main.AddNewPart(Of NumberingDefinitionsPart)().Numbering = New W.Numbering(
                    document.Lists.Select(Of OpenXmlElement)(AddressOf ToAbstractNum).Concat(document.Lists.Select(
                        Function(list) New W.NumberingInstance(New W.AbstractNumId With {.Val = list.Id}) With {.NumberID = list.Id})))
                ' The built-in table style that a table can name: single lines around and between its cells.
                main.AddNewPart(Of StyleDefinitionsPart)().Styles = New W.Styles(New W.Style(New W.StyleName With {.Val = "Table Grid"},
                    New W.StyleTableProperties(New W.TableBorders(Border(Of W.TopBorder)(), Border(Of W.LeftBorder)(), Border(Of W.BottomBorder)(),
                        Border(Of W.RightBorder)(), Border(Of W.InsideHorizontalBorder)(), Border(Of W.InsideVerticalBorder)()))) With {
                    .Type = W.StyleValues.Table, .StyleId = BuiltInStyleNames.TableGridStyleId})
                Dim body As New W.Body()
                For Each section In document.Sections
                    body.Append(section.Blocks.Select(Function(block) ToBlock(block, main)))
                    Dim properties As OpenXmlElement = ToSectionProperties(section, main)
                    ' A section other than the last ends with a paragraph that holds its properties.
                    If section IsNot document.Sections.Last() Then properties = New W.Paragraph(New W.ParagraphProperties(properties))
                    body.Append(properties)
                Next
                main.Document = New W.Document(body)
            End Using
        End Sub

        Private Shared Function Twips(pixels As Double) As Integer
            Return CInt(pixels * 15)
        End Function

        Private Shared Function Border(Of T As {W.BorderType, New})() As T
            Return New T With {.Val = W.BorderValues.Single, .Size = 4UI}
        End Function

        Private Shared Function Parse(Of T)(value As Object) As T
            Return DirectCast([Enum].Parse(GetType(T), value.ToString(), True), T)
        End Function

        Private Function ToSectionProperties(section As Section, main As MainDocumentPart) As W.SectionProperties
            Dim margins = section.PageMargins
            Dim properties As New W.SectionProperties(
                New W.PageSize With {.Width = CUInt(Twips(section.PageSize.Width)), .Height = CUInt(Twips(section.PageSize.Height))},
                New W.PageMargin With {.Left = CUInt(Twips(margins.Left)), .Top = Twips(margins.Top), .Right = CUInt(Twips(margins.Right)),
                    .Bottom = Twips(margins.Bottom), .Header = CUInt(Twips(margins.Top)), .Footer = CUInt(Twips(margins.Bottom)), .Gutter = 0UI})
            If section.Headers.Default IsNot Nothing Then
                Dim part = main.AddNewPart(Of HeaderPart)()
                part.Header = New W.Header(section.Headers.Default.Blocks.Select(Function(block) ToBlock(block, part)))
                properties.PrependChild(New W.HeaderReference With {.Type = W.HeaderFooterValues.Default, .Id = main.GetIdOfPart(part)})
            End If
            Return properties
        End Function

        Private Function ToAbstractNum(list As List) As W.AbstractNum
            Return New W.AbstractNum(list.Levels.Select(Function(level, index) New W.Level(
                New W.StartNumberingValue With {.Val = level.StartIndex},
                New W.NumberingFormat With {.Val = Parse(Of W.NumberFormatValues)(level.NumberingStyle)},
                New W.LevelText With {.Val = level.NumberTextFormat},
                New W.PreviousParagraphProperties(New W.Indentation With {.Left = CStr(Twips(level.ParagraphProperties.LeftIndent.LocalValue))})) With {
                .LevelIndex = index})) With {.AbstractNumberId = list.Id}
        End Function

        ' The part is the one that the block's relationships (images, hyperlinks) belong to.
        Private Function ToBlock(block As BlockBase, part As OpenXmlPart) As OpenXmlElement
            Dim paragraph = TryCast(block, Paragraph)
            If paragraph Is Nothing Then Return ToTable(block, part)
            Dim properties As New W.ParagraphProperties(New W.Justification With {.Val = Parse(Of W.JustificationValues)(paragraph.TextAlignment)})
            If paragraph.ListId > 0 Then
                properties.PrependChild(New W.NumberingProperties(
                    New W.NumberingLevelReference With {.Val = paragraph.ListLevel}, New W.NumberingId With {.Val = paragraph.ListId}))
            End If
            Dim result As New W.Paragraph(properties)
            result.Append(paragraph.Inlines.Select(Function(inline) ToInline(inline, part)))
            Return result
        End Function

        Private Function ToTable(table As Table, part As OpenXmlPart) As W.Table
            Dim result As New W.Table(
                New W.TableProperties(New W.TableStyle With {.Val = table.StyleId},
                    New W.TableIndentation With {.Width = Twips(table.Indent), .Type = W.TableWidthUnitValues.Dxa}),
                New W.TableGrid(table.Rows.First().Cells.Select(Function(cell) New W.GridColumn With {.Width = CStr(Twips(cell.PreferredWidth.Value))})))
            For Each row In table.Rows
                result.Append(New W.TableRow(row.Cells.Select(Function(cell)
                    Dim tableCell As New W.TableCell(New W.TableCellProperties(
                        New W.TableCellWidth With {.Width = CStr(Twips(cell.PreferredWidth.Value)), .Type = W.TableWidthUnitValues.Dxa}))
                    tableCell.Append(cell.Blocks.Select(Function(block) ToBlock(block, part)))
                    Return tableCell
                End Function)))
            Next
            Return result
        End Function

        Private Function ToInline(inline As InlineBase, part As OpenXmlPart) As OpenXmlElement
            If TypeOf inline Is FloatingImage Then Return New W.Run(ToDrawing(inline, part))
            Dim run = ToRun(inline)
            Dim link = TryCast(inline, Hyperlink)
            If link Is Nothing Then Return run
            Dim hyperlink As New W.Hyperlink(run) With {.Tooltip = link.ToolTip}
            If link.IsAnchor Then
                hyperlink.Anchor = link.Uri
            Else
                hyperlink.Id = part.AddHyperlinkRelationship(New Uri(link.Uri), True).Id
            End If
            Return hyperlink
        End Function

        ''' <summary>
        ''' Only font family, bold, foreground colour and font size are written here. The library's
        ''' provider also exports italics, underline, highlight and the other run properties.
        ''' </summary>
        Private Function ToRun(run As Run) As W.Run
            Dim properties As New W.RunProperties()
            If run.FontFamily IsNot Nothing Then
                properties.Append(New W.RunFonts With {.Ascii = run.FontFamily.FamilyName, .HighAnsi = run.FontFamily.FamilyName})
            End If
            If run.FontWeight.Equals(FontWeights.Bold) Then properties.Append(New W.Bold())
            If run.ForegroundColor IsNot Nothing Then
                Dim color = run.ForegroundColor.Color
                properties.Append(New W.Color With {.Val = String.Format("{0:X2}{1:X2}{2:X2}", color.R, color.G, color.B)})
            End If
            If run.FontSize > 0 Then properties.Append(New W.FontSize With {.Val = CStr(CInt(run.FontSize * 1.5))})
            Dim result As New W.Run(properties)
            Dim lines = Split(run.Text, ControlChars.NewLine)
            For i = 0 To lines.Length - 1
                If i > 0 Then result.Append(New W.Break())
                result.Append(New W.Text(lines(i)) With {.Space = SpaceProcessingModeValues.Preserve})
            Next
            Return result
        End Function

        ''' <summary>
        ''' The image is placed only by alignment, always relative to the margin horizontally and to
        ''' the page vertically. The library's provider writes the reference frame and offsets that
        ''' the shape's position holds.
        ''' </summary>
        Private Function ToDrawing(shape As FloatingImage, part As OpenXmlPart) As W.Drawing
            Dim source = shape.Image.ImageSource
            Dim image = part.AddNewPart(Of ImagePart)("image/" & source.Extension, Nothing)
            image.FeedData(New MemoryStream(source.Data))
            drawings += 1UI
            Dim width = CLng(shape.Image.Width * EmusPerPixel)
            Dim height = CLng(shape.Image.Height * EmusPerPixel)
            Dim name = "Picture " & drawings
            Return New W.Drawing(New Wp.Anchor(
                New Wp.SimplePosition With {.X = 0, .Y = 0},
                New Wp.HorizontalPosition(New Wp.HorizontalAlignment(shape.HorizontalPosition.Alignment.ToString().ToLower())) With {
                    .RelativeFrom = Wp.HorizontalRelativePositionValues.Margin},
                New Wp.VerticalPosition(New Wp.VerticalAlignment(shape.VerticalPosition.Alignment.ToString().ToLower())) With {
                    .RelativeFrom = Wp.VerticalRelativePositionValues.Page},
                New Wp.Extent With {.Cx = width, .Cy = height},
                New Wp.WrapNone(),
                New Wp.DocProperties With {.Id = drawings, .Name = name},
                New A.Graphic(New A.GraphicData(New Pic.Picture(
                    New Pic.NonVisualPictureProperties(New Pic.NonVisualDrawingProperties With {.Id = drawings, .Name = name},
                        New Pic.NonVisualPictureDrawingProperties()),
                    New Pic.BlipFill(New A.Blip With {.Embed = part.GetIdOfPart(image)}, New A.Stretch(New A.FillRectangle())),
                    New Pic.ShapeProperties(New A.Transform2D(New A.Offset With {.X = 0, .Y = 0}, New A.Extents With {.Cx = width, .Cy = height}),
                        New A.PresetGeometry(New A.AdjustValueList()) With {.Preset = A.ShapeTypeValues.Rectangle}))) With {
                    .Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture"})) With {
                .DistanceFromTop = 0UI, .DistanceFromBottom = 0UI, .DistanceFromLeft = 0UI, .DistanceFromRight = 0UI, .SimplePos = False,
                .RelativeHeight = 0UI, .BehindDoc = False, .Locked = False, .LayoutInCell = True, .AllowOverlap = True})
        End Function
    End Class
End Namespace
