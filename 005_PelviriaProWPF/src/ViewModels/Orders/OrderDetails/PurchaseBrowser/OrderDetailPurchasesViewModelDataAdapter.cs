/*
 * Fills OrderDetailPurchasesViewModel from the purchases layer. It names the purchase status for
 * display and loads that order line's purchases in that status. The cancellation-token overload
 * and LoadRecordData both delegate to the same load, and the token is not used.
 */
using IXTETOR.DAL.Interfaces;
using static Pelviria.Shared.Purchases;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.PurchaseBrowser
{
    public class OrderDetailPurchasesViewModelDataAdapter : IOrderDetailPurchasesViewModelDataAdapter<OrderDetailPurchasesViewModel>
    {
        public void LoadDataFromModel(OrderDetailPurchasesViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        // No lookup lists to load.
        public void LoadLookupData(OrderDetailPurchasesViewModel viewModel)
        {
        }
        public void LoadRecordData(OrderDetailPurchasesViewModel viewModel) => LoadDataFromModel(viewModel);

        private readonly IPurchasesDynamic _purchasesDynamic;

        public OrderDetailPurchasesViewModelDataAdapter(IPurchasesDynamic purchasesDynamic)
        {
            _purchasesDynamic = purchasesDynamic;
        }

        public void LoadDataFromModel(OrderDetailPurchasesViewModel viewModel)
        {
            // Only InProgress and OnOrder get a description. Any other status leaves the previous
            // value in place, and the window title is then built from that value.
            switch (viewModel.PurchaseStatus)
            {
                case PurchaseStatus.InProgress:
                    viewModel.PurchaseStatusDescription = "In Progress";
                    break;
                case PurchaseStatus.OnOrder:
                    viewModel.PurchaseStatusDescription = "On Order";
                    break;
            }
            // Runs for every status, whether or not a description was set.
            viewModel.Purchases = _purchasesDynamic.GetPurchasesByStatus(viewModel.OrderDetailsId, viewModel.PurchaseStatus);
        }

        public void SaveDataToModel(OrderDetailPurchasesViewModel viewModel)
        {
        }
    }
}
