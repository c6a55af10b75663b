Imports System.IO
Imports System.Windows.Forms
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports WordsProcessingBlogPart1
Imports Xunit

Public Class Form1Test
    <Fact>
    Public Sub CreateDocumentWritesTheJobOpeningsAndShowsWhere()
        ' A fresh random folder per run keeps the output file from an earlier run from satisfying
        ' the assertions below.
        Dim root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        ' The working directory is two levels below root, yet the expected file is
        ' root/output.docx. The click must therefore save two folders above the working directory,
        ' and the label must show the resolved full path.
        Environment.CurrentDirectory = root.CreateSubdirectory(Path.Combine("a", "b")).FullName
        Dim file = Path.Combine(root.FullName, "output.docx")
        Using form As New Form1()
            form.Show()
            ' Single fails unless the form holds exactly one button, so adding another button
            ' breaks this line.
            form.Controls.OfType(Of Button)().Single().PerformClick()
            Assert.Equal("File saved to: " & file, form.Controls.OfType(Of Label)().Single().Text)
        End Using

        Using document = WordprocessingDocument.Open(file, False)
            Dim main = document.MainDocumentPart
            Dim header = main.HeaderParts.Single()
            Assert.Equal("Job Openings", header.Header.Descendants(Of Text)().Single().Text)
            Assert.Single(header.ImageParts)

            Dim paragraphs = main.Document.Body.Elements(Of Paragraph)().ToList()
            ' Each of the sixteen body paragraphs must carry a list level. A paragraph without
            ' numbering properties fails here with a null reference rather than a mismatch. Only
            ' one section is expected, since the last section's properties sit outside any
            ' paragraph.
            Assert.Equal({0, 1, 3, 2}.Concat(Enumerable.Repeat(4, 12)),
                         paragraphs.Select(Function(p) p.ParagraphProperties.NumberingProperties.NumberingLevelReference.Val.Value))
            Assert.Equal({"Position Identification", "Position description"}, paragraphs.Take(2).Select(Function(p) p.InnerText))
            Assert.Equal("Competencies required", paragraphs(3).InnerText)
            Assert.Equal("Strong work ethics and time management skills", paragraphs.Last().InnerText)

            ' The third paragraph, at level 3, holds the only hyperlink, with run text on both
            ' sides of it.
            Dim link = paragraphs(2).Elements(Of Hyperlink)().Single()
            Assert.Equal("Sitefinity CMS", link.InnerText)
            ' The link's target is external, so it is found through the relationship whose id the
            ' hyperlink carries on the main part.
            Assert.Equal("http://www.sitefinity.com/", main.HyperlinkRelationships.Single(Function(r) r.Id = link.Id).Uri.ToString())
            Assert.EndsWith("to join our ", link.PreviousSibling().InnerText)
            Assert.StartsWith(" team in Sofia", link.NextSibling().InnerText)

            Assert.Equal({"Title", "Technical Support Officer", "Functional area", "Sitefinity CMS",
                          "Reports to", "Sitefinity Team Leader", "Employment status", "Full-time job"},
                         main.Document.Body.Elements(Of Table)().Single().Descendants(Of TableCell)().Select(Function(c) c.InnerText))
            ' The first five level texts come from the first list's levels 0 to 4, in order.
            Assert.Equal({"1.", "2.", "3.", "", "o"},
                         main.NumberingDefinitionsPart.Numbering.Descendants(Of LevelText)().Take(5).Select(Function(t) t.Val.Value))
        End Using
        root.Delete(True)
    End Sub
End Class
