/*
 * Code-behind for a product condition panel: the parameterless constructor only loads the XAML,
 * while the other also binds the given view model as both ViewModel and DataContext.
 */
using System.Windows.Controls;
using Pelviria.Pro.WPF.ViewModels.Products.Condition;

namespace Pelviria.Pro.WPF.Views.Products
{
    /// <summary>
    ///     Interaction logic for ProductConditionView.xaml
    /// </summary>
    public partial class ProductConditionView : UserControl
    {
        public ProductConditionView()
        {
            InitializeComponent();
        }


        public ProductConditionView(ProductConditionViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = viewModel;
        }

        public ProductConditionViewModel ViewModel { get; set; }
    }
}
