/*
 * Code-behind for a commodity-codes window; the view-model constructor keeps the view-model in a
 * read-only field and sets it as the data context, while the parameterless constructor leaves both
 * unset.
 */
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes;

namespace Pelviria.Pro.WPF.Views.Products.CommodityCodes
{
    public partial class ProductCommodityCodesView : Window
    {
        private readonly ProductCommodityCodesViewModel _viewModel;

        public ProductCommodityCodesView()
        {
            this.InitializeComponent();
        }

        public ProductCommodityCodesView(ProductCommodityCodesViewModel viewModel)
        {
            this.InitializeComponent();
            this._viewModel = viewModel;
            this.DataContext = viewModel;
        }
    }
}
