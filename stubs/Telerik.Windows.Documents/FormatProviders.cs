// Stand-in for Telerik UI for WPF (Telerik.Windows.Documents.dll and the Telerik.Windows.Documents.FormatProviders.*
// assemblies): the format providers that turn the document model to and from HTML and plain text (and out to RTF),
// and the manager that finds a provider by file extension.
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using Telerik.Windows.Documents.Model;

namespace Telerik.Windows.Documents.FormatProviders
{
    public interface IDocumentFormatProvider
    {
        string Name { get; }
        IEnumerable<string> SupportedExtensions { get; }
        bool CanImport { get; }
        bool CanExport { get; }
        RadDocument Import(Stream input);
        void Export(RadDocument document, Stream output);
    }

    public interface ITextBasedDocumentFormatProvider : IDocumentFormatProvider
    {
        RadDocument Import(string input);
        string Export(RadDocument document);
    }

    /// <summary>A provider that works on text; the stream forms read and write it as UTF-8.</summary>
    public abstract class TextBasedFormatProviderBase : ITextBasedDocumentFormatProvider
    {
        public abstract string Name { get; }
        public abstract IEnumerable<string> SupportedExtensions { get; }
        public virtual bool CanImport => true;
        public bool CanExport => true;

        public abstract RadDocument Import(string input);
        public abstract string Export(RadDocument document);

        public RadDocument Import(Stream input)
        {
            using (var reader = new StreamReader(input, Encoding.UTF8, true, 4096, true))
                return Import(reader.ReadToEnd());
        }

        public void Export(RadDocument document, Stream output)
        {
            var bytes = Encoding.UTF8.GetBytes(Export(document));
            output.Write(bytes, 0, bytes.Length);
        }
    }

    /// <summary>
    /// The registered providers. With AutomaticallyLoadFormatProviders on, the providers exported by
    /// RadCompositionInitializer.Catalog are added on first use.
    /// </summary>
    public static class DocumentFormatProvidersManager
    {
        private static readonly List<IDocumentFormatProvider> Providers = new List<IDocumentFormatProvider>();
        private static bool _loaded;

        public static bool AutomaticallyLoadFormatProviders { get; set; } = true;

        public static IEnumerable<IDocumentFormatProvider> FormatProviders
        {
            get
            {
                LoadFromCatalog();
                return Providers.ToList();
            }
        }

        /// <summary>A provider registered again replaces the earlier one of the same type.</summary>
        public static void RegisterFormatProvider(IDocumentFormatProvider provider)
        {
            Providers.RemoveAll(p => p.GetType() == provider.GetType());
            Providers.Add(provider);
        }

        /// <summary>The latest registered provider for the extension (with or without the dot), or null.</summary>
        public static IDocumentFormatProvider GetProviderByExtension(string extension)
        {
            var wanted = "." + (extension ?? string.Empty).TrimStart('.');
            return FormatProviders.LastOrDefault(p => p.SupportedExtensions.Any(e => string.Equals(e, wanted, StringComparison.OrdinalIgnoreCase)));
        }

        private static void LoadFromCatalog()
        {
            if (_loaded || !AutomaticallyLoadFormatProviders || UI.Extensibility.RadCompositionInitializer.Catalog == null)
                return;
            _loaded = true;
            using (var container = new CompositionContainer(UI.Extensibility.RadCompositionInitializer.Catalog))
                foreach (var provider in container.GetExportedValues<IDocumentFormatProvider>())
                    if (Providers.All(p => p.GetType() != provider.GetType()))
                        Providers.Add(provider);
        }
    }
}

namespace Telerik.Windows.Documents.FormatProviders.Txt
{
    /// <summary>Plain text: one paragraph a line; tables come out as tab-separated lines.</summary>
    [Export(typeof(IDocumentFormatProvider))]
    public class TxtFormatProvider : TextBasedFormatProviderBase
    {
        public override string Name => "TxtFormatProvider";
        public override IEnumerable<string> SupportedExtensions => new[] { ".txt" };

        public override RadDocument Import(string input)
        {
            var document = new RadDocument();
            var section = new Section();
            foreach (var line in (input ?? string.Empty).Replace("\r\n", "\n").Split('\n'))
            {
                var paragraph = new Paragraph();
                if (line.Length > 0)
                    paragraph.Inlines.Add(new Span(line));
                section.Blocks.Add(paragraph);
            }
            document.Sections.Add(section);
            return document;
        }

        public override string Export(RadDocument document) => document.GetText();
    }
}

