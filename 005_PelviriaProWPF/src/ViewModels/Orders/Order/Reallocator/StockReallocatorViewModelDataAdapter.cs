/*
 * Fills a StockReallocatorViewModel with one editable line for each entry that IOrdersDynamic
 * returns for the view model's Sku. Each line starts with its resultant allocation equal to its
 * original allocation. It is given the view model's AllocationsSatisfied and FreeQtyStillRequired
 * so it can query live totals, and its change event is wired to OnOrderItemAllocationChanged. The
 * token overload and LoadRecordData both lead to the same load.
 */
using System.Collections.ObjectModel;
using IXTETOR.DAL.Interfaces;
using IXTETOR.Data.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public class StockReallocatorViewModelDataAdapter : IStockReallocatorViewModelDataAdapter<StockReallocatorViewModel>
    {
        public void LoadDataFromModel(StockReallocatorViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        // No lookup lists to load.
        public void LoadLookupData(StockReallocatorViewModel viewModel)
        {
        }
        public void LoadRecordData(StockReallocatorViewModel viewModel) => LoadDataFromModel(viewModel);

        private readonly IOrdersDynamic _ordersDynamic;

        public StockReallocatorViewModelDataAdapter(IOrdersDynamic ordersDynamic)
        {
            _ordersDynamic = ordersDynamic;
        }
        public void LoadDataFromModel(StockReallocatorViewModel viewModel)
        {
            ReallocatorOrderItemsDto dto = _ordersDynamic.GetReallocatorOrderItemsDto(viewModel.Sku);
            // A new collection is assigned on each load, so reloading replaces the lines rather
            // than appending to them.
            viewModel.ReallocatorOrderItems = new ObservableCollection<IReallocatorOrderItem>();
            foreach (var reallocatorOrderItem in dto.ReallocatorOrderItems)
            {
                // The method groups bind to this view model instance and are evaluated when the
                // line calls them, not when the line is built.
                ReallocatorOrderItem item = new ReallocatorOrderItem(reallocatorOrderItem.OriginalQtyAllocated, viewModel.AllocationsSatisfied, viewModel.FreeQtyStillRequired)
                {
                    CustomerName = reallocatorOrderItem.CustomerName,
                    OrderNo = reallocatorOrderItem.OrderNo,
                    OrderComments = reallocatorOrderItem.OrderComments,
                    ResultantQtyAllocated = reallocatorOrderItem.OriginalQtyAllocated
                };

                // From here on, each allocation change on the line adds its delta to the view
                // model's FreeQtyAvailable.
                item.OrderItemAllocationChanged += viewModel.OnOrderItemAllocationChanged;
                viewModel.ReallocatorOrderItems.Add(item);
            }
        }

        public void SaveDataToModel(StockReallocatorViewModel viewModel)
        {
        }
    }
}
