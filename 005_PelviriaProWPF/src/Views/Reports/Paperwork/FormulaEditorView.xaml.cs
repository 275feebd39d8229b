/*
 * User control wrapping a Telerik SyntaxEditor that is used to edit a formula string. It registers
 * bracket folding and JavaScript highlighting. The Formula property reads and replaces the
 * editor's whole text. Strings dragged onto the editor are inserted where the pointer is:
 * drag-over moves the caret under the pointer and drop inserts at that caret.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.SyntaxEditor.Taggers;
using Telerik.Windows.Controls.SyntaxEditor.UI;
using Telerik.Windows.DragDrop;
using Telerik.Windows.SyntaxEditor.Core.Editor;
using Telerik.Windows.SyntaxEditor.Core.Tagging;
using Telerik.Windows.SyntaxEditor.Core.Text;

namespace Pelviria.Pro.WPF.Views.Reports.Paperwork
{
	public partial class FormulaEditorView : UserControl
	{
		/// <summary>
		/// Text position under the pointer, recomputed on each drag-over event.
		/// </summary>
		private CaretPosition dropPos;
		
		public FormulaEditorView()
		{
			this.InitializeComponent();
			
			this.SyntaxEditor.TaggersRegistry.RegisterTagger<FoldingRegionTag>((ITagger<FoldingRegionTag>) new BracketFoldingTagger((ITextDocumentEditor)this.SyntaxEditor));
			this.SyntaxEditor.TaggersRegistry.RegisterTagger<ClassificationTag>((ITagger<ClassificationTag>) new JavaScriptTagger(this.SyntaxEditor));
		}
		
		public String Formula
		{
			get { return this.SyntaxEditor.Document.CurrentSnapshot.GetText(); }
			// Setting this replaces the whole document rather than editing it, and a null value
			// becomes an empty document.
			set { SyntaxEditor.Document = new TextDocument(value ?? string.Empty); }
		}

		private void OnDrop(object sender, Telerik.Windows.DragDrop.DragEventArgs e)
		{
			var formInfo = e.Data.GetData(typeof(string)) as string;
			// Inserts the dragged string at the caret, which OnDragOver has already moved to the
			// pointer's position.
			SyntaxEditor.Insert(formInfo);
		}

		private void OnDragOver(object sender, Telerik.Windows.DragDrop.DragEventArgs e)
		{
			var point = e.GetPosition(SyntaxEditor.EditorPresenter);
			dropPos = SyntaxEditor.EditorPresenter.GetPositionFromViewPoint(point);
			SyntaxEditor.CaretPosition.MoveToPosition(dropPos);
			this.SyntaxEditor.Focus();
		}

		private void SyntaxEditor_OnLoaded(object sender, RoutedEventArgs e)
		{
			this.SyntaxEditor.EditorPresenter.AllowDrop = true;
			// Loaded can fire more than once in WPF, so the handlers are removed before being
			// added to avoid attaching them twice.
			DragDropManager.RemoveDragOverHandler(this.SyntaxEditor.EditorPresenter, OnDragOver);
			DragDropManager.RemoveDropHandler(this.SyntaxEditor.EditorPresenter, OnDrop);
			DragDropManager.AddDragOverHandler(this.SyntaxEditor.EditorPresenter, OnDragOver);
			DragDropManager.AddDropHandler(this.SyntaxEditor.EditorPresenter, OnDrop);
		}
	}
}
