' Builds a job-posting document with the Telerik flow document model when the button is clicked,
' then saves it as DOCX and opens it. The class fields hold the text content: two description
' fragments that surround a hyperlink, a list of competencies, and a two-column label/value table.
' The click handler creates one A5 section and gives it a header with a title run and a floating
' logo. It then defines a five-level list and appends headings, the table, the description and the
' bulleted competencies. Blocks are appended one after another, so the order of the calls is the
' order of the content in the output.
Imports Telerik.Windows.Documents.Flow.Model
Imports Telerik.Windows.Documents.Flow.Model.Lists
Imports Telerik.Windows.Documents.Flow.Model.Styles
Imports Telerik.Windows.Documents.Flow.Model.Shapes
Imports Telerik.Windows.Documents.Flow.Model.Editing

Imports Telerik.Windows.Documents.Flow.FormatProviders.Docx
Imports Telerik.Windows.Documents.Media

Imports System.IO
Imports System.Windows.Media
Imports Telerik.Windows.Documents.Spreadsheet.Model

Public Class Form1
    Inherits System.Windows.Forms.Form

    'Data for table in document --------------------------------------

    Private descriptionPart1 As String =
        "Telerik is currently seeking a detail oriented Technical Support Officer to join our "

    ''' <summary>
    ''' Appended after the hyperlink that follows descriptionPart1; its ControlChars.NewLine breaks
    ''' stay inside a single run rather than creating separate paragraphs.
    ''' </summary>
    Private descriptionPart2 As String =
        " team in Sofia, Bulgaria. The Technical Support Officer will communicate " +
        "directly with customers as well as serve as a technical resource for members of the sales team " +
        "by addressing client’s complex technical inquiries." +
        ControlChars.NewLine + " Relying on your background with ASP.NET / Web technologies and past " +
        "experiences in client facing roles, your main duty will be to provide timely support to customers " +
        "and members of the sales team over the phone, our online ticketing system, or email. You will need " +
        "to analyze, track and resolve customer’s technical problems in a considerate and professional manner, " +
        "and communicate closely with the appropriate development team. " + ControlChars.NewLine + "The ideal " +
        "candidate will be able to quickly solve problems that involve a broad range of technical skills " + _
        "with an emphasis on the ASP.NET Framework and experience with CMS products such as Telerik’s " +
        "Sitefinity ASP.NET CMS. You will be dealing mainly with developers and should be speaking with " +
        "them on highly technical topics." + ControlChars.NewLine


    ''' <summary>
    ''' Each entry becomes its own bullet paragraph at list level 4.
    ''' </summary>
    Private competencies As String() = { _
        "Technical background in ASP.NET Microsoft platform (WebForms and MVC)", _
        "Programming experience with LINQ, C#, and JavaScript", _
        "Experience with HTML and CSS", _
        "Experience with Networks, Hosting environments, IIS", _
        "Experience with Microsoft SQL Server 2008/2012 is a plus", _
        "Experience with ORM Framework is a plus", _
        "Previous professional experience on a technical support related position", _
        "Bachelor's degree in Computer Science or relevant field", _
        "Exceptional problem-solving skills", _
        "Exceptional ability to learn new skills", _
        "Excellent communication skills: listening, written and verbal", _
        "Strong work ethics and time management skills" _
        }

    ''' <summary>
    ''' Each row is a label/value pair; the loop reads both dimensions with GetLength, so adding
    ''' rows or columns needs no other change.
    ''' </summary>
    Private tableData(,) As String = {
        {"Title", "Technical Support Officer"},
        {"Functional area", "Sitefinity CMS"},
        {"Reports to", "Sitefinity Team Leader"},
        {"Employment status", "Full-time job"}
        }

    '----------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole document on every click and overwrites the previous output file.
    ''' </summary>
    Private Sub radButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radButton1.Click
        Dim flowDocument = New RadFlowDocument()

        ' The editor is used only to insert the hyperlink; every other element is added through
        ' the model collections directly.
        Dim flowDocumentEditor = New RadFlowDocumentEditor(flowDocument)

        Dim section As Section = New Section(flowDocument)

        flowDocument.Sections.Add(section)

        section.PageMargins = New Telerik.Windows.Documents.Primitives.Padding(40, 10, 40, 10)

        section.PageSize = Telerik.Windows.Documents.Model.PaperTypeConverter.ToSize(Telerik.Windows.Documents.Model.PaperTypes.A5)

        ' The document has exactly one section at this point, so First() returns the section
        ' created above.
        Dim header = flowDocument.Sections.First().Headers.Add()

        Dim p = header.Blocks.AddParagraph()

        p.TextAlignment = Telerik.Windows.Documents.Flow.Model.Styles.Alignment.Left

        Dim headerRun = p.Inlines.AddRun("Job Openings")

        headerRun.FontSize = 27

        headerRun.ForegroundColor = New ThemableColor(Colors.DarkBlue)
        headerRun.FontFamily = New ThemableFontFamily("Felix Titling")

        ' The image is anchored in the header paragraph, so it appears in the header alongside the
        ' title.
        Dim shape As FloatingImage = p.Inlines.AddFloatingImage()

        Using stream As MemoryStream = New MemoryStream()
            Resources.logo.Save(stream, System.Drawing.Imaging.ImageFormat.Png)
            ' The ImageSource is created inside the Using block, while the stream still holds the
            ' PNG bytes and has not been disposed.
            shape.Image.ImageSource = New Telerik.Windows.Documents.Media.ImageSource(stream, "png")
        End Using

        shape.Image.Width = 200
        shape.Image.Height = 72

        ' The value type must be Alignment for the Alignment properties below to position the
        ' image, giving a top-right placement.
        shape.HorizontalPosition.ValueType = Telerik.Windows.Documents.Flow.Model.Shapes.PositionValueType.Alignment
        shape.VerticalPosition.ValueType = Telerik.Windows.Documents.Flow.Model.Shapes.PositionValueType.Alignment

        shape.VerticalPosition.Alignment = RelativeVerticalAlignment.Top

        shape.HorizontalPosition.Alignment = RelativeHorizontalAlignment.Right

        ' Five levels are configured: 0 to 2 are decimal headings that start at 1, level 3 has no
        ' marker and is used for body text, and level 4 holds bullets.
        Dim list = New Telerik.Windows.Documents.Flow.Model.Lists.List()
        flowDocument.Lists.Add(list)

        list.Levels(0).StartIndex = 1
        list.Levels(0).NumberingStyle = NumberingStyle.Decimal
        list.Levels(0).NumberTextFormat = "1."

        list.Levels(1).StartIndex = 1
        list.Levels(1).NumberingStyle = NumberingStyle.Decimal
        list.Levels(1).NumberTextFormat = "2."

        list.Levels(2).StartIndex = 1
        list.Levels(2).NumberingStyle = NumberingStyle.Decimal
        list.Levels(2).NumberTextFormat = "3."

        ' With no numbering and an empty format, level 3 shows only its 48 indent, so the
        ' description reads as indented text under its heading.
        list.Levels(3).NumberingStyle = NumberingStyle.None
        list.Levels(3).NumberTextFormat = ""
        list.Levels(3).ParagraphProperties.LeftIndent.LocalValue = 48

        list.Levels(4).NumberingStyle = NumberingStyle.Bullet
        list.Levels(4).NumberTextFormat = "o"
        list.Levels(4).ParagraphProperties.LeftIndent.LocalValue = 48

        Dim par As Paragraph = section.Blocks.AddParagraph()

        Dim positionRun As Run = par.Inlines.AddRun("Position Identification")
        positionRun.FontWeight = System.Windows.FontWeights.Bold
        ' ListId ties the paragraph to the list, and ListLevel selects which level's formatting
        ' applies.
        par.ListId = list.Id
        par.ListLevel = 0


        Dim table As Table = New Table(flowDocument)

        ' Shifts the table right so it sits under the numbered heading.
        table.Indent = 60

        table.StyleId = BuiltInStyleNames.TableGridStyleId

        section.Blocks.Add(table)

        ' tableData is 4 by 2, so this builds four rows of two cells, eight cells in all.
        For i As Integer = 0 To tableData.GetLength(0) - 1

            Dim tableRow As TableRow = table.Rows.AddTableRow()

            For j As Integer = 0 To tableData.GetLength(1) - 1

                Dim tableCell As TableCell = tableRow.Cells.AddTableCell()

                tableCell.Blocks.AddParagraph().Inlines.AddRun(tableData(i, j))

                ' Every cell prefers a width of 200, so each two-cell row prefers 400 in total.
                tableCell.PreferredWidth = New TableWidthUnit(200)
            Next

        Next

        Dim descriptionPar As Paragraph = section.Blocks.AddParagraph()
        Dim descriptionRun As Run = descriptionPar.Inlines.AddRun("Position description")
        descriptionRun.FontWeight = System.Windows.FontWeights.Bold
        descriptionPar.ListId = list.Id
        descriptionPar.ListLevel = 1

        Dim paragraph2 As Paragraph = section.Blocks.AddParagraph()
        Dim descriptionPart1Run As Run = paragraph2.Inlines.AddRun(descriptionPart1)
        ' Places the editor position at the end of the descriptionPart1 run, so InsertHyperlink
        ' lands inside paragraph2 right after it; appending descriptionPart2 next gives the order
        ' text, link, text.
        flowDocumentEditor.MoveToInlineEnd(descriptionPart1Run)
        flowDocumentEditor.InsertHyperlink("Sitefinity CMS", "http://www.sitefinity.com/", False, "Sitefinity official site")
        paragraph2.Inlines.AddRun(descriptionPart2)
        paragraph2.ListId = list.Id
        ' Level 3 keeps the description body unnumbered but indented.
        paragraph2.ListLevel = 3

        Dim competenciesPar = section.Blocks.AddParagraph()
        Dim reqRun As Run = competenciesPar.Inlines.AddRun("Competencies required")
        reqRun.FontWeight = System.Windows.FontWeights.Bold
        competenciesPar.ListId = list.Id
        competenciesPar.ListLevel = 2

        ' One paragraph is created per competency, all at the bullet level.
        For i As Integer = 0 To competencies.Length - 1
            Dim p2 As Paragraph = section.Blocks.AddParagraph()
            p2.Inlines.AddRun(competencies(i))
            p2.ListId = list.Id
            p2.ListLevel = 4
        Next

        ' The path is relative to the current working directory, and FileMode.Create replaces any
        ' existing file; the Using closes the file before it is opened below.
        Using output As Stream = New FileStream("..\..\output.docx", FileMode.Create)
            Dim formatProvider As DocxFormatProvider = New DocxFormatProvider()
            formatProvider.Export(flowDocument, output)
        End Using

        ' Asks the OS to open the saved file with its associated application; this relies on the
        ' stream above already being closed.
        Process.Start("..\..\output.docx")

        ' GetFullPath resolves the same relative path against the working directory to show where
        ' the file was written.
        radLabel1.Text = "File saved to: " + IO.Path.GetFullPath("..\..\output.docx")

    End Sub
End Class
