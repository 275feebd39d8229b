// Stand-in for Telerik UI for WPF (Telerik.Windows.Documents.dll): the rich text box's extension points (the MEF
// catalog its UI parts come from, the hyperlink dialog contract, UI layers), spell checking and dictionaries,
// commands, and reading a document from the clipboard.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Primitives;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using Telerik.Windows.Controls;
using Telerik.Windows.Documents.FormatProviders.Html;
using Telerik.Windows.Documents.FormatProviders.Txt;
using Telerik.Windows.Documents.Model;

namespace Telerik.Windows.Documents.UI.Extensibility
{
    /// <summary>The catalog the rich text box takes its context menu, mini toolbars, dialogs, dictionaries and format providers from.</summary>
    public static class RadCompositionInitializer
    {
        public static ComposablePartCatalog Catalog { get; set; }
    }

    public interface IInsertHyperlinkDialog
    {
        /// <summary>Asks for a link; insertHyperlinkCallback gets the text and link to insert, cancelCallback runs when the user gives up.</summary>
        void ShowDialog(string text, HyperlinkInfo currentHyperlinkInfo, IEnumerable<string> bookmarkNames,
            Action<string, HyperlinkInfo> insertHyperlinkCallback, Action cancelCallback, RadRichTextBox owner);
    }

    public interface IContextMenu
    {
    }

    public interface ISelectionMiniToolBar
    {
        void Show(RadRichTextBox owner);
        void Hide();
    }

    public interface IImageMiniToolBar
    {
    }
}

namespace Telerik.Windows.Documents.UI.Layers
{
    /// <summary>Builds the layers drawn over the text (selection, spelling marks, ...); the plain box draws its own.</summary>
    public class UILayersBuilder
    {
    }
}

namespace Telerik.Windows.Documents.Proofing
{
    public interface IWordDictionary
    {
        bool ContainsWord(string word);
        IEnumerable<string> Words { get; }
    }

    /// <summary>A word list; Load reads one word a line.</summary>
    public class RadDictionary : IWordDictionary
    {
        private readonly HashSet<string> _words = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        public IEnumerable<string> Words => _words;

        public bool ContainsWord(string word) => _words.Contains(word);

        public void Load(Stream stream)
        {
            using (var reader = new StreamReader(stream, Encoding.UTF8, true, 4096, true))
            {
                string line;
                while ((line = reader.ReadLine()) != null)
                    if (line.Trim().Length > 0)
                        _words.Add(line.Trim());
            }
        }
    }

    /// <summary>The US English list: the system speller's own en-US words, with nothing added.</summary>
    [Export(typeof(IWordDictionary))]
    public class RadEn_USDictionary : RadDictionary
    {
    }

    public interface ISpellChecker
    {
        void AddDictionary(IWordDictionary dictionary, CultureInfo culture);
        bool CheckWordIsCorrect(string word);
    }

    /// <summary>
    /// Checks words against the system speller plus the added dictionaries; the dictionaries' words are handed to
    /// the owning box's WPF speller as a custom lexicon.
    /// </summary>
    public class DocumentSpellChecker : ISpellChecker
    {
        private readonly List<IWordDictionary> _dictionaries = new List<IWordDictionary>();
        private System.Windows.Controls.Primitives.TextBoxBase _owner;

        public IEnumerable<IWordDictionary> Dictionaries => _dictionaries;

        internal void Attach(System.Windows.Controls.Primitives.TextBoxBase owner)
        {
            _owner = owner;
            foreach (var dictionary in _dictionaries)
                AddLexicon(dictionary);
        }

        public void AddDictionary(IWordDictionary dictionary, CultureInfo culture)
        {
            if (dictionary == null || _dictionaries.Contains(dictionary))
                return;
            _dictionaries.Add(dictionary);
            AddLexicon(dictionary);
        }

        public bool CheckWordIsCorrect(string word) => _dictionaries.Any(d => d.ContainsWord(word));

        private void AddLexicon(IWordDictionary dictionary)
        {
            if (_owner == null || !dictionary.Words.Any())
                return;
            var path = Path.Combine(Path.GetTempPath(), "Pelviria-" + Guid.NewGuid().ToString("N") + ".lex");
            File.WriteAllLines(path, dictionary.Words);
            SpellCheck.GetCustomDictionaries(_owner).Add(new Uri(path));
        }
    }
}

namespace Telerik.Windows.Documents.RichTextBoxCommands
{
    /// <summary>A command of the rich text box, named by the WPF command it runs.</summary>
    public abstract class RichTextBoxCommandBase
    {
        protected RichTextBoxCommandBase(RadRichTextBox owner) => AssociatedRichTextBox = owner;

        public RadRichTextBox AssociatedRichTextBox { get; }

        internal abstract System.Windows.Input.RoutedUICommand WpfCommand { get; }
    }

    public class PasteCommand : RichTextBoxCommandBase
    {
        public PasteCommand(RadRichTextBox owner) : base(owner) { }
        internal override System.Windows.Input.RoutedUICommand WpfCommand => System.Windows.Input.ApplicationCommands.Paste;
    }

    public class CopyCommand : RichTextBoxCommandBase
    {
        public CopyCommand(RadRichTextBox owner) : base(owner) { }
        internal override System.Windows.Input.RoutedUICommand WpfCommand => System.Windows.Input.ApplicationCommands.Copy;
    }

    public class CutCommand : RichTextBoxCommandBase
    {
        public CutCommand(RadRichTextBox owner) : base(owner) { }
        internal override System.Windows.Input.RoutedUICommand WpfCommand => System.Windows.Input.ApplicationCommands.Cut;
    }

    public class CommandExecutingEventArgs : CancelEventArgs
    {
        public CommandExecutingEventArgs(RichTextBoxCommandBase command, object commandParameter)
        {
            Command = command;
            CommandParameter = commandParameter;
        }

        public RichTextBoxCommandBase Command { get; }
        public object CommandParameter { get; }
    }
}

namespace Telerik.Windows.Documents.Base
{
    public static class ClipboardEx
    {
        /// <summary>The clipboard's content as a document: its HTML when it has some, else its text; null when neither.</summary>
        public static DocumentFragment GetDocument()
        {
            if (Clipboard.ContainsData(DataFormats.Html) && Clipboard.GetData(DataFormats.Html) is string html)
            {
                // Clipboard HTML starts with a header of offsets; the markup starts at the first tag.
                var start = html.IndexOf('<');
                return new DocumentFragment(new HtmlFormatProvider().Import(start >= 0 ? html.Substring(start) : html));
            }
            if (Clipboard.ContainsText())
                return new DocumentFragment(new TxtFormatProvider().Import(Clipboard.GetText()));
            return null;
        }
    }
}
