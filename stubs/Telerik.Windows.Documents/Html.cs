// Stand-in for Telerik UI for WPF (Telerik.Windows.Documents.FormatProviders.Html.dll): HtmlFormatProvider reads
// HTML (headings, paragraphs, line breaks, bold/italic/underline, font sizes and colours, links, images, tables,
// list items) into the document model and writes the model back as HTML; HtmlDataProvider keeps a bound HTML
// string and a RadRichTextBox's document in step.
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Media;
using Telerik.Windows.Controls;
using Telerik.Windows.Documents.Model;
using Telerik.Windows.Documents.Model.Styles;

namespace Telerik.Windows.Documents.FormatProviders.Html
{
    public enum DocumentExportLevel { Document, Fragment }

    public enum SpanExportMode { DefaultBehavior, AlwaysExport }

    public enum StyleRepositoryExportMode { ExportStylesAsCss, DontExportStyles }

    public enum StylesExportMode { Classes, Inline }

    public class HtmlImportSettings
    {
        /// <summary>Text with no font of its own takes the NormalWeb style's font.</summary>
        public bool UseDefaultStylesheetForFontProperties { get; set; }

        /// <summary>h1..h6 become paragraphs in the Heading1..6 styles.</summary>
        public bool UseHtmlHeadingStyles { get; set; }
    }

    public class HtmlExportSettings
    {
        public DocumentExportLevel DocumentExportLevel { get; set; } = DocumentExportLevel.Document;
        public SpanExportMode SpanExportMode { get; set; }
        public bool ExportFontStylesAsTags { get; set; }
        public bool ExportHeadingsAsTags { get; set; }
        /// <summary>
        /// Nothing in this stub reads ExportStyleMetadata, so it changes no output. In Telerik it
        /// adds information about the document's styles to the exported HTML.
        /// </summary>
        public bool ExportStyleMetadata { get; set; } = true;
        public StyleRepositoryExportMode StyleRepositoryExportMode { get; set; }
        public StylesExportMode StylesExportMode { get; set; } = StylesExportMode.Classes;
    }

    [Export(typeof(IDocumentFormatProvider))]
    public class HtmlFormatProvider : TextBasedFormatProviderBase
    {
        private static readonly Regex Tokens = new Regex(@"<!--.*?-->|<(/?)([a-zA-Z][a-zA-Z0-9]*)([^>]*?)(/?)>|([^<]+)", RegexOptions.Singleline);
        private static readonly Regex Attributes = new Regex(@"([a-zA-Z-]+)\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))");

        public override string Name => "HtmlFormatProvider";
        public override IEnumerable<string> SupportedExtensions => new[] { ".html", ".htm" };
        public HtmlImportSettings ImportSettings { get; set; } = new HtmlImportSettings();
        public HtmlExportSettings ExportSettings { get; set; } = new HtmlExportSettings();

        private class Format
        {
            public bool Bold, Italic, Underline, Pre;
            public double? Size;
            public Color? Color;
            public FontFamily Family;
            public HyperlinkInfo Link;
            public Format Copy() => (Format)MemberwiseClone();
        }

