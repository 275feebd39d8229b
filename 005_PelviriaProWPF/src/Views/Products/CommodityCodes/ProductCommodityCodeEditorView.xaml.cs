/*
 * Code-behind for a commodity-code editor window that loads its XAML and, when given a view-model,
 * uses it as the data context for all bindings.
 */
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes;

namespace Pelviria.Pro.WPF.Views.Products.CommodityCodes
{
    public partial class ProductCommodityCodeEditorView : Window
    {
        public ProductCommodityCodeEditorView()
        {
            this.InitializeComponent();
        }

        public ProductCommodityCodeEditorView(ProductCommodityCodeEditorViewModel viewModel)
        {
            this.InitializeComponent();
            this.DataContext = viewModel;
        }
    }
}
