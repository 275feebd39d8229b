/*
 * Code-behind for a lightweight product picker: the view-model constructor stores the view-model
 * and binds it, and a preview double-click confirms the pick by running OkCommand with the
 * selected product.
 */
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Products.ProductPickerLite;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Products.ProductPickerLite
{
    public partial class ProductPickerLiteView
    {
        public ProductPickerLiteView()
        {
            this.InitializeComponent();
        }

        public ProductPickerLiteView(ProductPickerLiteViewModel viewModel)
        {
            this.InitializeComponent();
            this.ViewModel = viewModel;
            this.DataContext = viewModel;
        }

        public ProductPickerLiteViewModel ViewModel { get; set; }

        /// <summary>
        /// Does nothing when no product is selected or OkCommand is null; otherwise the selected
        /// product is passed as the command parameter.
        /// </summary>
        private void RadGridView_PreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (ViewModel.SelectedProduct != null)
            {
                ViewModel.OkCommand?.Execute(ViewModel.SelectedProduct);
            }
        }
    }
}
