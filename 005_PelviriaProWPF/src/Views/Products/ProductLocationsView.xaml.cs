/*
 * Code-behind for the product locations panel; the parameterless constructor only loads the XAML,
 * while the other also binds the given view model as ViewModel and DataContext.
 */
using Pelviria.Pro.WPF.ViewModels.Products.Locations;

namespace Pelviria.Pro.WPF.Views.Products
{
    /// <summary>
    ///     Interaction logic for ProductLocationsView.xaml
    /// </summary>
    public partial class ProductLocationsView
    {
        public ProductLocationsView()
        {
            InitializeComponent();
        }

        public ProductLocationsView(ProductLocationsViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = viewModel;
        }

        public ProductLocationsViewModel ViewModel { get; set; }
    }
}
