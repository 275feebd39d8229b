/*
 * Sets an assembly line's waiting-for-parts quantity from how far its direct children still are
 * from being ready. For an assembly child, the count is units not yet fulfilled or kitted; for a
 * component child, it is units in purchasing, on order or picking. Each count is turned into
 * assembly units, and the largest across the children is proposed when it differs from the current
 * value. ApplyChange writes NewWaitingForPartsQty.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Generic;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class WaitingForPartsStockControlAction : GenericStockControlAction
    {
        private readonly IObservableCollectionHierarchy<IOrderDetail> _observableCollectionHierarchy;

        public WaitingForPartsStockControlAction(IObservableCollectionHierarchy<IOrderDetail> observableCollectionHierarchy)
        {
            _observableCollectionHierarchy = observableCollectionHierarchy;
            Category = StockControlCategory.WaitingForParts;
            Severity = StockControlSeverity.Mandatory;
            Priority = 7000; //Occurs after everything is allocated.
            HasChanges = false;
            // IsTopDownProcess is false here, as it is for the assembling action.
            IsTopDownProcess = false;
        }

        public int NewWaitingForPartsQty { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail,
            ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;

            if (!orderDetail.IsAssembly)
            {
                return;
            }

            var children = _observableCollectionHierarchy.GetFirstLevelChildren(orderDetail, orderDetails);
            // With no children the loop doesn't run and the quantity stays 0.
            var maxStepsToGo = 0;


            foreach (var child in children)
            {
                IStateQtyCollection childStateQtyCollection = child.StateQtyCollection;
                var childQtyToProceed = 0;

                if (child.IsAssembly)
                {
                    // Example: an assembly child with Qty 6, fulfilled 1 and kitted 2 has 3 still
                    // to proceed.
                    childQtyToProceed = child.Qty - childStateQtyCollection.QtyFulfilled.Qty - childStateQtyCollection.QtyKitted.Qty;
                }
                else
                {
                    // Missing purchasing or on-order entries count as zero; picking is read
                    // directly.
                    childQtyToProceed = (childStateQtyCollection.QtyPurchasing?.Qty ?? 0) + (childStateQtyCollection.QtyOnOrder?.Qty ?? 0) +
                                        childStateQtyCollection.QtyPicking.Qty;
                }

                // Converted to assembly units by base qty, rounded up to whole units. Example: 5 left with
                // base qty 2 counts as 3.
                childQtyToProceed = (childQtyToProceed + child.BaseQty - 1) / child.BaseQty;
                // The slowest child decides: children needing 2 and 4 assembly units give 4.
                maxStepsToGo = Math.Max(childQtyToProceed, maxStepsToGo);
            }

            // A missing waiting-for-parts entry compares as zero.
            if ((orderDetail.StateQtyCollection.QtyWaitingForParts?.Qty ?? 0) != maxStepsToGo)
            {
                DescriptionOfChange = "Assembly 'Waiting for Parts' has changed.";
                DescriptionOfAction = $"Change 'Waiting for Parts' from {orderDetail.StateQtyCollection.QtyWaitingForParts?.Qty ?? 0} to {maxStepsToGo}.";

                HasChanges = true;
                NewWaitingForPartsQty = maxStepsToGo;

                Tracer.Log(DescriptionOfAction);
            }
        }

        public override void ApplyChange()
        {
            OrderDetail.StateQtyCollection.QtyWaitingForParts.Qty = NewWaitingForPartsQty;
        }
    }
}
