// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.SyntaxEditor.dll, Telerik.Windows.SyntaxEditor.Core.dll):
// RadSyntaxEditor as a plain-text editor over a TextDocument, with a line-number margin, a caret position callers can
// move, and taggers that find bracket folding regions and JavaScript classifications. Written from Pelviria's callers.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Telerik.Windows.Controls.SyntaxEditor.Taggers;
using Telerik.Windows.Controls.SyntaxEditor.UI;
using Telerik.Windows.SyntaxEditor.Core.Editor;
using Telerik.Windows.SyntaxEditor.Core.Tagging;
using Telerik.Windows.SyntaxEditor.Core.Text;

namespace Telerik.Windows.SyntaxEditor.Core.Text
{
    /// <summary>An immutable copy of a document's text.</summary>
    public class TextSnapshot
    {
        private readonly string _text;

        internal TextSnapshot(TextDocument document, string text)
        {
            TextDocument = document;
            _text = text;
        }

        public TextDocument TextDocument { get; }
        public int Length => _text.Length;
        public int LineCount => _text.Count(c => c == '\n') + 1;

        public string GetText() => _text;

        public string GetText(int start, int length) => _text.Substring(start, length);
    }

    public class TextContentChangedEventArgs : EventArgs
    {
        public TextContentChangedEventArgs(TextSnapshot before, TextSnapshot after)
        {
            Before = before;
            After = after;
        }

        public TextSnapshot Before { get; }
        public TextSnapshot After { get; }
    }

    /// <summary>The text an editor shows; each change makes a new CurrentSnapshot and raises TextContentChanged.</summary>
    public class TextDocument
    {
        public TextDocument() : this(string.Empty)
        {
        }

        public TextDocument(string text)
        {
            CurrentSnapshot = new TextSnapshot(this, text ?? string.Empty);
        }

        public TextSnapshot CurrentSnapshot { get; private set; }

        public event EventHandler<TextContentChangedEventArgs> TextContentChanged;

        public void Replace(int position, int length, string text)
        {
            var before = CurrentSnapshot;
            var current = before.GetText();
            CurrentSnapshot = new TextSnapshot(this, current.Substring(0, position) + (text ?? string.Empty) + current.Substring(position + length));
            TextContentChanged?.Invoke(this, new TextContentChangedEventArgs(before, CurrentSnapshot));
        }
    }

    /// <summary>A place in the document, as an index into its text.</summary>
    public class CaretPosition
    {
        private readonly Func<TextDocument> _document;

        public CaretPosition(TextDocument document) : this(() => document)
        {
        }

        internal CaretPosition(Func<TextDocument> document, int index = 0)
        {
            _document = document;
            Index = index;
        }

        public int Index { get; private set; }

        public event EventHandler PositionChanged;

        public void MoveToPosition(CaretPosition position) => MoveToIndex(position?.Index ?? 0);

        public void MoveToIndex(int index)
        {
            var length = _document()?.CurrentSnapshot.Length ?? 0;
            Index = Math.Max(0, Math.Min(length, index));
            PositionChanged?.Invoke(this, EventArgs.Empty);
        }

        public void MoveToStartOfDocument() => MoveToIndex(0);

        public void MoveToEndOfDocument() => MoveToIndex(int.MaxValue);
    }
}

namespace Telerik.Windows.SyntaxEditor.Core.Editor
{
    public interface ITextDocumentEditor
    {
        TextDocument Document { get; }
        CaretPosition CaretPosition { get; }
        void Insert(string text);
    }
}

namespace Telerik.Windows.SyntaxEditor.Core.Tagging
{
    public interface ITag
    {
    }

    public class TagSpan<T> where T : ITag
    {
        public TagSpan(int start, int length, T tag)
        {
            Start = start;
            Length = length;
            Tag = tag;
        }

        public int Start { get; }
        public int Length { get; }
        public T Tag { get; }
    }

    public interface ITagger<T> where T : ITag
    {
        IEnumerable<TagSpan<T>> GetTags(TextSnapshot snapshot);
    }

