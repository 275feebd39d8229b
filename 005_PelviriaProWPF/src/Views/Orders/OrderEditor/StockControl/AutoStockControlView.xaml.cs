/*
 * Window for AutoStockControlViewModel; after InitializeComponent builds the XAML, the given view
 * model goes into ViewModel for code access and into DataContext for bindings.
 */
using System.Windows;
using System.Windows.Controls;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor.StockControl
{
    public partial class AutoStockControlView : Window
    {
        public AutoStockControlViewModel ViewModel { get; set; }

        public AutoStockControlView()
        {
            InitializeComponent();
        }

        public AutoStockControlView(AutoStockControlViewModel viewModel)
        {
            this.InitializeComponent();
            this.ViewModel = viewModel;
            this.DataContext = viewModel;
        }
    }
}