namespace Telerik.Windows.Documents.FormatProviders.Rtf
{
    /// <summary>Writes RTF (paragraphs, bold/italic/underline, font sizes, tables as rows of cells); reads its text.</summary>
    [Export(typeof(IDocumentFormatProvider))]
    public class RtfFormatProvider : TextBasedFormatProviderBase
    {
        public override string Name => "RtfFormatProvider";
        public override IEnumerable<string> SupportedExtensions => new[] { ".rtf" };

        public override RadDocument Import(string input)
        {
            // Drops groups that hold no body text (font and colour tables etc.), control words and braces.
            // Line breaks in RTF source mean nothing; \par, \row and \cell mark the text's own breaks.
            var text = (input ?? string.Empty).Replace("\r", string.Empty).Replace("\n", string.Empty);
            text = System.Text.RegularExpressions.Regex.Replace(text, @"\{\\(fonttbl|colortbl|stylesheet|info|\*)[^{}]*(\{[^{}]*\}[^{}]*)*\}", string.Empty);
            text = System.Text.RegularExpressions.Regex.Replace(text, @"\\cell\b ?\\row\b ?", "\n");
            text = System.Text.RegularExpressions.Regex.Replace(text, @"\\(par|row|line)\b ?", "\n");
            text = System.Text.RegularExpressions.Regex.Replace(text, @"\\cell\b ?", "\t");
            text = System.Text.RegularExpressions.Regex.Replace(text, @"\\'([0-9a-fA-F]{2})", m => ((char)Convert.ToInt32(m.Groups[1].Value, 16)).ToString());
            text = System.Text.RegularExpressions.Regex.Replace(text, @"\\u(-?\d+)\??", m => ((char)(short)int.Parse(m.Groups[1].Value, CultureInfo.InvariantCulture)).ToString());
            text = System.Text.RegularExpressions.Regex.Replace(text, @"\\[a-zA-Z]+-?\d* ?|[{}\r]", string.Empty).Replace("\\\\", "\\");
            // What comes back is plain text in one paragraph a line, with table cells as
            // tab-separated text. Telerik's RTF import rebuilds formatting, tables and images in
            // the document model instead.
            return new Txt.TxtFormatProvider().Import(text.Trim('\n'));
        }

        public override string Export(RadDocument document)
        {
            // Every span is written in the single Arial entry of this font table and with no
            // colour. Telerik's RTF export lists the fonts and colours the document uses.
            var rtf = new StringBuilder(@"{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}");
            foreach (var block in document.Sections.SelectMany(s => s.Blocks))
                WriteBlock(rtf, block);
            return rtf.Append('}').ToString();
        }

        private static void WriteBlock(StringBuilder rtf, Block block)
        {
            if (block is Table table)
            {
                foreach (var row in table.Rows)
                {
                    rtf.Append(@"\trowd");
                    for (var i = 1; i <= row.Cells.Count; i++)
                        rtf.Append(@"\cellx").Append(i * 2000);
                    foreach (var cell in row.Cells)
                        rtf.Append(@"\intbl ").Append(Escape(cell.GetText())).Append(@"\cell");
                    rtf.Append(@"\row").AppendLine();
                }
                return;
            }
            var paragraph = (Paragraph)block;
            rtf.Append(@"\pard").Append(paragraph.TextAlignment == RadTextAlignment.Center ? @"\qc" : paragraph.TextAlignment == RadTextAlignment.Right ? @"\qr" : paragraph.TextAlignment == RadTextAlignment.Justify ? @"\qj" : @"\ql").Append(' ');
            foreach (var inline in paragraph.Inlines)
            {
                // Images and any other non-span inlines are left out of the RTF here, whereas
                // Telerik's RTF export writes images too.
                if (!(inline is Span span))
                    continue;
                rtf.Append('{').Append(@"\fs").Append((int)Math.Round(Unit.DipToPoint(span.FontSize) * 2));
                if (span.FontWeight.ToOpenTypeWeight() >= 600) rtf.Append(@"\b");
                if (span.FontStyle == System.Windows.FontStyles.Italic) rtf.Append(@"\i");
                if (span.Underline) rtf.Append(@"\ul");
                rtf.Append(' ').Append(Escape(span.Text)).Append('}');
            }
            rtf.Append(@"\par").AppendLine();
        }

        private static string Escape(string text)
        {
            var escaped = new StringBuilder();
            foreach (var c in text ?? string.Empty)
            {
                if (c == '\\' || c == '{' || c == '}') escaped.Append('\\').Append(c);
                else if (c == '\n') escaped.Append(@"\line ");
                else if (c > 127) escaped.Append(@"\u").Append((short)c).Append('?');
                else escaped.Append(c);
            }
            return escaped.ToString();
        }
    }
}
