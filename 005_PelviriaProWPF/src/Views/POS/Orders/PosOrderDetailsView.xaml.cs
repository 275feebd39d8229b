/*
 * Hosts an order details grid bound to an order-products view model, which it stores both as
 * DataContext and in ViewModel. It disposes that view model when the control unloads and can
 * scroll the grid to its selected row.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.POS.Orders
{
    public partial class PosOrderDetailsView : UserControl
    {
        public PosOrderDetailsView()
        {
            InitializeComponent();
        }

        public PosOrderDetailsView(OrderDetailsProductsViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = viewModel;
        }

        public OrderDetailsProductsViewModel ViewModel { get; set; }

        /// <summary>
        /// Disposal is tied to unloading, so the view model passed in is disposed once this control
        /// leaves the tree.
        /// </summary>
        private void PosOrderDetailsView_OnUnloaded(object sender, RoutedEventArgs e)
        {
            ViewModel.Dispose();
        }

        /// <summary>
        /// Does nothing when the grid has no selected item.
        /// </summary>
        public void EnsureSelectedVisible()
        {
            // Ensure selected row is visible
            if (RadGridView.SelectedItem != null)
                RadGridView.ScrollIntoView(RadGridView.SelectedItem);
        }
    }
}
