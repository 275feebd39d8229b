// Stand-in for Telerik UI for WPF (Telerik.Windows.Documents.dll): RadRichTextBox, a WPF RichTextBox that shows and
// edits a RadDocument. The model is drawn into the box's FlowDocument, and the box's edits are read back into the
// model (raising DocumentContentChanged). UI parts come from RadCompositionInitializer.Catalog.
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Telerik.Windows.Documents.Model;
using Telerik.Windows.Documents.Proofing;
using Telerik.Windows.Documents.RichTextBoxCommands;
using Telerik.Windows.Documents.UI.Extensibility;
using Telerik.Windows.Documents.UI.Layers;
using Model = Telerik.Windows.Documents.Model;
using Wpf = System.Windows.Documents;

namespace Telerik.Windows.Controls
{
    /// <summary>
    /// Telerik's RadRichTextBox lays out and draws its own document model. This stub instead
    /// derives from the WPF RichTextBox and keeps two copies of the content, the RadDocument and
    /// the box's FlowDocument, which FlowDocumentConverter keeps in step.
    /// </summary>
    public class RadRichTextBox : RichTextBox
    {
        public static readonly DependencyProperty IsSelectionMiniToolBarEnabledProperty = DependencyProperty.Register(
            nameof(IsSelectionMiniToolBarEnabled), typeof(bool), typeof(RadRichTextBox), new PropertyMetadata(false));

        public static readonly RoutedCommand InsertHyperlinkCommand = new RoutedCommand("InsertHyperlink", typeof(RadRichTextBox),
            new InputGestureCollection { new KeyGesture(Key.K, ModifierKeys.Control) });

        private RadDocument _document;
        private bool _rendering;
        private readonly ISelectionMiniToolBar _selectionMiniToolBar;

        public RadRichTextBox()
        {
            var spellChecker = new DocumentSpellChecker();
            SpellChecker = spellChecker;
            if (RadCompositionInitializer.Catalog != null)
            {
                using (var container = new CompositionContainer(RadCompositionInitializer.Catalog))
                {
                    ContextMenu = container.GetExportedValueOrDefault<IContextMenu>() as System.Windows.Controls.ContextMenu ?? ContextMenu;
                    _selectionMiniToolBar = container.GetExportedValueOrDefault<ISelectionMiniToolBar>();
                    InsertHyperlinkDialog = container.GetExportedValueOrDefault<IInsertHyperlinkDialog>();
                    foreach (var dictionary in container.GetExportedValues<IWordDictionary>())
                        spellChecker.AddDictionary(dictionary, System.Globalization.CultureInfo.CurrentUICulture);
                }
            }
            spellChecker.Attach(this);
            SpellCheck.IsEnabled = true;
            CommandManager.AddPreviewExecutedHandler(this, OnPreviewCommandExecuted);
            CommandBindings.Add(new CommandBinding(InsertHyperlinkCommand, (s, e) => ShowInsertHyperlinkDialog(), (s, e) => e.CanExecute = !IsReadOnly));
            TextChanged += (s, e) => OnTextChanged();
            SelectionChanged += (s, e) => OnSelectionChanged();
            Document = new RadDocument();
        }

