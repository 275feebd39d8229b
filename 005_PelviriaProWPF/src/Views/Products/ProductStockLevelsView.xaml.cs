/*
 * Code-behind that only loads the stock levels view's XAML content.
 */
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Products;

public partial class ProductStockLevelsView
{
    public ProductStockLevelsView()
    {
        InitializeComponent();
    }
}
