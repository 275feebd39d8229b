/*
 * Hosts a knowledgebase page in a WebBrowser control and prints it on demand; the view model, when
 * given, becomes the DataContext.
 */
using System.Windows;
using System.Windows.Controls;
using Pelviria.Pro.WPF.ViewModels.Knowledgebase;
using mshtml;

namespace Pelviria.Pro.WPF.Views.Knowledgebase
{
    public partial class KnowledgebaseView : UserControl
    {
        public KnowledgebaseView()
        {
            InitializeComponent();
        }

        public KnowledgebaseView(KnowledgebaseViewModel viewModel)
        {
            this.InitializeComponent();
           
            this.DataContext = viewModel;
        }

        private void PrintButton_Click(object sender, RoutedEventArgs e)
        {
            // The as-cast gives null when the browser holds no HTML document, so the click then
            // does nothing.
            var document = this.WebBrowser.Document as IHTMLDocument2;
            if (document != null)
            {
                document.execCommand("Print", false, null);
            }
        }
    }
}
