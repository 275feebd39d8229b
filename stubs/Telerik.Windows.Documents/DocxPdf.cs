// Stand-in for Telerik UI for WPF (Telerik.Windows.Documents.FormatProviders.OpenXml.dll and .FormatProviders.Pdf.dll):
// DOCX through System.IO.Packaging (paragraphs with bold/italic/underline/size, tables; reading takes the text back),
// and PDF export through PDFsharp, page by page on the sections' page size, margins and default footer.
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Xml.Linq;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using Telerik.Windows.Documents.Model;

namespace Telerik.Windows.Documents.FormatProviders.OpenXml.Docx
{
    [Export(typeof(IDocumentFormatProvider))]
    public class DocxFormatProvider : IDocumentFormatProvider
    {
        private static readonly XNamespace W = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";
        private const string DocumentType = "application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml";
        private const string OfficeDocument = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument";

        public string Name => "DocxFormatProvider";
        public IEnumerable<string> SupportedExtensions => new[] { ".docx" };
        public bool CanImport => true;
        public bool CanExport => true;

        /// <summary>
        /// Only paragraphs and tables are written, with alignment and each run's bold, italic,
        /// underline and size; fonts, colours, styles, images, lists, headers, footers and page
        /// setup are dropped, unlike Telerik's DocxFormatProvider, which writes them.
        /// </summary>
        public void Export(RadDocument document, Stream output)
        {
            var body = new XElement(W + "body", document.Sections.SelectMany(s => s.Blocks).Select(Block));
            using (var buffer = new MemoryStream())
            {
                using (var package = Package.Open(buffer, FileMode.Create))
                {
                    var part = package.CreatePart(new Uri("/word/document.xml", UriKind.Relative), DocumentType);
                    using (var stream = part.GetStream())
                        new XDocument(new XElement(W + "document", new XAttribute(XNamespace.Xmlns + "w", W), body)).Save(stream);
                    package.CreateRelationship(part.Uri, TargetMode.Internal, OfficeDocument);
                }
                buffer.WriteTo(output);
            }
        }

        private static XElement Block(Block block)
        {
            if (block is Table table)
                return new XElement(W + "tbl",
                    new XElement(W + "tblPr", new XElement(W + "tblW", new XAttribute(W + "w", 0), new XAttribute(W + "type", "auto"))),
                    table.Rows.Select(r => new XElement(W + "tr", r.Cells.Select(c => new XElement(W + "tc",
                        c.Blocks.Count == 0 ? new[] { new XElement(W + "p") } : c.Blocks.Select(Block))))));
            var paragraph = (Paragraph)block;
            var alignment = paragraph.TextAlignment == RadTextAlignment.Center ? "center" : paragraph.TextAlignment == RadTextAlignment.Right ? "right"
                : paragraph.TextAlignment == RadTextAlignment.Justify ? "both" : "left";
            return new XElement(W + "p", new XElement(W + "pPr", new XElement(W + "jc", new XAttribute(W + "val", alignment))),
                paragraph.Inlines.OfType<Span>().Select(span => new XElement(W + "r",
                    new XElement(W + "rPr",
                        span.FontWeight.ToOpenTypeWeight() >= 600 ? new XElement(W + "b") : null,
                        span.FontStyle == System.Windows.FontStyles.Italic ? new XElement(W + "i") : null,
                        span.Underline ? new XElement(W + "u", new XAttribute(W + "val", "single")) : null,
                        new XElement(W + "sz", new XAttribute(W + "val", (int)Math.Round(Unit.DipToPoint(span.FontSize) * 2)))),
                    new XElement(W + "t", new XAttribute(XNamespace.Xml + "space", "preserve"), span.Text ?? string.Empty))));
        }

        /// <summary>
        /// Reading keeps only run text with bold, italic, underline and size; the paragraph
        /// alignment that Export writes and any page setup are not read back, unlike Telerik's
        /// provider, which restores them.
        /// </summary>
        public RadDocument Import(Stream input)
        {
            using (var package = Package.Open(input, FileMode.Open, FileAccess.Read))
            {
                var relation = package.GetRelationshipsByType(OfficeDocument).First();
                var part = package.GetPart(PackUriHelper.ResolvePartUri(new Uri("/", UriKind.Relative), relation.TargetUri));
                XDocument xml;
                using (var stream = part.GetStream())
                    xml = XDocument.Load(stream);
                var document = new RadDocument();
                var section = new Section();
                document.Sections.Add(section);
                foreach (var element in xml.Root.Element(W + "body").Elements())
                    if (Read(element) is Block block)
                        section.Blocks.Add(block);
                return document;
            }
        }