        /// <summary>The document shown; setting it draws it into the box and raises DocumentChanged.</summary>
        public new RadDocument Document
        {
            get => _document;
            set
            {
                _document = value ?? new RadDocument();
                Render();
                DocumentChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public bool IsSelectionMiniToolBarEnabled
        {
            get => (bool)GetValue(IsSelectionMiniToolBarEnabledProperty);
            set => SetValue(IsSelectionMiniToolBarEnabledProperty, value);
        }

        public ISpellChecker SpellChecker { get; set; }
        public UILayersBuilder UILayersBuilder { get; set; }

        public IInsertHyperlinkDialog InsertHyperlinkDialog { get; set; }
        /// <summary>
        /// In this stub these dialog properties are never filled from
        /// RadCompositionInitializer.Catalog and stay null until set. Telerik's box looks its
        /// dialogs up among its composed UI parts and types them as dialog interfaces rather than
        /// Window.
        /// </summary>
        public Window AddNewBibliographicSourceDialog { get; set; }
        public Window ChangeEditingPermissionsDialog { get; set; }
        public Window CodeFormattingDialog { get; set; }
        public Window EditCustomDictionaryDialog { get; set; }
        public Window FindReplaceDialog { get; set; }
        public Window FloatingBlockPropertiesDialog { get; set; }
        public Window FontPropertiesDialog { get; set; }
        public Window ImageEditorDialog { get; set; }
        public Window InsertCaptionDialog { get; set; }
        public Window InsertCrossReferenceWindow { get; set; }
        public Window InsertDateTimeDialog { get; set; }
        public Window InsertTableDialog { get; set; }
        public Window InsertTableOfContentsDialog { get; set; }
        public Window ManageBibliographicSourcesDialog { get; set; }
        public Window ManageBookmarksDialog { get; set; }
        public Window ManageStylesDialog { get; set; }
        public Window NotesDialog { get; set; }
        public Window ProtectDocumentDialog { get; set; }
        public Window InsertSymbolWindow { get; set; }
        public Window ParagraphPropertiesDialog { get; set; }
        public Window SectionColumnsDialog { get; set; }
        public Window SetNumberingValueDialog { get; set; }
        public Window SpellCheckingDialog { get; set; }
        public Window StyleFormattingPropertiesDialog { get; set; }
        public Window TableBordersDialog { get; set; }
        public Window TablePropertiesDialog { get; set; }
        public Window UnprotectDocumentDialog { get; set; }
        public Window WatermarkSettingsDialog { get; set; }

        public event EventHandler DocumentChanged;
        public event EventHandler DocumentContentChanged;
        public event EventHandler<CommandExecutingEventArgs> CommandExecuting;

        public void ChangeSectionPageSize(Size size)
        {
            Document.SectionDefaultPageSize = size;
            foreach (var section in Document.Sections)
                section.PageSize = size;
            Render();
        }

        /// <summary>
        /// This stub only stores the footer in the section and redraws nothing, and ToFlowDocument
        /// never draws headers or footers. Telerik's box shows them in its paged layout.
        /// </summary>
        public void UpdateFooter(Model.Section section, HeaderFooterType type, Footer footer) => section.Footers[type] = footer;

        /// <summary>Shows every field as its code or its result and redraws.</summary>
        public void UpdateAllFields(FieldDisplayMode displayMode)
        {
            Document.FieldsDisplayMode = displayMode;
            var pages = PageCount();
            foreach (var start in AllDocuments().SelectMany(d => d.EnumerateChildrenOfType<FieldRangeStart>()))
                start.PageCount = pages;
            Render();
        }

        private IEnumerable<RadDocument> AllDocuments() =>
            new[] { Document }.Concat(Document.Sections.SelectMany(s => new HeaderFooterBase[] { s.Footers.Default, s.Footers.First, s.Headers.Default, s.Headers.First })
                .Where(h => h?.Body != null).Select(h => h.Body));

        /// <summary>The number of pages the shown document takes on the first section's page size and margins.</summary>
        public int PageCount()
        {
            var section = Document.Sections.First;
            var flow = FlowDocumentConverter.ToFlowDocument(Document);
            if (section != null)
            {
                var margin = section.ActualPageMargin;
                flow.PageWidth = section.ActualPageSize.Width;
                flow.PageHeight = section.ActualPageSize.Height;
                flow.PagePadding = new Thickness(margin.Left, margin.Top, margin.Right, margin.Bottom);
                flow.ColumnWidth = double.PositiveInfinity;
            }
            var paginator = ((IDocumentPaginatorSource)flow).DocumentPaginator;
            paginator.ComputePageCount();
            return paginator.PageCount;
        }

        /// <summary>Inserts the fragment's content at the caret, replacing the selection.</summary>
        public void InsertFragment(DocumentFragment fragment)
        {
            var flow = FlowDocumentConverter.ToFlowDocument(fragment.ToDocument());
            using (var stream = new MemoryStream())
            {
                new TextRange(flow.ContentStart, flow.ContentEnd).Save(stream, DataFormats.XamlPackage);
                stream.Position = 0;
                Selection.Load(stream, DataFormats.XamlPackage);
            }
        }

        /// <summary>Deletes the selection, or else the character before (deletePrevious) or after the caret.</summary>
        public void Delete(bool deletePrevious)
        {
            if (!Selection.IsEmpty)
                Selection.Text = string.Empty;
            else if (deletePrevious)
                EditingCommands.Backspace.Execute(null, this);
            else
                EditingCommands.Delete.Execute(null, this);
        }

        /// <summary>Asks InsertHyperlinkDialog for a link for the selected text and makes the text a link to it.</summary>
        public void ShowInsertHyperlinkDialog()
        {
            if (InsertHyperlinkDialog == null)
                return;
            var current = Selection.Start.Parent is TextElement element ? FindHyperlink(element) : null;
            var info = current == null ? null : new HyperlinkInfo { NavigateUri = current.NavigateUri?.OriginalString, Target = current.TargetName };
            var selection = new TextRange(Selection.Start, Selection.End);
            InsertHyperlinkDialog.ShowDialog(Selection.Text, info, Enumerable.Empty<string>(), (text, link) =>
            {
                Selection.Select(selection.Start, selection.End);
                Selection.Text = text ?? string.Empty;
                if (Uri.TryCreate(link?.NavigateUri ?? string.Empty, UriKind.RelativeOrAbsolute, out var uri) && !string.IsNullOrEmpty(link.NavigateUri))
                    new Wpf.Hyperlink(Selection.Start, Selection.End) { NavigateUri = uri, TargetName = link.Target };
            }, () => { }, this);
        }

        private static Wpf.Hyperlink FindHyperlink(TextElement element)
        {
            for (DependencyObject current = element; current is TextElement; current = ((TextElement)current).Parent)
                if (current is Wpf.Hyperlink link)
                    return link;
            return null;
        }

        /// <summary>
        /// This stub raises CommandExecuting only for paste, copy and cut, and only when they
        /// arrive as WPF application commands. Telerik's box raises it for each of its own commands
        /// it executes, formatting commands included.
        /// </summary>
        private void OnPreviewCommandExecuted(object sender, ExecutedRoutedEventArgs e)
        {
            RichTextBoxCommandBase command = e.Command == ApplicationCommands.Paste ? new PasteCommand(this)
                : e.Command == ApplicationCommands.Copy ? new CopyCommand(this)
                : e.Command == ApplicationCommands.Cut ? (RichTextBoxCommandBase)new CutCommand(this) : null;
            if (command == null || CommandExecuting == null)
                return;
            var executing = new CommandExecutingEventArgs(command, e.Parameter);
            CommandExecuting(this, executing);
            if (executing.Cancel)
                e.Handled = true;
        }

        private void Render()
        {
            _rendering = true;
            base.Document = FlowDocumentConverter.ToFlowDocument(_document);
            _rendering = false;
        }

        private void OnTextChanged()
        {
            if (_rendering)
                return;
            // Every edit rebuilds the model's first section from the FlowDocument. Field ranges
            // come back as plain text spans, cell borders and header flags reset to their
            // defaults, lists become plain paragraphs, style names are dropped and any other
            // sections are removed. Telerik's box edits its model in place and keeps all of these.
            FlowDocumentConverter.ReadInto(base.Document, _document);
            DocumentContentChanged?.Invoke(this, EventArgs.Empty);
        }

        private void OnSelectionChanged()
        {
            if (_selectionMiniToolBar == null)
                return;
            if (IsSelectionMiniToolBarEnabled && !Selection.IsEmpty && !IsReadOnly)
                _selectionMiniToolBar.Show(this);
            else
                _selectionMiniToolBar.Hide();
        }
    }

    /// <summary>Turns the document model into a WPF FlowDocument and reads a FlowDocument back into the model.</summary>
    internal static class FlowDocumentConverter
    {
        /// <summary>
        /// This stub draws no headers or footers and applies neither StyleName nor the style
        /// repository. It also joins every section's blocks into one flow, so per-section page
        /// settings play no part in drawing. Telerik applies styles and lays out each section on
        /// its own pages.
        /// </summary>
        public static FlowDocument ToFlowDocument(RadDocument document)
        {
            var flow = new FlowDocument { FontFamily = new FontFamily("Arial"), FontSize = Unit.PointToDip(11) };
            foreach (var block in document.Sections.SelectMany(s => s.Blocks))
                flow.Blocks.Add(ToBlock(block));
            return flow;
        }

        private static Wpf.Block ToBlock(Model.Block block)
        {
            if (block is Model.Table table)
            {
                var result = new Wpf.Table { CellSpacing = 0 };
                var group = new Wpf.TableRowGroup();
                result.RowGroups.Add(group);
                foreach (var row in table.Rows)
                {
                    var wpfRow = new Wpf.TableRow();
                    foreach (var cell in row.Cells)
                    {
                        var wpfCell = new Wpf.TableCell { ColumnSpan = cell.ColumnSpan, Padding = new Thickness(2) };
                        if (cell.Borders.Style != BorderStyle.None)
                        {
                            wpfCell.BorderBrush = new SolidColorBrush(cell.Borders.Color);
                            wpfCell.BorderThickness = new Thickness(0.5);
                        }
                        foreach (var inner in cell.Blocks)
                            wpfCell.Blocks.Add(ToBlock(inner));
                        wpfRow.Cells.Add(wpfCell);
                    }
                    group.Rows.Add(wpfRow);
                }
                return result;
            }
            var paragraph = (Model.Paragraph)block;
            var wpfParagraph = new Wpf.Paragraph
            {
                TextAlignment = paragraph.TextAlignment == RadTextAlignment.Center ? TextAlignment.Center
                    : paragraph.TextAlignment == RadTextAlignment.Right ? TextAlignment.Right
                    : paragraph.TextAlignment == RadTextAlignment.Justify ? TextAlignment.Justify : TextAlignment.Left,
                Margin = new Thickness(0, 0, 0, 4)
            };
            var fieldDepth = 0;
            foreach (var inline in paragraph.Inlines)
            {
                switch (inline)
                {
                    case FieldRangeStart start when start.Field != null && paragraph.Document?.FieldsDisplayMode != FieldDisplayMode.Code:
                        wpfParagraph.Inlines.Add(new Run(start.Field.GetResultText(start)));
                        fieldDepth++;
                        break;
                    case FieldRangeEnd _:
                        fieldDepth = Math.Max(0, fieldDepth - 1);
                        break;
                    case Model.Span span when fieldDepth == 0:
                        wpfParagraph.Inlines.Add(ToInline(span));
                        break;
                    case ImageInline image when fieldDepth == 0:
                        wpfParagraph.Inlines.Add(ToImage(image));
                        break;
                    // This stub draws a floating image inline, where it stands in the paragraph.
                    // Telerik positions a FloatingImageBlock apart from the text flow, with text
                    // wrapping around it.
                    case FloatingImageBlock floating when fieldDepth == 0:
                        wpfParagraph.Inlines.Add(ToImage(floating.ImageInline));
                        break;
                }
            }
            return wpfParagraph;
        }

        private static Wpf.Inline ToInline(Model.Span span)
        {
            var run = new Run(span.Text ?? string.Empty)
            {
                FontSize = span.FontSize,
                FontWeight = span.FontWeight,
                FontStyle = span.FontStyle
            };
            if (span.FontFamily != null)
                run.FontFamily = span.FontFamily;
            if (span.ForeColor.HasValue)
                run.Foreground = new SolidColorBrush(span.ForeColor.Value);
            if (span.Underline && span.HyperlinkInfo == null)
                run.TextDecorations = TextDecorations.Underline;
            if (span.HyperlinkInfo == null || !Uri.TryCreate(span.HyperlinkInfo.NavigateUri ?? string.Empty, UriKind.RelativeOrAbsolute, out var uri))
                return run;
            return new Wpf.Hyperlink(run) { NavigateUri = uri, TargetName = span.HyperlinkInfo.Target };
        }

        private static Wpf.Inline ToImage(ImageInline image)
        {
            var element = new Image();
            try
            {
                if (image.UriSource != null && image.UriSource.IsAbsoluteUri)
                    element.Source = new BitmapImage(image.UriSource);
            }
            catch (Exception)
            {
                // A source that can't be read shows as an empty box, as a browser shows a broken image.
            }
            if (image.Width > 0) element.Width = image.Width;
            if (image.Height > 0) element.Height = image.Height;
            element.Tag = image;
            return new InlineUIContainer(element);
        }

        /// <summary>Replaces the model's content with the FlowDocument's, keeping the model's styles and page settings.</summary>
        public static void ReadInto(FlowDocument flow, RadDocument document)
        {
            var section = document.Sections.First ?? new Model.Section();
            section.Blocks.Clear();
            foreach (var block in flow.Blocks)
                foreach (var converted in FromBlock(block))
                    section.Blocks.Add(converted);
            if (section.Parent == null)
                document.Sections.Add(section);
            while (document.Sections.Count > 1)
                document.Sections.Remove(document.Sections.Last);
        }

        private static IEnumerable<Model.Block> FromBlock(Wpf.Block block)
        {
            switch (block)
            {
                case Wpf.Paragraph paragraph:
                    var result = new Model.Paragraph
                    {
                        TextAlignment = paragraph.TextAlignment == TextAlignment.Center ? RadTextAlignment.Center
                            : paragraph.TextAlignment == TextAlignment.Right ? RadTextAlignment.Right
                            : paragraph.TextAlignment == TextAlignment.Justify ? RadTextAlignment.Justify : RadTextAlignment.Left
                    };
                    foreach (var inline in FromInlines(paragraph.Inlines, null))
                        result.Inlines.Add(inline);
                    yield return result;
                    break;
                case Wpf.Table table:
                    var modelTable = new Model.Table();
                    foreach (var row in table.RowGroups.SelectMany(g => g.Rows))
                    {
                        var modelRow = new Model.TableRow();
                        foreach (var cell in row.Cells)
                        {
                            var modelCell = new Model.TableCell { ColumnSpan = cell.ColumnSpan };
                            foreach (var inner in cell.Blocks.SelectMany(FromBlock))
                                modelCell.Blocks.Add(inner);
                            modelRow.Cells.Add(modelCell);
                        }
                        modelTable.Rows.Add(modelRow);
                    }
                    yield return modelTable;
                    break;
                case Wpf.List list:
                    foreach (var inner in list.ListItems.SelectMany(i => i.Blocks).SelectMany(FromBlock))
                        yield return inner;
                    break;
                case Wpf.Section wpfSection:
                    foreach (var inner in wpfSection.Blocks.SelectMany(FromBlock))
                        yield return inner;
                    break;
            }
        }

        private static IEnumerable<Model.Inline> FromInlines(InlineCollection inlines, HyperlinkInfo link)
        {
            foreach (var inline in inlines)
            {
                switch (inline)
                {
                    case Run run:
                        yield return new Model.Span(run.Text)
                        {
                            FontSize = run.FontSize,
                            FontWeight = run.FontWeight,
                            FontStyle = run.FontStyle,
                            FontFamily = run.FontFamily,
                            Underline = link != null || run.TextDecorations?.Count > 0,
                            ForeColor = (run.Foreground as SolidColorBrush)?.Color is Color colour && colour != Colors.Black ? colour : null,
                            HyperlinkInfo = link
                        };
                        break;
                    case LineBreak _:
                        yield return new Model.Span("\n");
                        break;
                    case Wpf.Hyperlink hyperlink:
                        var info = new HyperlinkInfo { NavigateUri = hyperlink.NavigateUri?.OriginalString, Target = hyperlink.TargetName };
                        foreach (var inner in FromInlines(hyperlink.Inlines, info))
                            yield return inner;
                        break;
                    case Wpf.Span span:
                        foreach (var inner in FromInlines(span.Inlines, link))
                            yield return inner;
                        break;
                    case InlineUIContainer container when container.Child is Image image:
                        yield return image.Tag as ImageInline ?? new ImageInline
                        {
                            UriSource = (image.Source as BitmapImage)?.UriSource,
                            Width = double.IsNaN(image.Width) ? 0 : image.Width,
                            Height = double.IsNaN(image.Height) ? 0 : image.Height
                        };
                        break;
                }
            }
        }
    }
}
