/*
 * Checks whether an order's lines are allocated, deliverable or delivered, and moves deliverable
 * root lines into the delivered state. The checks compare state quantities on each IOrderDetail
 * with its Qty. The deliver methods zero a line's other active states, raise its delivered
 * quantity to Qty and pass the added amount to the view model's StockController.
 * DeliverAllProducts requires every root line to be deliverable first, while
 * DeliverAllDeliverableProducts skips lines that are not.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using System;
using System.Linq;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    public class StockControlProductDeliverer : IStockControlProductDeliverer
    {
        private readonly IProductsDynamic _productsDynamic;

        public StockControlProductDeliverer(IProductsDynamic productsDynamic)
        {
            _productsDynamic = productsDynamic;
        }

        /// <summary>
        /// Compares totals over every line, root or not, so a surplus on one line can offset a
        /// shortfall on another.
        /// </summary>
        public bool AllProductsDeliveredOrReturned(OrderDetailsProductsViewModel viewModel)
        {
            var total = TotalProductQty(viewModel);
            var delivered = TotalDeliveredProductQty(viewModel);
            var returned = TotalReturnedProductQty(viewModel);
            return total == (delivered + returned);
        }

        /// <summary>
        /// Returns false as soon as one allocatable line has less allocated than its Qty minus
        /// Fulfilled. For example, Qty 10 with Fulfilled 4 and 5 allocated fails. Convert.ToInt32
        /// reads a null string as 0 and throws on non-numeric text.
        /// </summary>
        public bool AllProductsAllocated(OrderDetailsProductsViewModel viewModel)
        {
            foreach (IOrderDetail detail in viewModel.OrderDetails)
            {
                if (detail.IsAllocatable)
                {
                    var allocatedQty = Convert.ToInt32(detail.Allocated);
                    int qtyStillToAllocate = detail.Qty - (detail.StateQtyCollection.QtyFulfilled?.Qty ?? 0);

                    if (allocatedQty < qtyStillToAllocate)
                        return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Only root lines are checked, and an order with no root lines passes.
        /// </summary>
        public bool AllProductsDeliverableOrReturned(OrderDetailsProductsViewModel viewModel)
        {
            foreach (IOrderDetail detail in viewModel.OrderDetails.Where(x => x.IsRootItem))
            {
                if (!IsOrderDetailDeliverableOrReturned(detail))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Non-allocatable lines always pass. Otherwise Picking plus Waiting to Go plus Delivered
        /// minus Returned must equal Qty exactly. For example, Picking 2, Waiting to Go 3,
        /// Delivered 5 and Returned 0 match Qty 10.
        /// </summary>
        private bool IsOrderDetailDeliverableOrReturned(IOrderDetail orderDetail)
        {
            if (!orderDetail.IsAllocatable)
                return true;

            var pickingWeighingPacking = (orderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0) + 
                                         (orderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0);
            var alreadyDelivered = orderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0;
            var returned = orderDetail.StateQtyCollection.QtyReturned?.Qty ?? 0;

            return (pickingWeighingPacking + alreadyDelivered - returned )== orderDetail.Qty;
        }


        public void DeliverAllProducts(OrderDetailsProductsViewModel viewModel)
        {
            // Throws before any line is touched, so a failed check changes nothing.
            if (!AllProductsDeliverableOrReturned(viewModel))
                throw new Exception("All products must be deliverable before calling DeliverAllProducts()!");

            // we need to set all root items to delivered to their respective qty, including picking, WTG
            foreach (IOrderDetail detail in viewModel.OrderDetails)
            {
                // Lines with any Returned quantity, or with no Delivered state, are skipped and
                // left as they are.
                if (!detail.IsRootItem) 
                    continue;
                if ((detail.StateQtyCollection.QtyReturned?.Qty ?? 0) != 0) 
                    continue;
                if (detail.StateQtyCollection.QtyDelivered == null) 
                    continue;
                
                // The reset happens before the quantity is worked out, so QtyToBeDelivered reads
                // the delivered state as it stands after the reset.
                ResetAllStateQtysExceptDelivered(detail);

                var qtyToBeDelivered = QtyToBeDelivered(detail);
                // Adding Qty minus the delivered quantity leaves the delivered quantity at exactly
                // Qty. With Qty 10 and 4 delivered, 6 is added and StockController receives that
                // 6.
                detail.StateQtyCollection.QtyDelivered.Qty += qtyToBeDelivered;
                viewModel.StockController.AdjustDeliveredQty(detail, qtyToBeDelivered, true);
            }
        }

        public void DeliverAllDeliverableProducts(OrderDetailsProductsViewModel viewModel)
        {
            // we need to set all root items to delivered to their respective qty, including picking, WTG
            foreach (IOrderDetail detail in viewModel.OrderDetails)
            {
                if (!detail.IsRootItem) 
                    continue;
                if ((detail.StateQtyCollection.QtyReturned?.Qty ?? 0) != 0) 
                    continue;
                // Unlike DeliverAllProducts, a line that is not deliverable is skipped here
                // instead of stopping the whole run.
                if (!IsOrderDetailDeliverableOrReturned(detail))
                    continue;
                if (detail.StateQtyCollection.QtyDelivered == null)
                    continue;
                
                ResetAllStateQtysExceptDelivered(detail);
                var qtyToBeDelivered = 
                    QtyToBeDelivered(detail);
                detail.StateQtyCollection.QtyDelivered.Qty += qtyToBeDelivered;
                viewModel.StockController.AdjustDeliveredQty(detail, qtyToBeDelivered, true);
            }
        }

        /// <summary>
        /// Sets every active state to 0 except those whose TypeId is 7.
        /// </summary>
        private void ResetAllStateQtysExceptDelivered(IOrderDetail orderDetail)
        {
            foreach (var state in orderDetail.StateQtyCollection.GetActiveStates())
            {
                if (state.TypeId == 7)
                    continue;
                state.Qty = 0;
            }
        }

        /// <summary>
        /// The result is negative when more than Qty is already delivered, and adding it then
        /// lowers the delivered quantity.
        /// </summary>
        private int QtyToBeDelivered(IOrderDetail orderDetail)
        {
            var alreadyDelivered = orderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0;
            return orderDetail.Qty - alreadyDelivered;
        }

        /// <summary>
        /// This total and the two below include non-root lines and count missing states as 0.
        /// </summary>
        private int TotalProductQty(OrderDetailsProductsViewModel viewModel)
        {
            var total = 0;
            foreach (IOrderDetail detail in viewModel.OrderDetails)
            {
                total += detail.Qty;
            }

            return total;
        }

        private int TotalDeliveredProductQty(OrderDetailsProductsViewModel viewModel)
        {
            var total = 0;
            foreach (IOrderDetail detail in viewModel.OrderDetails)
            {
                total += detail.StateQtyCollection.QtyDelivered?.Qty ?? 0;
            }

            return total;
        }

        private int TotalReturnedProductQty(OrderDetailsProductsViewModel viewModel)
        {
            var total = 0;
            foreach (IOrderDetail detail in viewModel.OrderDetails)
            {
                total += detail.StateQtyCollection.QtyReturned?.Qty ?? 0;
            }

            return total;
        }
    }
}
