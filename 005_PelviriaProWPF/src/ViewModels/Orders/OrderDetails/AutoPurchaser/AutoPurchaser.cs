/*
 * Sends every line of an order to purchasing in one batch, then sets each line's status from the
 * result. AutoPurchase first builds one request per line carrying the line's id, SKU and full
 * quantity, and passes the list to AddOrderLineItemsToPurchases. UpdateOrderDetailStatus then
 * matches each line to its result by order detail id and selects the status that result names.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.AutoPurchaser
{
    using System.Collections.Generic;
    using System.Linq;
    using IXTETOR.DAL.Interfaces;
    using IXTETOR.Data.Purchases;

    public class AutoPurchaser : IAutoPurchaser
    {
        private readonly IPurchasesDynamic _purchasesDynamic;

        public AutoPurchaser(IPurchasesDynamic purchasesDynamic)
        {
            _purchasesDynamic = purchasesDynamic;
        }

        public void AutoPurchase(OrderDetailsProductsViewModel viewModel)
        {
            List<AutoPurchasesOrderDetailResultDto> autoPurchaseResults = AutoPurchaseOrderDetails(viewModel);

            UpdateOrderDetailStatus(viewModel, autoPurchaseResults);
        }

        private List<AutoPurchasesOrderDetailResultDto> AutoPurchaseOrderDetails(OrderDetailsProductsViewModel viewModel)
        {
            List<AutoPurchasesOrderDetailDto> orderDetails = new List<AutoPurchasesOrderDetailDto>();

            foreach (var orderDetail in viewModel.OrderDetails)
            {
                orderDetails.Add(new AutoPurchasesOrderDetailDto
                {
                    OrderDetailId = orderDetail.Id,
                    TotalQtyToPurchase = orderDetail.Qty,
                    Sku = orderDetail.Sku
                });
            }

            return _purchasesDynamic.AddOrderLineItemsToPurchases(orderDetails);
        }

        private static void UpdateOrderDetailStatus(OrderDetailsProductsViewModel viewModel, List<AutoPurchasesOrderDetailResultDto> autoPurchaseResults)
        {
            foreach (var orderDetail in viewModel.OrderDetails)
            {
                // Every line must have a matching result; a missing one throws and stops the loop,
                // so later lines keep their old status.
                AutoPurchasesOrderDetailResultDto orderDetailPurchasingResult = autoPurchaseResults.FirstOrDefault(x => x.OrderDetailId == orderDetail.Id);

                if (orderDetailPurchasingResult == null)
                {
                    throw new System.NullReferenceException("Auto purchasing result not found for the specified OrderDetail.");
                }

                // The status is looked up by Id among the line's own statuses. If none matches,
                // FirstOrDefault gives null and that null is passed on as is.
                var autoPurchaserStatus = orderDetail.StatusContext.Statuses.FirstOrDefault(x => x.Id == orderDetailPurchasingResult.StatusId);
                orderDetail.SetSelectedStatusBypassLogic(autoPurchaserStatus);
            }
        }
    }
}
