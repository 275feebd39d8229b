using System.Collections.ObjectModel;
using System.Linq;
using System;
using Pelviria.Pro.WPF.ViewModels.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    /// <summary>
    /// Works out how many units of a child assembly line the parent line's stock can cover.
    /// </summary>
    public class AssemblyFulfiller : IAssemblyFulfiller
    {
        private readonly IStockControlHelpers _stockControlHelpers;
        private readonly IObservableCollectionHierarchy<IOrderDetail> _hierarchy;

        public AssemblyFulfiller(IStockControlHelpers stockControlHelpers,
            IObservableCollectionHierarchy<IOrderDetail> hierarchy)
        {
            _stockControlHelpers = stockControlHelpers;
            _hierarchy = hierarchy;
        }

        /// <summary>
        /// Lines with no Fulfilled state are left unchanged.
        /// </summary>
        public void FulfilOrderDetail(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            if (orderDetail.StateQtyCollection.QtyFulfilled != null)
                orderDetail.StateQtyCollection.QtyFulfilled.Qty = GetFulfilmentQty(orderDetail, orderDetails);
        }
        
        /// <summary>
        /// Notes...
        /// FULFILLED
        /// Add any items that are already sitting in the parents Free Stock Level is added to the item
        /// Works out of the parent can either allocate any more components, if so the fulfilled number is the maximum number that can
        /// be allocated.
        /// 
        /// ALLOCATED
        /// The parent has enough items to fulfil the item however, the fulfilment uses all the parents free stock level making it 0
        /// in those cases the allocated items in the parent are used.
        /// </summary>
        public int GetFulfilmentQty(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            var freeStockLevel =  GetParentItemQtyInFreeStock(orderDetail, orderDetails);
            var allocated      =  GetParentItemAllocatedQty(orderDetail, orderDetails);

            var baseQty = orderDetail.BaseQty;
            // Assumes the parent is among the given details; when it is not, this and the helpers
            // below throw on null.
            var parentItem = GetParent(orderDetail, orderDetails);

            // Parent units that are available or already past assembly, multiplied by the child's
            // per-parent quantity. Example: 3 parent units with a BaseQty of 2 can cover 6
            // children.
            var delta = (allocated + freeStockLevel +
                         (parentItem.StateQtyCollection.QtyKitted?.Qty ?? 0) +
                         (parentItem.StateQtyCollection.QtyFulfilled?.Qty ?? 0) +
                         (parentItem.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0) +
                         (parentItem.StateQtyCollection.QtyDelivered?.Qty ?? 0) + 
                         (parentItem.StateQtyCollection.QtyReturned?.Qty ?? 0)) * baseQty;
            
            //logic for Kitting - consider Picking, Allocatable and Kitted stock levels
            var alreadyActioned = 0;
            // Units of a non-allocatable child already in Picking, Kitted, On Order or Purchasing
            // are taken off what remains to fulfil.
            if (!orderDetail.IsAllocatable)
                alreadyActioned = (orderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0) + 
                                  (orderDetail.StateQtyCollection.QtyKitted?.Qty ?? 0) + 
                                  (orderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0) + 
                                  (orderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0);
            // The result is capped at the units still outstanding. Example: Qty 10 with 4 already
            // actioned and 6 coverable gives 6.
            return Math.Min(delta, orderDetail.Qty - alreadyActioned);
        }

        private IOrderDetail GetParent(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            return orderDetails.FirstOrDefault(x => x.Id == orderDetail.ParentOrderDetailsId);
        }
        
        /// <summary>
        /// The parent is looked up once for each of the two helpers.
        /// </summary>
        private int GetParentItemQtyInFreeStock(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            var parentItem = GetParent(orderDetail, orderDetails);
            return  _stockControlHelpers.GetFreeStockLevel(parentItem, orderDetails.ToList());
        }

        private int GetParentItemAllocatedQty(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            var parentItem = GetParent(orderDetail, orderDetails);
            if (parentItem.IsAllocatable)
                return Convert.ToInt32(parentItem.Allocated);
            return 0;
        }
    }
}
