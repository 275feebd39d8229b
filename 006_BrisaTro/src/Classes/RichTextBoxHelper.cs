/*
 * Adds an attached DocumentRtf property so XAML can bind an RTF string onto a WPF RichTextBox.
 * Each change parses the string into a fresh FlowDocument that replaces the box's document.
 * Binding is one-way by default, and edits in the box are never written back.
 */
using System.IO;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace BrisaTro.Classes
{
    public class RichTextBoxHelper : DependencyObject
    {
        public static string GetDocumentRtf(DependencyObject obj)
        {
            return (string)obj.GetValue(DocumentRtfProperty);
        }

        public static void SetDocumentRtf(DependencyObject obj, string value)
        {
            obj.SetValue(DocumentRtfProperty, value);
        }

        public static readonly DependencyProperty DocumentRtfProperty =
            DependencyProperty.RegisterAttached(
                "DocumentRtf", typeof(string), typeof(RichTextBoxHelper),
                new FrameworkPropertyMetadata
                {
                    BindsTwoWayByDefault = false,
                    PropertyChangedCallback = (obj, e) =>
                    {
                        // Throws InvalidCastException if the property is set on anything other
                        // than a RichTextBox.
                        var richTextBox = (RichTextBox)obj;

                        // Parse the RTF to a document
                        var rtfText = GetDocumentRtf(richTextBox);
                        // A null value leaves the current document in place rather than clearing
                        // it.
                        if (rtfText == null)
                            return;

                        var doc = new FlowDocument();
                        var range = new TextRange(doc.ContentStart, doc.ContentEnd);
                        // Converts the string to UTF-8 bytes so TextRange.Load can read it as an
                        // RTF stream.
                        range.Load(new MemoryStream(Encoding.UTF8.GetBytes(rtfText)), DataFormats.Rtf);

                        // Set the document
                        richTextBox.Document = doc;
                    },
                });
    }
}