    public class FoldingRegionTag : ITag
    {
    }

    public class ClassificationType
    {
        public ClassificationType(string name) => Name = name;
        public string Name { get; }
    }

    public static class ClassificationTypes
    {
        public static readonly ClassificationType Keyword = new ClassificationType("Keyword");
        public static readonly ClassificationType StringLiteral = new ClassificationType("StringLiteral");
        public static readonly ClassificationType Comment = new ClassificationType("Comment");
        public static readonly ClassificationType NumberLiteral = new ClassificationType("NumberLiteral");
    }

    public class ClassificationTag : ITag
    {
        public ClassificationTag(ClassificationType type) => ClassificationType = type;
        public ClassificationType ClassificationType { get; }
    }
}

namespace Telerik.Windows.Controls.SyntaxEditor.Taggers
{
    /// <summary>The taggers an editor holds, by the tag type they give.</summary>
    public class TaggersRegistry
    {
        private readonly List<object> _taggers = new List<object>();

        public void RegisterTagger<T>(ITagger<T> tagger) where T : ITag
        {
            if (!_taggers.Contains(tagger))
                _taggers.Add(tagger);
        }

        public IEnumerable<ITagger<T>> GetTaggers<T>() where T : ITag => _taggers.OfType<ITagger<T>>();
    }

    /// <summary>A folding region from each opening bracket to its matching closing one on a later line.</summary>
    public class BracketFoldingTagger : ITagger<FoldingRegionTag>
    {
        private const string Opening = "{([";
        private const string Closing = "})]";

        public BracketFoldingTagger(ITextDocumentEditor editor) => Editor = editor;

        public ITextDocumentEditor Editor { get; }

        public IEnumerable<TagSpan<FoldingRegionTag>> GetTags(TextSnapshot snapshot)
        {
            var text = snapshot.GetText();
            var open = new Stack<int>();
            var regions = new List<TagSpan<FoldingRegionTag>>();
            for (var i = 0; i < text.Length; i++)
            {
                if (Opening.IndexOf(text[i]) >= 0)
                    open.Push(i);
                else if (Closing.IndexOf(text[i]) >= 0 && open.Count > 0 && Opening[Closing.IndexOf(text[i])] == text[open.Peek()])
                {
                    var start = open.Pop();
                    if (text.IndexOf('\n', start, i - start) >= 0)
                        regions.Add(new TagSpan<FoldingRegionTag>(start, i - start + 1, new FoldingRegionTag()));
                }
            }
            return regions.OrderBy(r => r.Start);
        }
    }

    /// <summary>Classifies JavaScript keywords, string and number literals and comments.</summary>
    public class JavaScriptTagger : ITagger<ClassificationTag>
    {
        private static readonly Regex Tokens = new Regex(
            @"(?<comment>//[^\n]*|/\*.*?\*/)|(?<string>""(?:\\.|[^""\\])*""|'(?:\\.|[^'\\])*')|(?<number>\b\d+(?:\.\d+)?\b)|(?<keyword>\b(?:break|case|catch|const|continue|default|delete|do|else|false|finally|for|function|if|in|instanceof|let|new|null|return|switch|this|throw|true|try|typeof|undefined|var|void|while)\b)",
            RegexOptions.Singleline | RegexOptions.Compiled);

        public JavaScriptTagger(RadSyntaxEditor editor) => Editor = editor;

        public RadSyntaxEditor Editor { get; }

        public IEnumerable<TagSpan<ClassificationTag>> GetTags(TextSnapshot snapshot)
        {
            foreach (Match match in Tokens.Matches(snapshot.GetText()))
            {
                var type = match.Groups["comment"].Success ? ClassificationTypes.Comment
                    : match.Groups["string"].Success ? ClassificationTypes.StringLiteral
                    : match.Groups["number"].Success ? ClassificationTypes.NumberLiteral
                    : ClassificationTypes.Keyword;
                yield return new TagSpan<ClassificationTag>(match.Index, match.Length, new ClassificationTag(type));
            }
        }
    }
}

