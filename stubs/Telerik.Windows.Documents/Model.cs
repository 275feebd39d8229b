// Stand-in for Telerik UI for WPF (Telerik.Windows.Documents.dll): the rich-text document model, as far as
// Pelviria's callers build and walk it: a document of sections holding paragraphs and tables, paragraphs holding
// spans, images and page/number-of-pages fields, footers, and the default styles.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using Telerik.Windows.Documents.Layout;
using Telerik.Windows.Documents.Model.Styles;

namespace Telerik.Windows.Documents.Layout
{
    /// <summary>Page margins in DIPs.</summary>
    public struct Padding
    {
        public Padding(int all) : this(all, all, all, all)
        {
        }

        public Padding(int left, int top, int right, int bottom)
        {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }

        public int Left { get; }
        public int Top { get; }
        public int Right { get; }
        public int Bottom { get; }
    }
}

namespace Telerik.Windows.Documents.Model
{
    public enum RadTextAlignment { Left, Center, Right, Justify }

    public enum HeaderFooterType { Default, First, Even }

    public enum FieldDisplayMode { Code, Result, DisplayName }

    public enum BorderStyle { None, Single, Dotted, Dashed, Double }

    public enum PaperTypes { A3, A4, A5, Letter, Legal }

    public static class Unit
    {
        public static double PointToDip(double points) => points * 96 / 72;
        public static double DipToPoint(double dips) => dips * 72 / 96;
    }

    public static class PaperTypeConverter
    {
        /// <summary>The paper's portrait size in DIPs (1/96 inch).</summary>
        public static Size ToSize(PaperTypes type)
        {
            double Mm(double mm) => mm * 96 / 25.4;
            switch (type)
            {
                case PaperTypes.A3: return new Size(Mm(297), Mm(420));
                case PaperTypes.A5: return new Size(Mm(148), Mm(210));
                case PaperTypes.Letter: return new Size(8.5 * 96, 11 * 96);
                case PaperTypes.Legal: return new Size(8.5 * 96, 14 * 96);
                default: return new Size(Mm(210), Mm(297));
            }
        }
    }

    /// <summary>An element's children; adding sets the child's Parent.</summary>
    public class DocumentElementCollection : Collection<DocumentElement>
    {
        private readonly DocumentElement _owner;

        internal DocumentElementCollection(DocumentElement owner) => _owner = owner;

        protected override void InsertItem(int index, DocumentElement item)
        {
            item.Parent = _owner;
            base.InsertItem(index, item);
        }

        protected override void SetItem(int index, DocumentElement item)
        {
            item.Parent = _owner;
            base.SetItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            this[index].Parent = null;
            base.RemoveItem(index);
        }
    }

    /// <summary>The children of one kind (sections, blocks, inlines, rows, cells) of an element.</summary>
    public class DocumentElementCollection<T> : IEnumerable<T> where T : DocumentElement
    {
        private readonly DocumentElement _owner;

        internal DocumentElementCollection(DocumentElement owner) => _owner = owner;

        public int Count => _owner.Children.Count;
        public T First => (T)_owner.Children.FirstOrDefault();
        public T Last => (T)_owner.Children.LastOrDefault();
        public T this[int index] => (T)_owner.Children[index];

        public void Add(T item) => _owner.Children.Add(item);
        public void AddAfter(T existing, T item) => _owner.Children.Insert(_owner.Children.IndexOf(existing) + 1, item);
        public bool Remove(T item) => _owner.Children.Remove(item);
        public void Clear() => _owner.Children.Clear();