        public override RadDocument Import(string input)
        {
            var document = new RadDocument();
            var section = new Section();
            document.Sections.Add(section);
            var containers = new Stack<DocumentElement>();
            containers.Push(section);
            var formats = new Stack<(string Tag, Format Format)>();
            var format = new Format();
            Paragraph paragraph = null;
            TableRow row = null;
            var skip = 0;

            Paragraph CurrentParagraph()
            {
                if (paragraph == null)
                {
                    paragraph = new Paragraph { StyleName = RadDocumentDefaultStyles.NormalWebStyleName };
                    AddBlock(containers.Peek(), paragraph);
                }
                return paragraph;
            }

            foreach (Match token in Tokens.Matches(input ?? string.Empty))
            {
                if (token.Value.StartsWith("<!--"))
                    continue;
                if (token.Groups[5].Success)
                {
                    if (skip > 0 || containers.Peek() is Table || containers.Peek() is TableRow)
                        continue;
                    var text = WebUtility.HtmlDecode(format.Pre ? token.Value : Regex.Replace(token.Value, @"\s+", " "));
                    if (!format.Pre && paragraph == null && text.Trim().Length == 0)
                        continue;
                    CurrentParagraph().Inlines.Add(MakeSpan(document, text, format));
                    continue;
                }
                var closing = token.Groups[1].Value == "/";
                var tag = token.Groups[2].Value.ToLowerInvariant();
                var attributes = Attributes.Matches(token.Groups[3].Value).Cast<Match>()
                    .GroupBy(m => m.Groups[1].Value.ToLowerInvariant())
                    .ToDictionary(g => g.Key, g => WebUtility.HtmlDecode(g.First().Groups[2].Success ? g.First().Groups[2].Value : g.First().Groups[3].Success ? g.First().Groups[3].Value : g.First().Groups[4].Value));
                if (tag == "head" || tag == "style" || tag == "script" || tag == "title")
                {
                    skip += closing ? -1 : 1;
                    skip = Math.Max(0, skip);
                    continue;
                }
                if (skip > 0)
                    continue;
                switch (tag)
                {
                    case "p": case "div": case "li": case "h1": case "h2": case "h3": case "h4": case "h5": case "h6": case "pre": case "blockquote":
                        paragraph = null;
                        if (closing)
                        {
                            PopFormat(formats, tag, ref format);
                            break;
                        }
                        var newParagraph = CurrentParagraph();
                        newParagraph.TextAlignment = Alignment(attributes, newParagraph.TextAlignment);
                        formats.Push((tag, format));
                        format = ApplyStyle(format.Copy(), attributes);
                        if (tag[0] == 'h' && tag.Length == 2)
                        {
                            if (ImportSettings.UseHtmlHeadingStyles)
                                newParagraph.StyleName = RadDocumentDefaultStyles.GetHeadingStyleNameByIndex(tag[1] - '0');
                            format.Bold = true;
                            format.Size = format.Size ?? Unit.PointToDip(new[] { 24, 18, 14, 12, 10, 8 }[tag[1] - '1']);
                        }
                        if (tag == "pre")
                            format.Pre = true;
                        // A list item becomes an ordinary paragraph that starts with a bullet
                        // character typed as text. Telerik's HTML import builds a real document
                        // list with its own numbering or bullets.
                        if (tag == "li")
                            newParagraph.Inlines.Add(MakeSpan(document, "• ", format));
                        break;
                    case "br":
                        CurrentParagraph();
                        paragraph = null;
                        break;
                    case "table":
                        paragraph = null;
                        if (closing)
                        {
                            while (containers.Count > 1 && !(containers.Pop() is Table)) { }
                            break;
                        }
                        var table = new Table { StyleName = RadDocumentDefaultStyles.TableNormalStyleName };
                        AddBlock(containers.Peek(), table);
                        containers.Push(table);
                        break;
                    case "tr":
                        paragraph = null;
                        if (closing)
                        {
                            if (containers.Peek() is TableCell) containers.Pop();
                            if (containers.Peek() is TableRow) containers.Pop();
                            break;
                        }
                        if (containers.Peek() is TableCell) containers.Pop();
                        if (containers.Peek() is TableRow) containers.Pop();
                        if (containers.Peek() is Table owner)
                        {
                            row = new TableRow();
                            owner.Rows.Add(row);
                            containers.Push(row);
                        }
                        break;
                    case "td": case "th":
                        paragraph = null;
                        if (containers.Peek() is TableCell)
                        {
                            containers.Pop();
                            PopFormat(formats, "td", ref format);
                        }
                        if (closing)
                            break;
                        if (containers.Peek() is Table rowOwner)
                        {
                            row = new TableRow();
                            rowOwner.Rows.Add(row);
                            containers.Push(row);
                        }
                        if (containers.Peek() is TableRow cellOwner)
                        {
                            var cell = new TableCell { IsHeader = tag == "th" };
                            if (attributes.TryGetValue("colspan", out var span) && int.TryParse(span, out var columns))
                                cell.ColumnSpan = columns;
                            cellOwner.Cells.Add(cell);
                            containers.Push(cell);
                            formats.Push(("td", format));
                            format = ApplyStyle(format.Copy(), attributes);
                            format.Bold |= tag == "th";
                        }
                        break;
                    case "b": case "strong": case "i": case "em": case "u": case "span": case "font": case "a": case "small": case "big":
                        if (closing)
                        {
                            PopFormat(formats, tag, ref format);
                            break;
                        }
                        formats.Push((tag, format));
                        format = ApplyStyle(format.Copy(), attributes);
                        format.Bold |= tag == "b" || tag == "strong";
                        format.Italic |= tag == "i" || tag == "em";
                        format.Underline |= tag == "u";
                        if (tag == "a" && attributes.TryGetValue("href", out var href))
                            format.Link = new HyperlinkInfo { NavigateUri = href, Target = attributes.TryGetValue("target", out var target) ? target : null, IsAnchor = href.StartsWith("#") };
                        if (tag == "font" && attributes.TryGetValue("face", out var face))
                            format.Family = new FontFamily(face);
                        if (tag == "font" && attributes.TryGetValue("color", out var colour) && TryColour(colour, out var fontColour))
                            format.Color = fontColour;
                        break;
                    case "img":
                        if (closing || !attributes.TryGetValue("src", out var src) || !Uri.TryCreate(src, UriKind.RelativeOrAbsolute, out var uri))
                            break;
                        CurrentParagraph().Inlines.Add(new ImageInline
                        {
                            UriSource = uri,
                            Width = attributes.TryGetValue("width", out var w) && double.TryParse(w.Replace("px", ""), NumberStyles.Float, CultureInfo.InvariantCulture, out var width) ? width : 0,
                            Height = attributes.TryGetValue("height", out var h) && double.TryParse(h.Replace("px", ""), NumberStyles.Float, CultureInfo.InvariantCulture, out var height) ? height : 0
                        });
                        break;
                }
            }
            if (section.Blocks.Count == 0)
                section.Blocks.Add(new Paragraph());
            return document;
        }