        private static Block Read(XElement element)
        {
            if (element.Name == W + "tbl")
            {
                var table = new Table();
                foreach (var row in element.Elements(W + "tr"))
                {
                    var tableRow = new TableRow();
                    foreach (var cell in row.Elements(W + "tc"))
                    {
                        var tableCell = new TableCell();
                        foreach (var inner in cell.Elements().Select(Read).Where(b => b != null))
                            tableCell.Blocks.Add(inner);
                        tableRow.Cells.Add(tableCell);
                    }
                    table.Rows.Add(tableRow);
                }
                return table;
            }
            if (element.Name != W + "p")
                return null;
            var paragraph = new Paragraph();
            foreach (var run in element.Descendants(W + "r"))
            {
                var properties = run.Element(W + "rPr");
                var size = properties?.Element(W + "sz")?.Attribute(W + "val")?.Value;
                var span = new Span(string.Concat(run.Elements(W + "t").Select(t => t.Value)))
                {
                    FontWeight = properties?.Element(W + "b") != null ? System.Windows.FontWeights.Bold : System.Windows.FontWeights.Normal,
                    FontStyle = properties?.Element(W + "i") != null ? System.Windows.FontStyles.Italic : System.Windows.FontStyles.Normal,
                    Underline = properties?.Element(W + "u") != null
                };
                if (int.TryParse(size, out var halfPoints))
                    span.FontSize = Unit.PointToDip(halfPoints / 2.0);
                paragraph.Inlines.Add(span);
            }
            return paragraph;
        }
    }
}

namespace Telerik.Windows.Documents.FormatProviders.Pdf
{
    [Export(typeof(IDocumentFormatProvider))]
    public class PdfFormatProvider : IDocumentFormatProvider
    {
        public string Name => "PdfFormatProvider";
        public IEnumerable<string> SupportedExtensions => new[] { ".pdf" };
        public bool CanImport => false;
        public bool CanExport => true;

        public RadDocument Import(Stream input) => throw new NotSupportedException("PDF can only be exported.");

        /// <summary>Lays the text out line by line (tables as rows of equal cells); each page gets the section's default footer.</summary>
        public void Export(RadDocument document, Stream output)
        {
            var pages = new List<(Section Section, List<List<(double X, double Width, string Text, XFont Font)>> Lines)>();
            foreach (var section in document.Sections)
            {
                var size = section.ActualPageSize;
                var margin = section.ActualPageMargin;
                double Pt(double dip) => Unit.DipToPoint(dip);
                var width = Pt(size.Width - margin.Left - margin.Right);
                var height = Pt(size.Height - margin.Top - margin.Bottom) - 30;
                var lines = Layout(section.Blocks, width, Pt(margin.Left));
                var current = new List<List<(double X, double Width, string Text, XFont Font)>>();
                var used = 0.0;
                foreach (var line in lines)
                {
                    var lineHeight = LineHeight(line);
                    if (used + lineHeight > height && current.Count > 0)
                    {
                        pages.Add((section, current));
                        current = new List<List<(double X, double Width, string Text, XFont Font)>>();
                        used = 0;
                    }
                    current.Add(line);
                    used += lineHeight;
                }
                pages.Add((section, current));
            }
            using (var pdf = new PdfDocument())
            {
                for (var index = 0; index < pages.Count; index++)
                {
                    var (section, lines) = pages[index];
                    var page = pdf.AddPage();
                    page.Width = XUnit.FromPoint(Unit.DipToPoint(section.ActualPageSize.Width));
                    page.Height = XUnit.FromPoint(Unit.DipToPoint(section.ActualPageSize.Height));
                    using (var graphics = XGraphics.FromPdfPage(page))
                    {
                        var y = Unit.DipToPoint(section.ActualPageMargin.Top);
                        foreach (var line in lines)
                        {
                            Draw(graphics, line, y);
                            y += LineHeight(line);
                        }
                        var footer = section.Footers.Default?.Body;
                        if (footer != null)
                        {
                            foreach (var field in footer.EnumerateChildrenOfType<FieldRangeStart>())
                            {
                                field.PageNumber = index + 1;
                                field.PageCount = pages.Count;
                            }
                            var margin = section.ActualPageMargin;
                            var footerLines = Layout(footer.Sections.SelectMany(s => s.Blocks), Unit.DipToPoint(section.ActualPageSize.Width - margin.Left - margin.Right), Unit.DipToPoint(margin.Left));
                            var footerY = page.Height.Point - Unit.DipToPoint(margin.Bottom) - footerLines.Sum(LineHeight) + 20;
                            foreach (var line in footerLines)
                            {
                                Draw(graphics, line, footerY);
                                footerY += LineHeight(line);
                            }
                        }
                    }
                }
                pdf.Save(output, false);
            }
        }

