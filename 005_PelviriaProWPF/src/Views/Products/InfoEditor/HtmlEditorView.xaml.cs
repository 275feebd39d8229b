/*
 * Hosts a Telerik rich text box that edits HTML for an HtmlEditorViewModel. The constructor trims
 * the ribbon, installs custom UI layers and a custom hyperlink dialog, adds a UK spell-check
 * dictionary and tunes the HTML provider to import and export a fragment with inline styles. Event
 * handlers are attached in the constructor and again on Loaded, and detached on Unloaded, with
 * EventsWiredUp preventing double attachment. The paste handler strips images and tables from
 * clipboard content. The context-menu handler hides or removes some built-in entries. Each content
 * change marks the view model's document as changed.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Products.Info.Editor;
using Pelviria.Pro.WPF.Views.TelerikCustom;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.RichTextBoxUI;
using Telerik.Windows.Controls.RichTextBoxUI.Menus;
using Telerik.Windows.Documents.Base;
using Telerik.Windows.Documents.FormatProviders;
using Telerik.Windows.Documents.FormatProviders.Html;
using Telerik.Windows.Documents.Model;
using Telerik.Windows.Documents.Model.Styles;
using Telerik.Windows.Documents.Proofing;
using Telerik.Windows.Documents.RichTextBoxCommands;
using Telerik.Windows.Documents.UI.Extensibility;
using Telerik.Windows.Documents.UI.Layers;
using Pelviria.Pro.WPF.Themes;

namespace Pelviria.Pro.WPF.Views.Products.InfoEditor;

public partial class HtmlEditorView
{
    public HtmlEditorView()
    {
        InitializeComponent();
        RadRichTextBox.UILayersBuilder = new UILayersBuilder();
        RadRichTextBox.InsertHyperlinkDialog = new TelerikCustomHyperlinkEditor();
        // Collapsing the dialog launchers hides the full font and paragraph dialogs on all four
        // ribbon groups, so only the ribbon's own controls remain.
        FontRadRibbonGroup.DialogLauncherVisibility = Visibility.Collapsed;
        FontRadRibbonGroupCss.DialogLauncherVisibility = Visibility.Collapsed;
        ParagraphRadRibbonGroup.DialogLauncherVisibility = Visibility.Collapsed;
        ParagraphRadRibbonGroupCss.DialogLauncherVisibility = Visibility.Collapsed;
        AddEventHandlers();
        LoadEnGbDictionary();
        // The provider's settings are changed only when the registered "html" provider is an
        // HtmlFormatProvider; otherwise the `as` cast yields null and its defaults remain.
        var provider = DocumentFormatProvidersManager.GetProviderByExtension("html") as HtmlFormatProvider;
        if (provider != null)
        {
            // Exports a fragment rather than a full page, with styles written inline, font styles
            // and headings as tags, and no style repository or style metadata.
            provider.ExportSettings.DocumentExportLevel = DocumentExportLevel.Fragment;
            provider.ExportSettings.SpanExportMode = SpanExportMode.DefaultBehavior;
            provider.ExportSettings.ExportFontStylesAsTags = true;
            provider.ExportSettings.ExportHeadingsAsTags = true;
            provider.ExportSettings.ExportStyleMetadata = false;
            provider.ExportSettings.StyleRepositoryExportMode = StyleRepositoryExportMode.DontExportStyles;
            provider.ExportSettings.StylesExportMode = StylesExportMode.Inline;
            provider.ImportSettings.UseDefaultStylesheetForFontProperties = true;
            provider.ImportSettings.UseHtmlHeadingStyles = true;
        }
        
    }

    /// <summary>
    /// Tracks whether the three handlers are attached, so repeated Loaded/Unloaded cycles attach
    /// and detach them exactly once.
    /// </summary>
    public bool EventsWiredUp { get; set; }
    
    private void AddEventHandlers()
    {
        if (EventsWiredUp) return;
        var ctx = (Telerik.Windows.Controls.RichTextBoxUI.ContextMenu)RadRichTextBox.ContextMenu;
        // Removing before adding keeps a handler from being attached twice even if the flag and
        // the real subscriptions ever disagree.
        ctx.Showing -= ContextMenuOnShowing;
        ctx.Showing += ContextMenuOnShowing;
        RadRichTextBox.DocumentChanged -= RadRichTextBoxOnDocumentChanged;
        RadRichTextBox.DocumentChanged += RadRichTextBoxOnDocumentChanged;
        RadRichTextBox.CommandExecuting -= RadRichTextBoxOnCommandExecuting;
        RadRichTextBox.CommandExecuting += RadRichTextBoxOnCommandExecuting;
        EventsWiredUp = true;
    }

    private void RemoveEventHandlers()
    {
        if (!EventsWiredUp) return;
        ((Telerik.Windows.Controls.RichTextBoxUI.ContextMenu)RadRichTextBox.ContextMenu).Showing -= ContextMenuOnShowing;
        RadRichTextBox.DocumentChanged -= RadRichTextBoxOnDocumentChanged;
        RadRichTextBox.CommandExecuting -= RadRichTextBoxOnCommandExecuting;
        EventsWiredUp = false;
    }

    /// <summary>
    /// Only paste commands are inspected: images are stripped from paragraphs and tables are
    /// dropped, and if anything was removed the filtered document is inserted in place of the
    /// normal paste.
    /// </summary>
    private void RadRichTextBoxOnCommandExecuting(object sender, CommandExecutingEventArgs e)
    {
        bool hasImage = false;
        if (e.Command is PasteCommand)
        {
            var docFragment = ClipboardEx.GetDocument();
            if (docFragment != null)
            {
                var doc = docFragment.ToDocument();
                // The ToList snapshots let items be removed from the document while looping, which
                // a live enumeration would not allow.
                var children = doc.EnumerateChildrenOfType<Block>().ToList();
                foreach (var child in children)
                {
                    
                    if (child is Paragraph)
                    {
                        var inlines = child as Paragraph;
                        foreach (var child2 in inlines.Inlines.ToList())
                        {
                            if (child2 is ImageInline || child2 is FloatingImageBlock)
                            {
                                inlines.Inlines.Remove(child2);
                                hasImage = true;
                            }
                        }
                    }
                    else if (child is Table)
                    {
                        // Tables are removed whole, and hasImage is set for them too, so a paste
                        // with a table but no image is still rerouted.
                        child.Parent.Children.Remove(child);
                        hasImage = true;
                    }
                }
                if (hasImage) 
                {
                    var docFrag = new DocumentFragment(doc);
                    RadRichTextBox.InsertFragment(docFrag);
                    RadRichTextBox.Delete(true);
                    // Cancelling stops the default paste, which would otherwise insert the
                    // unfiltered clipboard content after the filtered fragment.
                    e.Cancel = true;
                }
                
            }

        }
    }

    
    private void RadRichTextBoxOnDocumentChanged(object sender, EventArgs e)
    {
        // Runs on every document change, forcing the NormalWeb style's font to Arial and marking
        // each custom style as not primary.
        RadRichTextBox.Document.StyleRepository["NormalWeb"].SpanProperties.FontFamily = new System.Windows.Media.FontFamily("Arial");
        foreach (var style in RadRichTextBox.Document.StyleRepository)
        {
            if (style.IsCustom == true) style.IsPrimary = false;
        }

    }

    public HtmlEditorViewModel ViewModel { get; set; }
    
    private void ContextMenuOnShowing(object sender, ContextMenuEventArgs e)
    {
        foreach (var group in e.ContextMenuGroupCollection)
        {
            if (group.Type == ContextMenuGroupType.TableCommands)
            {
                // Items are matched by their English header text, so a header with different
                // wording is left visible.
                foreach (RadMenuItem menuItem in group)
                {
                    if (menuItem.Header?.ToString() == "Table Borders..." ||
                        menuItem.Header?.ToString() == "Table Properties...") menuItem.Visibility = Visibility.Collapsed;
                }
            }
            else if (group.Type == ContextMenuGroupType.SpellCheckingCommands)
            {
                foreach (RadMenuItem menuItem in group)
                {
                    if (menuItem.Header?.ToString() == "Spelling...") menuItem.Visibility = Visibility.Collapsed;
                }
            }
            else if (group.Type == ContextMenuGroupType.TextEditCommands)
            {
                // Returns right after removing the group, because continuing the foreach over a
                // modified collection would throw; any groups after it are not processed.
                e.ContextMenuGroupCollection.Remove(group);
                return;
            }
        }
    }

    private void LoadEnGbDictionary()
    {
        var spellChecker = (DocumentSpellChecker)RadRichTextBox.SpellChecker;
        // The UK dictionary is registered under the invariant culture.
        spellChecker.AddDictionary(StaticRdProvider.GetUkSpellCheckDictionary, CultureInfo.InvariantCulture);
    }

    private void RadRichTextBox_OnDocumentContentChanged(object sender, EventArgs e)
    {
        ((HtmlEditorViewModel)DataContext).DocumentHasChanges = true;
    }

    private void HtmlEditorView_OnLoaded(object sender, RoutedEventArgs e)
    {
        // Reattaches handlers that Unloaded removed; the EventsWiredUp flag makes this a no-op
        // after the constructor's first call.
        AddEventHandlers();
        // The selection mini toolbar is only switched on here, and only when the view model
        // enables font editing.
        if (((HtmlEditorViewModel)DataContext).EnableFontEditing) RadRichTextBox.IsSelectionMiniToolBarEnabled = true;
    }
    private void UserControl_Unloaded(object sender, RoutedEventArgs e)
    {
        RemoveEventHandlers();
    }
}