        public IEnumerator<T> GetEnumerator()
        {
            // Enumerates the live list: changing it while enumerating throws, as for any .NET collection.
            foreach (var child in _owner.Children)
                yield return (T)child;
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class DocumentElement
    {
        protected DocumentElement()
        {
            Children = new DocumentElementCollection(this);
        }

        public DocumentElement Parent { get; internal set; }

        public DocumentElementCollection Children { get; }

        public string StyleName { get; set; }

        /// <summary>Every descendant of type T, depth first, in document order.</summary>
        public IEnumerable<T> EnumerateChildrenOfType<T>() where T : DocumentElement
        {
            foreach (var child in Children.ToList())
            {
                if (child is T match)
                    yield return match;
                foreach (var descendant in child.EnumerateChildrenOfType<T>())
                    yield return descendant;
            }
        }

        public RadDocument Document
        {
            get
            {
                var element = this;
                while (element.Parent != null)
                    element = element.Parent;
                return element as RadDocument;
            }
        }
    }

    public class RadDocument : DocumentElement
    {
        public RadDocument()
        {
            Sections = new DocumentElementCollection<Section>(this);
        }

        public DocumentElementCollection<Section> Sections { get; }
        public StyleRepository StyleRepository { get; } = new StyleRepository();
        public PageOrientation SectionDefaultPageOrientation { get; set; }
        public Padding SectionDefaultPageMargin { get; set; } = new Padding(96);
        public Size SectionDefaultPageSize { get; set; } = PaperTypeConverter.ToSize(PaperTypes.A4);
        public FieldDisplayMode FieldsDisplayMode { get; set; } = FieldDisplayMode.Result;

        /// <summary>The document's text, paragraphs on their own lines and table cells split by tabs.</summary>
        public string GetText() => string.Join(Environment.NewLine, Sections.SelectMany(s => s.Blocks).Select(b => b.GetText()));
    }

    public class Section : DocumentElement
    {
        public Section()
        {
            Blocks = new DocumentElementCollection<Block>(this);
        }

        public DocumentElementCollection<Block> Blocks { get; }
        public PageOrientation? PageOrientation { get; set; }
        public Padding? PageMargin { get; set; }
        public Size? PageSize { get; set; }
        public HeadersFooters<Header> Headers { get; } = new HeadersFooters<Header>();
        public HeadersFooters<Footer> Footers { get; } = new HeadersFooters<Footer>();

        public PageOrientation ActualPageOrientation => PageOrientation ?? Document?.SectionDefaultPageOrientation ?? Model.PageOrientation.Portrait;

        /// <summary>The page size with the orientation applied (landscape swaps width and height).</summary>
        public Size ActualPageSize
        {
            get
            {
                var size = PageSize ?? Document?.SectionDefaultPageSize ?? PaperTypeConverter.ToSize(PaperTypes.A4);
                var landscape = ActualPageOrientation == Model.PageOrientation.Landscape || ActualPageOrientation == Model.PageOrientation.Rotate270;
                return landscape == size.Width < size.Height ? new Size(size.Height, size.Width) : size;
            }
        }

        public Padding ActualPageMargin => PageMargin ?? Document?.SectionDefaultPageMargin ?? new Padding(96);
    }

    public class HeadersFooters<T> where T : HeaderFooterBase
    {
        private readonly Dictionary<HeaderFooterType, T> _items = new Dictionary<HeaderFooterType, T>();

        public T this[HeaderFooterType type]
        {
            get => _items.TryGetValue(type, out var item) ? item : null;
            set => _items[type] = value;
        }

        public T Default { get => this[HeaderFooterType.Default]; set => this[HeaderFooterType.Default] = value; }
        public T First { get => this[HeaderFooterType.First]; set => this[HeaderFooterType.First] = value; }
    }

    public abstract class HeaderFooterBase
    {
        public RadDocument Body { get; set; }
        public bool IsLinkedToPrevious { get; set; } = true;
    }

    public class Header : HeaderFooterBase
    {
    }

    public class Footer : HeaderFooterBase
    {
    }

    public abstract class Block : DocumentElement
    {
        internal abstract string GetText();
    }

    public class Paragraph : Block
    {
        public Paragraph()
        {
            Inlines = new DocumentElementCollection<Inline>(this);
        }

        public DocumentElementCollection<Inline> Inlines { get; }
        public RadTextAlignment TextAlignment { get; set; }

        internal override string GetText()
        {
            var text = new System.Text.StringBuilder();
            var skip = 0;
            foreach (var inline in Inlines)
            {
                if (inline is FieldRangeStart start && start.Field != null && Document?.FieldsDisplayMode != FieldDisplayMode.Code)
                {
                    text.Append(start.Field.GetResultText(start));
                    skip++;
                    continue;
                }
                if (inline is FieldRangeEnd)
                {
                    skip = Math.Max(0, skip - 1);
                    continue;
                }
                if (skip == 0)
                    text.Append(inline.GetText());
            }
            return text.ToString();
        }
    }

    public class TableCellBorders
    {
        public TableCellBorders()
        {
        }

        public TableCellBorders(BorderStyle style, Color color)
        {
            Style = style;
            Color = color;
        }

        public BorderStyle Style { get; } = BorderStyle.Single;
        public Color Color { get; } = Colors.Black;
    }

    public class Table : Block
    {
        public Table()
        {
            Rows = new DocumentElementCollection<TableRow>(this);
        }

        public DocumentElementCollection<TableRow> Rows { get; }

        internal override string GetText() => string.Join(Environment.NewLine, Rows.Select(r => string.Join("\t", r.Cells.Select(c => c.GetText()))));
    }

    public class TableRow : DocumentElement
    {
        public TableRow()
        {
            Cells = new DocumentElementCollection<TableCell>(this);
        }

        public DocumentElementCollection<TableCell> Cells { get; }
    }

    public class TableCell : DocumentElement
    {
        public TableCell()
        {
            Blocks = new DocumentElementCollection<Block>(this);
        }

        public DocumentElementCollection<Block> Blocks { get; }
        public TableCellBorders Borders { get; set; } = new TableCellBorders();
        public int ColumnSpan { get; set; } = 1;
        public bool IsHeader { get; set; }

        internal string GetText() => string.Join(" ", Blocks.Select(b => b.GetText()));
    }

    public abstract class Inline : DocumentElement
    {
        internal virtual string GetText() => string.Empty;
    }

    public class Span : Inline
    {
        public Span()
        {
        }

        public Span(string text) => Text = text;

        public string Text { get; set; }
        public double FontSize { get; set; } = Unit.PointToDip(11);
        public FontWeight FontWeight { get; set; } = FontWeights.Normal;
        public FontStyle FontStyle { get; set; } = FontStyles.Normal;
        public FontFamily FontFamily { get; set; }
        public bool Underline { get; set; }
        public Color? ForeColor { get; set; }
        public HyperlinkInfo HyperlinkInfo { get; set; }

        internal override string GetText() => Text ?? string.Empty;
    }

    public class ImageInline : Inline
    {
        public Uri UriSource { get; set; }
        public double Width { get; set; }
        public double Height { get; set; }
    }

    public class FloatingImageBlock : Inline
    {
        public ImageInline ImageInline { get; set; } = new ImageInline();
    }

    public class HyperlinkInfo
    {
        public string NavigateUri { get; set; }
        public string Target { get; set; }
        public bool IsAnchor { get; set; }
    }

    /// <summary>A field's text is worked out from where it stands in the document.</summary>
    public abstract class Field
    {
        public abstract string GetResultText(FieldRangeStart position);
    }

    /// <summary>The number of the page the field stands on (1 until the document is laid out in pages).</summary>
    public class PageField : Field
    {
        /// <summary>
        /// In this stub a page field shows the PageNumber set on its FieldRangeStart, or 1 when
        /// that is unset, and RadRichTextBox never sets PageNumber, so drawn page fields read 1.
        /// Telerik's paged layout gives each page its own number.
        /// </summary>
        public override string GetResultText(FieldRangeStart position) => (position.PageNumber ?? 1).ToString();
    }

    /// <summary>The document's page count, once laid out in pages.</summary>
    public class NumPagesField : Field
    {
        public override string GetResultText(FieldRangeStart position) => (position.PageCount ?? 1).ToString();
    }

    public class FieldRangeStart : Inline
    {
        public Field Field { get; set; }
        public FieldRangeEnd End { get; set; }

        /// <summary>Set by layout (printing or export) for the page being drawn.</summary>
        public int? PageNumber { get; set; }
        public int? PageCount { get; set; }
    }

    public class FieldRangeEnd : Inline
    {
    }

    /// <summary>A piece of a document (e.g. from the clipboard), to insert into another.</summary>
    public class DocumentFragment
    {
        private readonly RadDocument _document;

        public DocumentFragment(RadDocument document) => _document = document;

        public RadDocument ToDocument() => _document;
    }
}

namespace Telerik.Windows.Documents.Model.Styles
{
    public class SpanProperties
    {
        public FontFamily FontFamily { get; set; }
        public double? FontSize { get; set; }
        public FontWeight? FontWeight { get; set; }
        public Color? ForeColor { get; set; }
    }