namespace Telerik.Windows.Controls.SyntaxEditor.UI
{
    /// <summary>The text area of the editor.</summary>
    public class SyntaxEditorPresenter : TextBox
    {
        internal SyntaxEditorPresenter(RadSyntaxEditor owner)
        {
            Owner = owner;
            AcceptsReturn = true;
            AcceptsTab = true;
            FontFamily = new FontFamily("Consolas");
            HorizontalScrollBarVisibility = ScrollBarVisibility.Auto;
            VerticalScrollBarVisibility = ScrollBarVisibility.Auto;
            BorderThickness = new Thickness(0);
        }

        public RadSyntaxEditor Owner { get; }

        /// <summary>The document position under a point of this presenter (the end of the text past the last character).</summary>
        public CaretPosition GetPositionFromViewPoint(Point point)
        {
            var index = GetCharacterIndexFromPoint(point, true);
            var position = new CaretPosition(Owner.Document);
            position.MoveToIndex(index < 0 ? Text.Length : index);
            return position;
        }
    }

    /// <summary>Shows the number of each line of the editor's text.</summary>
    public class LineNumberMargin : TextBlock
    {
        public LineNumberMargin()
        {
            FontFamily = new FontFamily("Consolas");
            Foreground = Brushes.Gray;
            Padding = new Thickness(4, 1, 6, 0);
            TextAlignment = TextAlignment.Right;
        }

        internal void Update(int lineCount) =>
            Text = string.Join("\n", Enumerable.Range(1, Math.Max(1, lineCount)));
    }

    /// <summary>The margins either side of the text; ScrollableLeft starts with the line numbers.</summary>
    public class SyntaxEditorMargins
    {
        public ObservableCollection<UIElement> ScrollableLeft { get; } = new ObservableCollection<UIElement>();
        public ObservableCollection<UIElement> ScrollableRight { get; } = new ObservableCollection<UIElement>();
    }
}

namespace Telerik.Windows.Controls
{
    /// <summary>
    /// A code editor: a text presenter over Document (kept in step both ways), margins, a caret and taggers.
    /// </summary>
    public class RadSyntaxEditor : Control, ITextDocumentEditor
    {
        public static readonly DependencyProperty DocumentProperty = DependencyProperty.Register(nameof(Document),
            typeof(TextDocument), typeof(RadSyntaxEditor), new PropertyMetadata(null, (d, e) => ((RadSyntaxEditor)d).OnDocumentChanged((TextDocument)e.OldValue)));

        public static readonly DependencyProperty IsReadOnlyProperty = DependencyProperty.Register(nameof(IsReadOnly),
            typeof(bool), typeof(RadSyntaxEditor), new PropertyMetadata(false, (d, e) => ((RadSyntaxEditor)d).EditorPresenter.IsReadOnly = (bool)e.NewValue));

        private readonly LineNumberMargin _lineNumbers = new LineNumberMargin();
        private bool _syncing;

        public RadSyntaxEditor()
        {
            EditorPresenter = new SyntaxEditorPresenter(this);
            Margins.ScrollableLeft.Add(_lineNumbers);
            CaretPosition = new CaretPosition(() => Document);
            CaretPosition.PositionChanged += (s, e) =>
            {
                if (!_syncing)
                    EditorPresenter.CaretIndex = CaretPosition.Index;
            };
            EditorPresenter.TextChanged += (s, e) => OnPresenterTextChanged();
            EditorPresenter.SelectionChanged += (s, e) =>
            {
                _syncing = true;
                CaretPosition.MoveToIndex(EditorPresenter.CaretIndex);
                _syncing = false;
            };

            var left = new ItemsControl { ItemsSource = Margins.ScrollableLeft };
            left.ItemsPanel = new ItemsPanelTemplate(new FrameworkElementFactory(typeof(StackPanel)) { });
            DockPanel.SetDock(left, Dock.Left);
            var right = new ItemsControl { ItemsSource = Margins.ScrollableRight };
            DockPanel.SetDock(right, Dock.Right);
            var panel = new DockPanel { LastChildFill = true };
            panel.Children.Add(left);
            panel.Children.Add(right);
            panel.Children.Add(EditorPresenter);
            var root = new FrameworkElementFactory(typeof(Border));
            root.SetValue(Border.BorderBrushProperty, new TemplateBindingExtension(BorderBrushProperty));
            root.SetValue(Border.BorderThicknessProperty, new TemplateBindingExtension(BorderThicknessProperty));
            var host = new FrameworkElementFactory(typeof(ContentPresenter));
            root.AppendChild(host);
            Template = new ControlTemplate(typeof(RadSyntaxEditor)) { VisualTree = root };
            _content = panel;
            Document = new TextDocument();
        }