        private static void AddBlock(DocumentElement container, Block block)
        {
            switch (container)
            {
                case Section section: section.Blocks.Add(block); break;
                case TableCell cell: cell.Blocks.Add(block); break;
                case TableRow row:
                    var newCell = new TableCell();
                    row.Cells.Add(newCell);
                    newCell.Blocks.Add(block);
                    break;
                case Table table:
                    var newRow = new TableRow();
                    table.Rows.Add(newRow);
                    AddBlock(newRow, block);
                    break;
            }
        }

        private static void PopFormat(Stack<(string Tag, Format Format)> formats, string tag, ref Format format)
        {
            if (!formats.Any(f => f.Tag == tag))
                return;
            while (formats.Count > 0)
            {
                var (popped, previous) = formats.Pop();
                format = previous;
                if (popped == tag)
                    return;
            }
        }

        private Span MakeSpan(RadDocument document, string text, Format format)
        {
            var family = format.Family ?? (ImportSettings.UseDefaultStylesheetForFontProperties
                ? document.StyleRepository[RadDocumentDefaultStyles.NormalWebStyleName]?.SpanProperties.FontFamily : null);
            var span = new Span(text)
            {
                FontWeight = format.Bold ? FontWeights.Bold : FontWeights.Normal,
                FontStyle = format.Italic ? FontStyles.Italic : FontStyles.Normal,
                Underline = format.Underline || format.Link != null,
                FontFamily = family,
                ForeColor = format.Color,
                HyperlinkInfo = format.Link
            };
            if (format.Size.HasValue)
                span.FontSize = format.Size.Value;
            return span;
        }

