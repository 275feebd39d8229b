/*
 * Serves as the rich text box's insert-hyperlink dialog. ShowDialog fills the URL and text boxes,
 * keeps the insert callback, then opens the window modally. The button handler builds a link from
 * the boxes, hands it and the text to that callback, and closes.
 */
using Telerik.Windows.Controls;
using Telerik.Windows.Documents.Model;
using Telerik.Windows.Documents.UI.Extensibility;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.TelerikCustom
{
    /// <summary>
    /// Interaction logic for TelerikCustomHyperlinkEditor.xaml
    /// </summary>
    public partial class TelerikCustomHyperlinkEditor : Window, IInsertHyperlinkDialog
    {
        /// <summary>
        /// Set by ShowDialog and read by button_Click; while null, a click only closes the window.
        /// </summary>
        private Action<string, HyperlinkInfo> _insertHyperlinkCallback;

        public TelerikCustomHyperlinkEditor()
        {
            InitializeComponent();
        }

        public void ShowDialog(string text, HyperlinkInfo currentHyperlinkInfo, IEnumerable<string> bookmarkNames, Action<string, HyperlinkInfo> insertHyperlinkCallback, Action cancelCallback, RadRichTextBox owner)
        {
            // With no current link, as when inserting a new one, the URL box starts empty.
            this.HyperlinkUrlTextBox.Text = currentHyperlinkInfo?.NavigateUri ?? string.Empty;
            this.HyperLinkTextTextBox.Text = text;
            _insertHyperlinkCallback = insertHyperlinkCallback;
            // Blocks until the window closes, so the callback runs from button_Click while this
            // call is still waiting.
            base.ShowDialog();
        }

        private void button_Click(object sender, RoutedEventArgs e)
        {
            // A fresh HyperlinkInfo holds only the typed URL; nothing else from the current link
            // is carried over.
            HyperlinkInfo navigateTo = new HyperlinkInfo();
            navigateTo.NavigateUri = HyperlinkUrlTextBox.Text;
            string text = HyperLinkTextTextBox.Text;
            if (_insertHyperlinkCallback != null)
            {
                _insertHyperlinkCallback.Invoke(text, navigateTo);
            }
            this.Close();
        }
    }
}
