/*
 * A window hosts a Telerik RadRichTextBox with a ribbon so a report can be viewed and, when the
 * view model allows, edited. The two-argument constructor restores the window size, position and
 * ribbon state from user settings, binds the view model, themes the editor dialogs, adds a
 * spell-check dictionary and registers import/export formats. Whenever the editor's document is
 * replaced, the page setup is forced again and a footer is rebuilt with the current date and "Page
 * x of y" fields. On close, the geometry and ribbon state are written back to the same settings
 * and the event handlers are detached.
 */
#region

using System;
using System.Diagnostics;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms.Integration;
using System.Windows.Media;
using Pelviria.User;
using Telerik.Windows.Controls.RichTextBoxUI.Dialogs;
using Telerik.Windows.Documents.FormatProviders;
using Telerik.Windows.Documents.FormatProviders.Html;
using Telerik.Windows.Documents.FormatProviders.OpenXml.Docx;
using Telerik.Windows.Documents.FormatProviders.Pdf;
using Telerik.Windows.Documents.FormatProviders.Rtf;
using Telerik.Windows.Documents.FormatProviders.Txt;
using Telerik.Windows.Documents.Layout;
using Telerik.Windows.Documents.Model;
using Telerik.Windows.Documents.Model.Styles;
using Telerik.Windows.Documents.Proofing;
using Telerik.Windows.Documents.UI.Extensibility;
using Telerik.Windows.Documents.UI.Layers;
using Pelviria.Pro.WPF.ViewModels.Reports.Viewer;

#endregion

namespace Pelviria.Pro.WPF.Views.Reports.Viewer
{
    /// <summary>
    ///     Interaction logic for ReportViewerView.xaml
    /// </summary>
    public partial class ReportViewerView : Window
    {
        /// <summary>
        /// Read once by LoadUserSettings during construction and written by Window_Closed; only the
        /// two-argument constructor assigns it.
        /// </summary>
        private readonly IUserSettings _userSettings;

        #region Properties

        /// <summary>
        ///     Gets or sets the view model.
        /// </summary>
        /// <value>The view model.</value>
        public ReportViewerViewModel ViewModel { get; set; }

        #endregion

        #region Constructors

        /// <summary>
        ///     Initializes a new instance of the <see cref="ReportViewerView" /> class.
        /// </summary>
        public ReportViewerView()
        {
            // Builds the XAML tree only: no view model, settings, dialogs, format providers or
            // document handler are set up on this path.
            this.InitializeComponent();
        }

        /// <summary>
        ///     Initializes a new instance of the <see cref="ReportViewerView" /> class.
        /// </summary>
        /// <param name="viewModel">The view model.</param>
        /// <param name="userSettings">The user settings.</param>
        public ReportViewerView(ReportViewerViewModel viewModel,
            IUserSettings userSettings)
        {
            // Stored first because LoadUserSettings, called a few lines below, reads it.
            _userSettings = userSettings;

            // Must run before LoadUserSettings and the RadRichTextBox setup, since those touch the
            // named controls that InitializeComponent creates.
            this.InitializeComponent();
            // Set data context.
            ViewModel = viewModel;
            // XAML bindings resolve against the view model through this data context.
            this.DataContext = viewModel;
            // Runs after InitializeComponent so the restored Width, Height, Left and Top values
            // are applied to the built window.
            LoadUserSettings();

            // Set is read only.
            RadRichTextBox.IsReadOnly = viewModel.IsReadOnly;
            // Every later replacement of the document goes through
            // RadRichTextBoxOnDocumentChanged, which reapplies the page layout and the footer;
            // Window_Closed removes this subscription.
            RadRichTextBox.DocumentChanged += this.RadRichTextBoxOnDocumentChanged;
            RadRichTextBox.UILayersBuilder = new UILayersBuilder();
            InitialiseDialogues();
            // Added after the dialogs are created, including the custom-dictionary and
            // spell-checking dialogs.
            LoadEnGbDictionary();

            // DocumentFormatProvidersManager is static, so these five providers are registered for
            // the whole process, and this runs again each time this constructor is used.
            DocumentFormatProvidersManager.RegisterFormatProvider(new HtmlFormatProvider());
            DocumentFormatProvidersManager.RegisterFormatProvider(new DocxFormatProvider());
            DocumentFormatProvidersManager.RegisterFormatProvider(new PdfFormatProvider());
            DocumentFormatProvidersManager.RegisterFormatProvider(new RtfFormatProvider());
            DocumentFormatProvidersManager.RegisterFormatProvider(new TxtFormatProvider());

            // Finds the HTML provider registered just above by its extension; the type pattern
            // skips the tuning if the lookup returns null or another type.
            if (DocumentFormatProvidersManager.GetProviderByExtension("html") is HtmlFormatProvider provider)
            {
                // HTML imports take font properties from the default stylesheet and map HTML
                // headings to heading styles.
                provider.ImportSettings.UseDefaultStylesheetForFontProperties = true;
                provider.ImportSettings.UseHtmlHeadingStyles = true;
            }
        }