        private static RadTextAlignment Alignment(Dictionary<string, string> attributes, RadTextAlignment current)
        {
            var value = attributes.TryGetValue("align", out var align) ? align : StyleValue(attributes, "text-align");
            switch (value?.ToLowerInvariant())
            {
                case "center": return RadTextAlignment.Center;
                case "right": return RadTextAlignment.Right;
                case "justify": return RadTextAlignment.Justify;
                case "left": return RadTextAlignment.Left;
                default: return current;
            }
        }

        private static string StyleValue(Dictionary<string, string> attributes, string name)
        {
            if (!attributes.TryGetValue("style", out var style))
                return null;
            var match = Regex.Match(style, @"(?:^|;)\s*" + name + @"\s*:\s*([^;]+)", RegexOptions.IgnoreCase);
            return match.Success ? match.Groups[1].Value.Trim() : null;
        }

        private static Format ApplyStyle(Format format, Dictionary<string, string> attributes)
        {
            var weight = StyleValue(attributes, "font-weight");
            if (weight != null)
                format.Bold = weight == "bold" || weight == "bolder" || int.TryParse(weight, out var number) && number >= 600;
            if (StyleValue(attributes, "font-style") is string style)
                format.Italic = style == "italic";
            if (StyleValue(attributes, "text-decoration") is string decoration)
                format.Underline = decoration.Contains("underline");
            if (StyleValue(attributes, "font-family") is string family)
                format.Family = new FontFamily(family.Trim('\'', '"'));
            if (StyleValue(attributes, "color") is string colour && TryColour(colour, out var parsed))
                format.Color = parsed;
            var size = Regex.Match(StyleValue(attributes, "font-size") ?? string.Empty, @"^([\d.]+)\s*(pt|px)?$");
            if (size.Success)
            {
                var value = double.Parse(size.Groups[1].Value, CultureInfo.InvariantCulture);
                format.Size = size.Groups[2].Value == "pt" ? Unit.PointToDip(value) : value;
            }
            return format;
        }

        private static bool TryColour(string text, out Color colour)
        {
            try
            {
                colour = (Color)ColorConverter.ConvertFromString(text.Trim());
                return true;
            }
            catch (FormatException)
            {
                colour = Colors.Black;
                return false;
            }
        }

        public override string Export(RadDocument document)
        {
            var html = new StringBuilder();
            foreach (var block in document.Sections.SelectMany(s => s.Blocks))
                WriteBlock(html, block);
            if (ExportSettings.DocumentExportLevel == DocumentExportLevel.Fragment)
                return html.ToString();
            var css = new StringBuilder();
            // Only each style's font family and font size reach the CSS here. Telerik's export
            // writes the styles' other properties into the CSS classes as well.
            if (ExportSettings.StyleRepositoryExportMode == StyleRepositoryExportMode.ExportStylesAsCss)
                foreach (var style in document.StyleRepository.Where(s => s.SpanProperties.FontFamily != null || s.SpanProperties.FontSize != null))
                    css.Append('.').Append(style.Name).Append(" { ").Append(Css(style.SpanProperties.FontFamily, style.SpanProperties.FontSize, null, null, null, false, null)).Append("}\n");
            return "<!DOCTYPE html><html><head><meta charset=\"utf-8\" />" + (css.Length > 0 ? "<style>" + css + "</style>" : string.Empty)
                   + "</head><body>" + html + "</body></html>";
        }

