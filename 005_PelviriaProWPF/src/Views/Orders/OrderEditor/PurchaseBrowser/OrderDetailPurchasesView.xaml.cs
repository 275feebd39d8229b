/*
 * Lists an order detail's purchases and opens the selected one on double-click; the view model is
 * held both as ViewModel for the handler and as DataContext for bindings.
 */
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.PurchaseBrowser;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor.PurchaseBrowser
{
    public partial class OrderDetailPurchasesView
    {
        public OrderDetailPurchasesViewModel ViewModel { get; set; }

        public OrderDetailPurchasesView()
        {
            InitializeComponent();
        }

        public OrderDetailPurchasesView(OrderDetailPurchasesViewModel viewModel)
        {
            InitializeComponent();

            this.ViewModel = viewModel;

            this.DataContext = viewModel;
        }

        private void Control_OnPreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            // A double-click with no purchase selected is ignored; the handler needs ViewModel to
            // be set, and only the view-model constructor sets it.
            if (this.ViewModel.SelectedPurchase != null)
            {
                this.ViewModel.OpenSelectedPurchase();
            }
        }
    }
}
