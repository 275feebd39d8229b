/*
 * Splits what a non-assembly, allocatable line still has to buy into two parts: the quantity
 * already covered by open purchases and the quantity still to be purchased. GetAmountToPurchase
 * works out the need from the line's Qty, its later states and free stock. TestForChangeSpecific
 * then matches that need against the open-purchase quantity from IPurchasesDynamic. It proposes a
 * change when either figure differs from the line's on-order or purchasing quantity, and
 * ApplyChange writes both stored figures.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using IXTETOR;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using static Pelviria.Shared.Orders;
using Pelviria.WinForms;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class PurchasingStockControlAction : GenericStockControlAction
    {
        private readonly IPurchasesDynamic _purchasesDynamic;
        private readonly IStockControlHelpers _stockControlHelpers;

        public PurchasingStockControlAction(IPurchasesDynamic purchasesDynamic, IStockControlHelpers stockControlHelpers)
        {
            _purchasesDynamic = purchasesDynamic;
            _stockControlHelpers = stockControlHelpers;
            Category = StockControlCategory.Purchasing;
            Priority = 5000;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        private int AmountToPurchase { get; set; }
        private int AmountOnOrder { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;

            // Assembly lines are not purchased by this action.
            if (orderDetail.IsAssembly)
            {
                return;
            }

            if (!orderDetail.IsAllocatable)
            {
                //We currently don't buy non-allocatable. The user will have to manually fix 'on-order' anyway if qty is decreased.
                return;
            }

            AmountToPurchase = GetAmountToPurchase(orderDetail, orderDetails.ToList());
            // The open-purchase quantity is looked up by the line's Id, not its Sku.
            var amountOnOpenPurchases = _purchasesDynamic.GetQtyOnOrder(orderDetail.Id);

            Tracer.Log($"Qty already on order for this item (from db): {amountOnOpenPurchases}");

            // Example: a need of 4 with 5 on open purchases gives on order 4 and purchasing 0;
            // with 1 on open purchases it gives on order 1 and purchasing 3.
            AmountOnOrder = Math.Min(AmountToPurchase, amountOnOpenPurchases);

            AmountToPurchase = AmountToPurchase - AmountOnOrder;

            var productionOrderOnOrder = orderDetail.StateQtyCollection.QtyOnOrder.Qty;
            var productionOrderPurchasing = orderDetail.StateQtyCollection.QtyPurchasing.Qty;

            if (productionOrderOnOrder != AmountOnOrder || productionOrderPurchasing != AmountToPurchase)
            {
                // The description names whichever figures differ, and includes both sentences when
                // both do.
                var changesDescription = "";
                if (productionOrderOnOrder != AmountOnOrder)
                {
                    changesDescription = "Qty actually on order different to order detail qty on order. ";
                }
                if (productionOrderPurchasing != AmountToPurchase)
                {
                    changesDescription += "Qty actually on open purchases different to order detail qty purchasing.";
                }

                DescriptionOfChange = "Purchasing";
                DescriptionOfAction = changesDescription;
                // Severity is only assigned when a change is found.
                Severity = StockControlSeverity.Mandatory;
                HasChanges = true;
                Tracer.Log(DescriptionOfAction);
            }
        }

        private int GetAmountToPurchase(IOrderDetail orderDetail, List<IOrderDetail> orderDetails)
        {
            int.TryParse(TestOrderDetail.Allocated, out var qtyAllocated);

            var freeStockLevel = _stockControlHelpers.GetFreeStockLevel(TestOrderDetail, orderDetails);
            // Negative free stock is treated as zero, so it cannot raise the purchase need.
            freeStockLevel = IXTETOR.Helpers.ClampAtZero(freeStockLevel);

            // Only the first three subtractions are floored at zero here; waiting-to-go, delivered
            // and returned are taken off afterwards, and the total is floored again below.
            var amountToPurchase = IXTETOR.Helpers.ClampAtZero(orderDetail.Qty
                                                           - (orderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0)
                                                           - (orderDetail.StateQtyCollection.QtyKitted?.Qty ?? 0)
                                                           - (orderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0)
                                                           //Wouldn't want to upgrade to waiting to go if there was enough in stock...
                                                           //User would have to click underneath to get it to go to waiting to go.
            )
                                  - (orderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0)
                                  - (orderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0)
                                  - (orderDetail.StateQtyCollection.QtyReturned?.Qty ?? 0);

            //Qty allocated excludes it's allocation from the amount to purchase. 
            //Neither the actual allocation nor the requirement for allocation count against anything if it's in stock.
            amountToPurchase -= freeStockLevel;

            // Example: Qty 10, picking 2, kitted 1, nothing else and free stock 3 give 10-2-1-3 =
            // 4 to purchase; free stock 9 gives 0.
            if (amountToPurchase < 0)
            {
                amountToPurchase = 0;
            }

            Tracer.Log($"Free stock level: {freeStockLevel}");
            Tracer.Log($"Qty needed to be purchased: {amountToPurchase}");

            return amountToPurchase;
        }

        public override void ApplyChange()
        {
            // Both values come from the last TestForChange for this line.
            OrderDetail.StateQtyCollection.QtyOnOrder.Qty = AmountOnOrder;
            OrderDetail.StateQtyCollection.QtyPurchasing.Qty = AmountToPurchase;
        }
    }
}