        private void WriteBlock(StringBuilder html, Block block)
        {
            if (block is Table table)
            {
                html.Append("<table>");
                foreach (var row in table.Rows)
                {
                    html.Append("<tr>");
                    foreach (var cell in row.Cells)
                    {
                        var tag = cell.IsHeader ? "th" : "td";
                        html.Append('<').Append(tag).Append(cell.ColumnSpan > 1 ? " colspan=\"" + cell.ColumnSpan + "\"" : string.Empty)
                            .Append(cell.Borders.Style == BorderStyle.None ? " style=\"border: none;\"" : string.Empty).Append('>');
                        foreach (var inner in cell.Blocks)
                            WriteBlock(html, inner);
                        html.Append("</").Append(tag).Append('>');
                    }
                    html.Append("</tr>");
                }
                html.Append("</table>");
                return;
            }
            var paragraph = (Paragraph)block;
            var heading = ExportSettings.ExportHeadingsAsTags && paragraph.StyleName != null && Regex.IsMatch(paragraph.StyleName, "^Heading[1-6]$")
                ? "h" + paragraph.StyleName.Substring(7) : "p";
            html.Append('<').Append(heading);
            if (paragraph.TextAlignment != RadTextAlignment.Left)
                html.Append(" style=\"text-align: ").Append(paragraph.TextAlignment.ToString().ToLowerInvariant()).Append(";\"");
            else if (ExportSettings.StylesExportMode == StylesExportMode.Classes && ExportSettings.StyleRepositoryExportMode == StyleRepositoryExportMode.ExportStylesAsCss && paragraph.StyleName != null)
                html.Append(" class=\"").Append(paragraph.StyleName).Append('"');
            html.Append('>');
            var fieldDepth = 0;
            foreach (var inline in paragraph.Inlines)
            {
                switch (inline)
                {
                    case FieldRangeStart start when start.Field != null:
                        html.Append(WebUtility.HtmlEncode(start.Field.GetResultText(start)));
                        fieldDepth++;
                        break;
                    case FieldRangeEnd _:
                        fieldDepth = Math.Max(0, fieldDepth - 1);
                        break;
                    case Span span when fieldDepth == 0:
                        WriteSpan(html, span, heading != "p");
                        break;
                    // Only images that have a UriSource are written, as a link to that URI.
                    // Telerik's HTML export can also write an image's own data, so images with no
                    // source URI are not lost there.
                    case ImageInline image when fieldDepth == 0 && image.UriSource != null:
                        html.Append("<img src=\"").Append(WebUtility.HtmlEncode(image.UriSource.OriginalString)).Append('"')
                            .Append(image.Width > 0 ? " width=\"" + image.Width.ToString(CultureInfo.InvariantCulture) + "\"" : string.Empty)
                            .Append(image.Height > 0 ? " height=\"" + image.Height.ToString(CultureInfo.InvariantCulture) + "\"" : string.Empty).Append(" />");
                        break;
                }
            }
            if (paragraph.Inlines.Count == 0)
                html.Append("&nbsp;");
            html.Append("</").Append(heading).Append('>');
        }

        private void WriteSpan(StringBuilder html, Span span, bool inHeading)
        {
            var text = WebUtility.HtmlEncode(span.Text ?? string.Empty).Replace("\n", "<br />");
            var bold = span.FontWeight.ToOpenTypeWeight() >= 600 && !inHeading;
            var italic = span.FontStyle == FontStyles.Italic;
            var tags = new List<string>();
            if (ExportSettings.ExportFontStylesAsTags)
            {
                if (bold) tags.Add("strong");
                if (italic) tags.Add("em");
                if (span.Underline && span.HyperlinkInfo == null) tags.Add("u");
            }
            var css = Css(span.FontFamily, span.FontSize == Unit.PointToDip(11) && ExportSettings.SpanExportMode == SpanExportMode.DefaultBehavior ? null : span.FontSize,
                span.ForeColor, ExportSettings.ExportFontStylesAsTags ? null : bold, ExportSettings.ExportFontStylesAsTags ? null : italic,
                !ExportSettings.ExportFontStylesAsTags && span.Underline && span.HyperlinkInfo == null, null);
            if (span.HyperlinkInfo != null)
                html.Append("<a href=\"").Append(WebUtility.HtmlEncode(span.HyperlinkInfo.NavigateUri)).Append('"')
                    .Append(span.HyperlinkInfo.Target != null ? " target=\"" + WebUtility.HtmlEncode(span.HyperlinkInfo.Target) + "\"" : string.Empty).Append('>');
            foreach (var tag in tags)
                html.Append('<').Append(tag).Append('>');
            if (css.Length > 0 || ExportSettings.SpanExportMode == SpanExportMode.AlwaysExport)
                html.Append("<span").Append(css.Length > 0 ? " style=\"" + css.Trim() + "\"" : string.Empty).Append('>').Append(text).Append("</span>");
            else
                html.Append(text);
            foreach (var tag in Enumerable.Reverse(tags))
                html.Append("</").Append(tag).Append('>');
            if (span.HyperlinkInfo != null)
                html.Append("</a>");
        }

