/*
 * Runs the stock deallocation flow for one SKU. A modal dialog collects how much to take from each
 * order, the chosen quantities are deleted through the deallocator, and each affected order is
 * then re-saved under automatic stock control and given an internal note.
 * GetUserDeallocationChoices must run first, because it creates the dialog and records the SKU
 * that the other two methods read.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using IXTETOR.db;
using Pelviria.Pro.WPF.Classes.Orders.AutoStockControl;
using Pelviria.Pro.WPF.Classes.Orders.InternalNotes;
using Pelviria.Pro.WPF.Views.Orders;
using Pelviria.Pro.WPF.Views.ViewFactory;
using static Pelviria.Shared.Orders;
using Pelviria.User;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public class StockReallocator : IStockReallocator
    {
        private StockReallocatorView _stockReallocatorView;

        private readonly IStockDeallocator _stockDeallocator;
        private readonly IOrderLoader _orderLoader;
        private readonly IOrderInternalNoteAdder _internalNoteAdder;
        private readonly IPelviriaUser _pelviriaUser;
        private int? _sku;
        private readonly IViewFactory _viewFactory;

        public StockReallocator(IStockDeallocator stockDeallocator,
            IOrderLoader orderLoader, IOrderInternalNoteAdder internalNoteAdder,
            IPelviriaUser pelviriaUser, IViewFactory viewFactory)
        {
            _stockDeallocator = stockDeallocator;
            _orderLoader = orderLoader;
            _internalNoteAdder = internalNoteAdder;
            _pelviriaUser = pelviriaUser;
            _viewFactory = viewFactory;
        }

        public bool AllocationsDeleted { get; set; }

        public bool GetUserDeallocationChoices(int sku, int qty, int handle)
        {
            _stockReallocatorView = _viewFactory.CreateStockReallocatorView(sku, qty, handle);
            _sku = sku;
            // ShowDialog returns a nullable bool, and a null result is read as false, so
            // AllocationsDeleted is true only when the dialog reports true.
            AllocationsDeleted = _stockReallocatorView.ShowDialog().GetValueOrDefault();
            return AllocationsDeleted;
        }

        
        public void DeAllocateStock(int sku)
        {
            if (_stockReallocatorView == null) throw new NullReferenceException("_stockReallocatorView must be initialised by "
                + "GetUserDeallocationChoices() first!");

            // Reads the quantities from the dialog's view model after the dialog has closed, so
            // the user's last edits are what get deleted.
            _stockDeallocator.DeallocateStock(sku, _stockReallocatorView.Viewmodel.ReallocatorOrderItems.ToList());
        }

        public async Task DoAutoStockControlAsync()
        {
            // Only the SKU is checked; the view is assigned in the same call, so a set SKU means a
            // view was created.
            if (_sku == null) throw new NullReferenceException("_sku must be initialised by "
                + "GetUserDeallocationChoices() first!");

            // Orders whose quantity was left unchanged are skipped, the same filter the
            // deallocator uses.
            var orderItemsWithQtyToBeAllocated =
                _stockReallocatorView.Viewmodel.ReallocatorOrderItems.Where(x => x.QtyToDeallocate != 0);

            foreach (var reallocatorOrderItem in orderItemsWithQtyToBeAllocated)
            {
                // Orders are handled one at a time: each is reloaded, wrapped in a products view
                // model in automatic mode and saved with the StockControlUpdated reason before its
                // note is added.
                var orderDetailsViewModel = _viewFactory.CreateOrderDetailsProductsViewModel(_orderLoader.Load(reallocatorOrderItem.OrderNo),
                    StockControlModes.Automatic, 0);

                await orderDetailsViewModel.SaveDataToModelAsync(DataSaveReason.StockControlUpdated);

                // The note records the quantity, SKU, order number and the current user's name.
                var internalNote = $"Qty {reallocatorOrderItem.QtyToDeallocate} of SKU: {_sku} was de-allocated from order {reallocatorOrderItem.OrderNo} "
                                   + $"by {_pelviriaUser.UserName}." + System.Environment.NewLine + System.Environment.NewLine
                                   + "It is recommended to review the order to ensure that the de-allocated items are being re-ordered.";

                _internalNoteAdder.AddInternalNote(internalNote,
                    $"Stock has been de-allocated from order {reallocatorOrderItem.OrderNo}.",
                    reallocatorOrderItem.OrderNo);
            }
        }
    }
}
