/*
 * Code-behind for the product image viewer, whose second constructor loads the XAML and then binds
 * the given view model as DataContext and exposes it through ViewModel.
 */
using Pelviria.Pro.WPF.ViewModels.Products.Info;

namespace Pelviria.Pro.WPF.Views.Products
{
    /// <summary>
    ///     Interaction logic for ProductInfoImageViewerView.xaml
    /// </summary>
    public partial class ProductInfoImageViewerView
    {
        public ProductInfoImageViewerView()
        {
            InitializeComponent();
        }

        public ProductInfoImageViewerView(ProductInfoImageViewerViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;
            ViewModel = viewModel;
        }

        public ProductInfoImageViewerViewModel ViewModel { get; set; }
    }
}