        private static string Css(FontFamily family, double? size, Color? colour, bool? bold, bool? italic, bool underline, string extra)
        {
            var css = new StringBuilder();
            if (family != null) css.Append("font-family: '").Append(family.Source).Append("'; ");
            if (size.HasValue) css.Append("font-size: ").Append(Unit.DipToPoint(size.Value).ToString("0.##", CultureInfo.InvariantCulture)).Append("pt; ");
            if (colour.HasValue) css.Append("color: #").Append(colour.Value.R.ToString("X2")).Append(colour.Value.G.ToString("X2")).Append(colour.Value.B.ToString("X2")).Append("; ");
            if (bold == true) css.Append("font-weight: bold; ");
            if (italic == true) css.Append("font-style: italic; ");
            if (underline) css.Append("text-decoration: underline; ");
            return css.Append(extra).ToString();
        }
    }

    /// <summary>
    /// Binds HTML to a rich text box: setting Html imports it into RichTextBox's document; each edit in the box
    /// exports the document back to Html (so a two-way binding on Html sees the edited text).
    /// </summary>
    public class HtmlDataProvider : FrameworkElement
    {
        public static readonly DependencyProperty HtmlProperty = DependencyProperty.Register(nameof(Html), typeof(string), typeof(HtmlDataProvider),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((HtmlDataProvider)d).OnHtmlChanged()));

        public static readonly DependencyProperty RichTextBoxProperty = DependencyProperty.Register(nameof(RichTextBox), typeof(RadRichTextBox), typeof(HtmlDataProvider),
            new PropertyMetadata(null, (d, e) => ((HtmlDataProvider)d).OnRichTextBoxChanged((RadRichTextBox)e.OldValue)));

        private bool _updating;

        public HtmlDataProvider()
        {
            Visibility = Visibility.Collapsed;
        }

        public string Html { get => (string)GetValue(HtmlProperty); set => SetValue(HtmlProperty, value); }
        public RadRichTextBox RichTextBox { get => (RadRichTextBox)GetValue(RichTextBoxProperty); set => SetValue(RichTextBoxProperty, value); }

        /// <summary>The provider used both ways: the one registered for .html, else a new one.</summary>
        public HtmlFormatProvider FormatProvider => DocumentFormatProvidersManager.GetProviderByExtension("html") as HtmlFormatProvider ?? new HtmlFormatProvider();

        private void OnRichTextBoxChanged(RadRichTextBox old)
        {
            if (old != null)
                old.DocumentContentChanged -= OnDocumentContentChanged;
            if (RichTextBox != null)
                RichTextBox.DocumentContentChanged += OnDocumentContentChanged;
            OnHtmlChanged();
        }

        private void OnHtmlChanged()
        {
            if (_updating || RichTextBox == null)
                return;
            _updating = true;
            RichTextBox.Document = FormatProvider.Import(Html ?? string.Empty);
            _updating = false;
        }

        private void OnDocumentContentChanged(object sender, EventArgs e)
        {
            if (_updating)
                return;
            _updating = true;
            SetCurrentValue(HtmlProperty, FormatProvider.Export(RichTextBox.Document));
            _updating = false;
        }
    }
}