        /// <summary>
        /// Copies the stored window bounds and the ribbon's minimized state onto the window as they
        /// are.
        /// </summary>
        private void LoadUserSettings()
        {
            Width = _userSettings.ReportViewerViewWidth;
            Height = _userSettings.ReportViewerViewHeight;
            Left = _userSettings.ReportViewerViewLeft;
            Top = _userSettings.ReportViewerViewTop;
            RadRichTextBoxRibbonUi.IsMinimized = _userSettings.ReportViewerRibbonCollapsed;   
        }

        /// <summary>
        /// The dictionary from Themes.StaticRdProvider is registered under
        /// CultureInfo.InvariantCulture rather than a named culture.
        /// </summary>
        private void LoadEnGbDictionary()
        {
            RadRichTextBox.SpellChecker
                    .AddDictionary(Themes.StaticRdProvider.GetUkSpellCheckDictionary, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Reapplies fixed layout rules to each newly assigned document, because a new document
        /// carries its own styles and section settings.
        /// </summary>
        private void RadRichTextBoxOnDocumentChanged(object sender, EventArgs e)
        {
            // Forces Arial on the "NormalWeb" style looked up by name in the new document's style
            // repository.
            RadRichTextBox.Document.StyleRepository["NormalWeb"].SpanProperties.FontFamily = new FontFamily("Arial");
            // Orientation comes from the view model, while the size below is fixed at A4 whatever
            // the source document used.
            RadRichTextBox.Document.SectionDefaultPageOrientation = ViewModel.PageOrientation;
            RadRichTextBox.ChangeSectionPageSize(PaperTypeConverter.ToSize(PaperTypes.A4));

            // Default margin of 48 on each of the four sides for sections.
            RadRichTextBox.Document.SectionDefaultPageMargin = new Padding(48);

            // Styles marked custom are set to non-primary so that only built-in styles stay
            // primary.
            foreach (var styleDefinition in RadRichTextBox.Document.StyleRepository)
                if (styleDefinition.IsCustom)
                    styleDefinition.IsPrimary = false;


            // Runs last so the footer is attached to the first section of the document that was
            // just configured.
            CreateFooter();
        }

        /// <summary>
        /// Builds the footer as a separate RadDocument with one section holding a one-row table
        /// with two borderless cells: the date on the left and a right-aligned "Page {PAGE} of
        /// {NUMPAGES}" on the right. It then installs it as the default footer of the first section
        /// and refreshes the fields.
        /// </summary>
        private void CreateFooter()
        {
            var doc = new RadDocument();
            var section = new Section();

            var contentTable = new Table();
            contentTable.StyleName = RadDocumentDefaultStyles.PlainTable1StyleName;
            var contentRow = new TableRow();
            var dateCell = new TableCell
            {
                Borders = new TableCellBorders(BorderStyle.None, Color.FromRgb(0, 0, 0))
            };

            var dateParagraph = new Paragraph();


            var span = new Span
            {
                FontSize = Unit.PointToDip(11),
                FontWeight = FontWeights.Normal
            };
            // The date is taken when the document changes, formatted with the current culture's
            // short date pattern; it is not refreshed afterwards unless the document is replaced
            // again.
            span.Text = DateTime.Now.ToShortDateString();
            dateParagraph.Inlines.Add(span);
            dateCell.Blocks.Add(dateParagraph);
            contentRow.Cells.Add(dateCell);

            var pageCell = new TableCell
            {
                Borders = new TableCellBorders(BorderStyle.None, Color.FromRgb(0, 0, 0))
            };

            var pageCellPageParagraph = new Paragraph();
            pageCellPageParagraph.TextAlignment = RadTextAlignment.Right;

            var pageCellPageLabelSpan = new Span
            {
                FontSize = Unit.PointToDip(11),
                FontWeight = FontWeights.Normal,
                Text = "Page "
            };
            pageCellPageParagraph.Inlines.Add(pageCellPageLabelSpan);

            // A field is formed by a FieldRangeStart that points to both its FieldRangeEnd and its
            // field object; the start, a result span and the end must be added to the paragraph in
            // that order.
            var pageCellPageCurrentPageField = new PageField();
            var pageCellPageCurrentPageRangeStart = new FieldRangeStart();
            var pageCellPageCurrentPageRangeEnd = new FieldRangeEnd();
            pageCellPageCurrentPageRangeStart.End = pageCellPageCurrentPageRangeEnd;
            pageCellPageCurrentPageRangeStart.Field = pageCellPageCurrentPageField;
            pageCellPageParagraph.Inlines.Add(pageCellPageCurrentPageRangeStart);

            // Placeholder result text between the range markers; UpdateAllFields replaces it with
            // the computed page number, and its size and weight keep the result in the footer's 11
            // pt style.
            pageCellPageParagraph.Inlines.Add(new Span("x")
            {
                FontSize = Unit.PointToDip(11),
                FontWeight = FontWeights.Normal
            });
            pageCellPageParagraph.Inlines.Add(pageCellPageCurrentPageRangeEnd);

            var pageCellOfLabelSpan = new Span
            {
                FontSize = Unit.PointToDip(11),
                FontWeight = FontWeights.Normal,
                Text = " of "
            };

            pageCellPageParagraph.Inlines.Add(pageCellOfLabelSpan);

            // Same field pattern as the current page, but NumPagesField yields the total page
            // count.
            var pageCellTotalPagesField = new NumPagesField();
            var pageCellTotalPagesRangeStart = new FieldRangeStart();
            var pageCellTotalPagesRangeEnd = new FieldRangeEnd();
            pageCellTotalPagesRangeStart.End = pageCellTotalPagesRangeEnd;
            pageCellTotalPagesRangeStart.Field = pageCellTotalPagesField;

            pageCellPageParagraph.Inlines.Add(pageCellTotalPagesRangeStart);
            // Placeholder for the total; on the second of five pages the footer reads "Page 2 of
            // 5" once fields are updated.
            pageCellPageParagraph.Inlines.Add(new Span("x")
            {
                FontSize = Unit.PointToDip(11),
                FontWeight = FontWeights.Normal
            });
            pageCellPageParagraph.Inlines.Add(pageCellTotalPagesRangeEnd);


            pageCell.Blocks.Add(pageCellPageParagraph);
            contentRow.Cells.Add(pageCell);


            contentTable.Rows.Add(contentRow);
            section.Blocks.Add(contentTable);
            doc.Sections.Add(section);

            // IsLinkedToPrevious is false, so this section uses this footer body instead of
            // inheriting one.
            var footer = new Footer {Body = doc, IsLinkedToPrevious = false};
            // Only the default footer of the first section is set here.
            RadRichTextBox.UpdateFooter(RadRichTextBox.Document.Sections.First, HeaderFooterType.Default, footer);

            // Result mode makes the PAGE and NUMPAGES fields show their computed numbers instead
            // of their field codes.
            RadRichTextBox.UpdateAllFields(FieldDisplayMode.Result);
        }

        /// <summary>
        /// Each dialog instance gets the application's theme dictionary merged into its resources
        /// before it is assigned to the matching RadRichTextBox slot, so the dialogs use the
        /// application's theme.
        /// </summary>
        private void InitialiseDialogues()
        {
            var i1 = new AddNewBibliographicSourceDialog();
            i1.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.AddNewBibliographicSourceDialog = i1;

            var i2 = new ChangeEditingPermissionsDialog();
            i2.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.ChangeEditingPermissionsDialog = i2;

            var i3 = new CodeFormattingDialog();
            i3.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.CodeFormattingDialog = i3;

            var i4 = new EditCustomDictionaryDialog();
            i4.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.EditCustomDictionaryDialog = i4;

            // The find/replace dialog is the only one given a Loaded handler; Window_Closed
            // removes it again through the RadRichTextBox.FindReplaceDialog property.
            var i5 = new FindReplaceDialog();
            i5.Loaded += FindReplaceDialog_Loaded;
            i5.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.FindReplaceDialog = i5;

            var i6 = new FloatingBlockPropertiesDialog();
            i6.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.FloatingBlockPropertiesDialog = i6;

            var i7 = new FontPropertiesDialog();
            i7.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.FontPropertiesDialog = i7;

            var i8 = new ImageEditorDialog();
            i8.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.ImageEditorDialog = i8;

            var i9 = new InsertCaptionDialog();
            i9.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.InsertCaptionDialog = i9;

            var i10 = new InsertCrossReferenceWindow();
            i10.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.InsertCrossReferenceWindow = i10;

            var i11 = new InsertDateTimeDialog();
            i11.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.InsertDateTimeDialog = i11;

            var i12 = new InsertTableDialog();
            i12.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.InsertTableDialog = i12;

            var i13 = new InsertTableOfContentsDialog();
            i13.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.InsertTableOfContentsDialog = i13;

            var i14 = new ManageBibliographicSourcesDialog();
            i14.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.ManageBibliographicSourcesDialog = i14;

            var i15 = new ManageBookmarksDialog();
            i15.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.ManageBookmarksDialog = i15;

            var i16 = new ManageStylesDialog();
            i16.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.ManageStylesDialog = i16;

            var i17 = new NotesDialog();
            i17.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.NotesDialog = i17;

            var i18 = new ProtectDocumentDialog();
            i18.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.ProtectDocumentDialog = i18;

            var i19 = new RadInsertHyperlinkDialog();
            i19.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.InsertHyperlinkDialog = i19;

            var i20 = new RadInsertSymbolDialog();
            i20.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.InsertSymbolWindow = i20;

            var i21 = new RadParagraphPropertiesDialog();
            i21.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.ParagraphPropertiesDialog = i21;

            var i22 = new SectionColumnsDialog();
            i22.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.SectionColumnsDialog = i22;

            var i23 = new SetNumberingValueDialog();
            i23.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.SetNumberingValueDialog = i23;

            var i24 = new SpellCheckingDialog();
            i24.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.SpellCheckingDialog = i24;

            var i25 = new StyleFormattingPropertiesDialog();
            i25.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.StyleFormattingPropertiesDialog = i25;

            var i26 = new TableBordersDialog();
            i26.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.TableBordersDialog = i26;

            var i27 = new TablePropertiesDialog();
            i27.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.TablePropertiesDialog = i27;

            var i28 = new UnprotectDocumentDialog();
            i28.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.UnprotectDocumentDialog = i28;

            var i29 = new WatermarkSettingsDialog();
            i29.Resources.MergedDictionaries.Add(Themes.StaticRdProvider.GetThemeResourceDictionary);
            RadRichTextBox.WatermarkSettingsDialog = i29;
        }

        /// <summary>
        /// Runs when the find/replace dialog loads and finds the WPF Window that contains it
        /// through its Parent. It calls ElementHost.EnableModelessKeyboardInterop on that window so
        /// it can get keyboard input while open alongside a Windows Forms message loop.
        /// </summary>
        private void FindReplaceDialog_Loaded(object sender, RoutedEventArgs e)
        {
            var findReplaceDialog = sender as FindReplaceDialog;
            ElementHost.EnableModelessKeyboardInterop(Window.GetWindow(findReplaceDialog.Parent));
        }

        #endregion
        
        /// <summary>
        /// Writes the current geometry and ribbon state back to the settings object read at
        /// construction. The casts truncate the window's double values, so a width of 1024.6 is
        /// stored as 1024.
        /// </summary>
        private void Window_Closed(object sender, EventArgs e)
        {
            _userSettings.ReportViewerViewWidth = (int)Width;
            _userSettings.ReportViewerViewHeight = (int)Height;
            _userSettings.ReportViewerViewLeft = (int)Left;
            _userSettings.ReportViewerViewTop = (int)Top;
            _userSettings.ReportViewerRibbonCollapsed = RadRichTextBoxRibbonUi.IsMinimized;
           
            // Detaches both handlers added during construction, so the editor's event and the
            // dialog's Loaded event no longer point to this closed window.
            RadRichTextBox.DocumentChanged -= this.RadRichTextBoxOnDocumentChanged;
            (RadRichTextBox.FindReplaceDialog as FindReplaceDialog).Loaded -= FindReplaceDialog_Loaded;
        }

        /// <summary>
        /// Opens the view model's HelpButtonUrl through Process.Start.
        /// </summary>
        private void HelpLink_Click(object sender, RoutedEventArgs e)
        {
            Process.Start(ViewModel.HelpButtonUrl);
        }
    }
}