        /// <summary>Each paragraph word-wrapped to the width in its first span's font; table cells share their row's width.</summary>
        private static List<List<(double X, double Width, string Text, XFont Font)>> Layout(IEnumerable<Block> blocks, double width, double left)
        {
            var lines = new List<List<(double X, double Width, string Text, XFont Font)>>();
            foreach (var block in blocks)
            {
                if (block is Table table)
                {
                    foreach (var row in table.Rows)
                    {
                        // The cells' lines side by side: line i of the row holds line i of every cell.
                        var cellWidth = width / Math.Max(1, row.Cells.Count);
                        var cellLines = row.Cells.Select((c, i) => Layout(c.Blocks, cellWidth - 4, left + i * cellWidth + 2)).ToList();
                        for (var i = 0; i < cellLines.Select(l => l.Count).DefaultIfEmpty(0).Max(); i++)
                            lines.Add(cellLines.Where(l => i < l.Count).SelectMany(l => l[i]).ToList());
                    }
                    continue;
                }
                // The whole paragraph is set in one font here, so differently formatted spans
                // inside it lose their formatting, unlike Telerik's export, which draws each span
                // as it is formatted.
                var paragraph = (Paragraph)block;
                var first = paragraph.Inlines.OfType<Span>().FirstOrDefault();
                var style = first == null ? XFontStyle.Regular
                    : (first.FontWeight.ToOpenTypeWeight() >= 600 ? XFontStyle.Bold : XFontStyle.Regular) | (first.FontStyle == System.Windows.FontStyles.Italic ? XFontStyle.Italic : XFontStyle.Regular);
                var xfont = new XFont(first?.FontFamily?.Source ?? "Arial", Unit.DipToPoint(first?.FontSize ?? Unit.PointToDip(11)), style);
                var text = ParagraphText(paragraph);
                // Wrapping rests on an estimated character width of half the font size rather than
                // on measured text, so line breaks can differ from Telerik's output.
                var charWidth = xfont.Size * 0.5;
                var perLine = Math.Max(1, (int)(width / charWidth));
                foreach (var hardLine in text.Split('\n'))
                {
                    var words = hardLine.Split(' ');
                    var current = string.Empty;
                    foreach (var word in words)
                    {
                        if (current.Length > 0 && current.Length + 1 + word.Length > perLine)
                        {
                            lines.Add(new List<(double, double, string, XFont)> { (left, width, current, xfont) });
                            current = word;
                        }
                        else
                            current = current.Length == 0 ? word : current + " " + word;
                    }
                    lines.Add(new List<(double, double, string, XFont)> { (left, width, current, xfont) });
                }
            }
            return lines;
        }

        private static double LineHeight(List<(double X, double Width, string Text, XFont Font)> line) =>
            line.Select(s => s.Font.Size * 1.3).DefaultIfEmpty(12).Max();

        private static void Draw(XGraphics graphics, List<(double X, double Width, string Text, XFont Font)> line, double y)
        {
            foreach (var (x, width, text, font) in line)
                graphics.DrawString(text, font, XBrushes.Black, new XRect(x, y, width, font.Size * 1.3), XStringFormats.TopLeft);
        }

        private static string ParagraphText(Paragraph paragraph)
        {
            var text = new System.Text.StringBuilder();
            var depth = 0;
            foreach (var inline in paragraph.Inlines)
            {
                if (inline is FieldRangeStart start && start.Field != null)
                {
                    text.Append(start.Field.GetResultText(start));
                    depth++;
                }
                else if (inline is FieldRangeEnd)
                    depth = Math.Max(0, depth - 1);
                else if (inline is Span span && depth == 0)
                    text.Append(span.Text);
            }
            return text.ToString();
        }
    }
}
