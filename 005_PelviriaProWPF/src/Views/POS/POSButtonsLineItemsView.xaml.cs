/*
 * Binds a line-items button panel to an order-products view model. The PublicViewModel setter
 * keeps DataContext in step with the stored view model, so assigning a new view model after
 * construction rebinds the control.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.POS
{
    public partial class PosButtonsLineItemsView : UserControl
    {
        public PosButtonsLineItemsView()
        {
            InitializeComponent();
        }

        public PosButtonsLineItemsView(OrderDetailsProductsViewModel viewModel)
        {
            InitializeComponent();
            PublicViewModel = viewModel;
            DataContext = viewModel;
        }

        private OrderDetailsProductsViewModel _publicViewModel;

        public OrderDetailsProductsViewModel PublicViewModel
        {
            get => _publicViewModel;
            set
            {
                // An Equals match with the current instance returns early, so DataContext is not
                // reset to the same object.
                if (Equals(value, _publicViewModel)) return;
                _publicViewModel = value;
                DataContext = _publicViewModel;
            }
        }
    }
}
