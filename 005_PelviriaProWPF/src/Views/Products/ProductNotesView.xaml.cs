using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Products
{
    /// <summary>
    ///     Interaction logic for ProductNotesView.xaml
    /// </summary>
    public partial class ProductNotesView : UserControl
    {
        /// <summary>
        /// This pane has no view model constructor; its DataContext is inherited.
        /// </summary>
        public ProductNotesView()
        {
            InitializeComponent();
        }
    }
}
