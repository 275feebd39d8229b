/*
 * A modal window that shows one line item's comment text, optionally locked against editing, and
 * reports acceptance to its caller through DialogResult when its button is clicked.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor
{
    /// <summary>
    /// Interaction logic for OrderLineItemCommentsEditorView.xaml
    /// </summary>
    public partial class OrderLineItemCommentsEditorView : Window
    {
        public OrderLineItemCommentsEditorView()
        {
            InitializeComponent();
        }

        public OrderLineItemCommentsEditorView(string comments, bool readOnly)
        {
            InitializeComponent();

            // The window binds to itself, so the markup reads Comments from this instance.
            this.DataContext = this;

            Comments = comments;
            TextBox.IsReadOnly = readOnly;
        }

        public string Comments { get; set; }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            // Setting DialogResult to true lets a ShowDialog caller tell acceptance from a plain
            // close.
            DialogResult = true;
            Close();
        }
    }
}
