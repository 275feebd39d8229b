/*
 * Validates and records a stock allocation typed into an order line, then announces the product's
 * new stock level. AllocationChanged parses the text and runs Validate, which stops the change by
 * throwing one of the StockAllocationException subtypes. It then picks the line id to store the
 * allocation under, asks the products layer to allocate, and raises StockLevelChangedEvent with
 * the refreshed level. An unsaved line borrows a temporary id, which
 * UpdateAllocationOrderDetailsId later swaps for the real one.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Allocations
{
    using System;
    using IXTETOR.DAL.Interfaces;

    public class AllocationManager : IAllocationManager
    {
        private readonly IProductsDynamic _productsDynamic;
        private readonly IOrdersDynamic _ordersDynamic;

        public AllocationManager(IProductsDynamic productsDynamic, IOrdersDynamic ordersDynamic)
        {
            _productsDynamic = productsDynamic;
            _ordersDynamic = ordersDynamic;
        }

        public event EventHandler<StockLevelChangedEventArgs> StockLevelChangedEvent;

        public void AllocationChanged(IOrderDetail orderDetail, string value)
        {
            // Text that isn't a whole number is ignored without error, and nothing is allocated.
            if (!int.TryParse(value, out int newAllocationValue))
            {
                return;
            }

            // Must come before AllocateStock, so that a thrown exception leaves stock untouched.
            Validate(orderDetail, newAllocationValue);

            int validOrderDetailsId = GetValidOrderDetailsId(orderDetail);

            _productsDynamic.AllocateStock(orderDetail.Sku, validOrderDetailsId, newAllocationValue);

            string stockLevel = _productsDynamic.GetStockLevel(orderDetail.Sku);

            StockLevelChangedEvent?.Invoke(this, new StockLevelChangedEventArgs(orderDetail.Sku, stockLevel));
        }

        private int GetValidOrderDetailsId(IOrderDetail orderDetail)
        {
            // A saved line uses its own Id. An unsaved one gets a temporary id that is drawn once
            // and then reused, because 0 means none has been drawn yet.
            if (orderDetail.HasBeenCommitedToModel())
            {
                return orderDetail.Id;
            }

            if (orderDetail.TemporaryAllocationId != 0)
            {
                return orderDetail.TemporaryAllocationId;
            }

            orderDetail.TemporaryAllocationId = _ordersDynamic.GetNextTemporaryOrderDetailsId();

            return orderDetail.TemporaryAllocationId;
        }

        private void Validate(IOrderDetail orderDetail, int allocationValue)
        {
            // A negative line quantity skips every check below.
            if (orderDetail.Qty < 0)
            {
                return;
            }

            if (allocationValue < 0)
            {
                throw new LessThanZeroException("Allocation amount must be greater than or equal to zero.");
            }

            if (allocationValue > orderDetail.Qty)
            {
                throw new OverAllocationException("You are attempting to allocate more stock than the quantity requires.");
            }

            if (!int.TryParse(orderDetail.Allocated, out int currentAllocationValue))
            {
                return;
            }

            // E.g. Qty 10, Allocated "4" and a new value of 7 give a change of 3, so at least 3
            // free units are needed. Lowering the value gives a negative change, which always
            // passes.
            int allocationChange = allocationValue - currentAllocationValue;

            if (_productsDynamic.FreeStockLevel(orderDetail.Sku, orderDetail.OrderNo) < allocationChange)
            {
                throw new NotEnoughFreeStockException("There is not enough free stock to allocate this amount.");
            }
        }

        public void UpdateAllocationOrderDetailsId(int oldId, int newId, int sku, string qty)
        {
            // An unparseable qty leaves allocationQty at 0.
            int.TryParse(qty, out int allocationQty);

            _productsDynamic.UpdateAllocationOrderDetailsId(oldId, newId, sku, allocationQty);
        }
    }
}