        private readonly DockPanel _content;

        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            if (VisualTreeHelper.GetChildrenCount(this) > 0 && VisualTreeHelper.GetChild(this, 0) is Border border
                && border.Child is ContentPresenter presenter && presenter.Content == null)
            {
                presenter.Content = _content;
            }
        }

        public TextDocument Document
        {
            get => (TextDocument)GetValue(DocumentProperty);
            set => SetValue(DocumentProperty, value);
        }

        public bool IsReadOnly
        {
            get => (bool)GetValue(IsReadOnlyProperty);
            set => SetValue(IsReadOnlyProperty, value);
        }

        public SyntaxEditorPresenter EditorPresenter { get; }

        public SyntaxEditorMargins Margins { get; } = new SyntaxEditorMargins();

        public CaretPosition CaretPosition { get; }

        /// <summary>
        /// Registered taggers are only stored in this stub: nothing here asks them for tags, so
        /// classifications and folding regions never colour the text or add fold markers, unlike
        /// Telerik's RadSyntaxEditor, where registered taggers change how the text is drawn.
        /// </summary>
        public TaggersRegistry TaggersRegistry { get; } = new TaggersRegistry();

        /// <summary>Raised when Document is replaced by another document.</summary>
        public event EventHandler DocumentChanged;

        /// <summary>Raised on every change of the current document's text.</summary>
        public event EventHandler<TextContentChangedEventArgs> DocumentContentChanged;

        /// <summary>Inserts at the caret, replacing any selected text; null inserts nothing.</summary>
        public void Insert(string text)
        {
            if (string.IsNullOrEmpty(text) || Document == null)
                return;
            var start = Math.Min(CaretPosition.Index, Document.CurrentSnapshot.Length);
            var length = EditorPresenter.SelectionStart == start ? EditorPresenter.SelectionLength : 0;
            Document.Replace(start, length, text);
            CaretPosition.MoveToIndex(start + text.Length);
        }

        private void OnDocumentChanged(TextDocument old)
        {
            if (old != null)
                old.TextContentChanged -= OnDocumentTextContentChanged;
            if (Document != null)
                Document.TextContentChanged += OnDocumentTextContentChanged;
            ShowDocumentText();
            CaretPosition.MoveToStartOfDocument();
            DocumentChanged?.Invoke(this, EventArgs.Empty);
        }

        private void OnDocumentTextContentChanged(object sender, TextContentChangedEventArgs e)
        {
            if (!_syncing)
                ShowDocumentText();
            _lineNumbers.Update(e.After.LineCount);
            DocumentContentChanged?.Invoke(this, e);
        }

        private void ShowDocumentText()
        {
            _syncing = true;
            EditorPresenter.Text = Document?.CurrentSnapshot.GetText() ?? string.Empty;
            _syncing = false;
            _lineNumbers.Update(Document?.CurrentSnapshot.LineCount ?? 1);
        }

        private void OnPresenterTextChanged()
        {
            if (_syncing || Document == null)
                return;
            _syncing = true;
            Document.Replace(0, Document.CurrentSnapshot.Length, EditorPresenter.Text);
            _syncing = false;
        }
    }
}