    public class StyleDefinition
    {
        public StyleDefinition(string name) => Name = name;

        public string Name { get; }
        public string DisplayName { get; set; }
        public bool IsCustom { get; set; }
        public bool IsPrimary { get; set; } = true;
        public SpanProperties SpanProperties { get; } = new SpanProperties();
    }

    public static class RadDocumentDefaultStyles
    {
        public const string NormalStyleName = "Normal";
        public const string NormalWebStyleName = "NormalWeb";
        public const string HyperlinkStyleName = "Hyperlink";
        public const string TableNormalStyleName = "TableNormal";
        public const string PlainTable1StyleName = "PlainTable1";

        public static string GetHeadingStyleNameByIndex(int index) => "Heading" + index;
    }

    /// <summary>A document's styles by name; a new repository holds the default styles.</summary>
    public class StyleRepository : IEnumerable<StyleDefinition>
    {
        private readonly Dictionary<string, StyleDefinition> _styles = new Dictionary<string, StyleDefinition>(StringComparer.OrdinalIgnoreCase);

        public StyleRepository()
        {
            foreach (var name in new[] { RadDocumentDefaultStyles.NormalStyleName, RadDocumentDefaultStyles.NormalWebStyleName,
                         RadDocumentDefaultStyles.HyperlinkStyleName, RadDocumentDefaultStyles.TableNormalStyleName, RadDocumentDefaultStyles.PlainTable1StyleName }
                         .Concat(Enumerable.Range(1, 6).Select(RadDocumentDefaultStyles.GetHeadingStyleNameByIndex)))
                Add(new StyleDefinition(name));
        }

        public StyleDefinition this[string name] => _styles.TryGetValue(name, out var style) ? style : null;

        public void Add(StyleDefinition style) => _styles[style.Name] = style;

        public bool Contains(string name) => _styles.ContainsKey(name);

        public IEnumerator<StyleDefinition> GetEnumerator() => _styles.Values.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
