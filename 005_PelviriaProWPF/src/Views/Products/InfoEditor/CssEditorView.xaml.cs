/*
 * Shows CSS text from a CssEditorViewModel in a Telerik syntax editor and writes every edit back
 * to that view model. The view-model constructor registers a bracket-based folding tagger. On
 * load, the editor document is rebuilt from the view model's Text. Loading clears HasChanges so
 * that only later user edits leave it set.
 */
using System;
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Products.Info.CSSEditor;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.SyntaxEditor.Taggers;
using Telerik.Windows.SyntaxEditor.Core.Tagging;
using Telerik.Windows.SyntaxEditor.Core.Text;

namespace Pelviria.Pro.WPF.Views.Products.InfoEditor;

public partial class CssEditorView
{
    private readonly CssEditorViewModel _viewModel;

    public CssEditorView()
    {
        InitializeComponent();
    }

    public CssEditorView(CssEditorViewModel viewModel)
    {
        InitializeComponent();
        _viewModel = viewModel;
        DataContext = _viewModel;
        var bracketTagger = new BracketFoldingTagger(SyntaxEditor);
        SyntaxEditor.TaggersRegistry.RegisterTagger<FoldingRegionTag>(bracketTagger);
    }

    private void CssEditorView_OnLoaded(object sender, RoutedEventArgs e)
    {
        SyntaxEditor.Document = new TextDocument(_viewModel.Text);
        //When loading document, changes flag gets set. Reset.
        _viewModel.HasChanges = false;
    }

    private void SyntaxEditor_OnDocumentChanged(object sender, EventArgs e)
    {
    }

    private void SyntaxEditor_OnDocumentContentChanged(object sender, TextContentChangedEventArgs e)
    {
        // Copies the whole current snapshot on each change, so the view model always holds the
        // complete text rather than a delta.
        _viewModel.Text = SyntaxEditor.Document.CurrentSnapshot.GetText();
        _viewModel.HasChanges = true;
    }
}
