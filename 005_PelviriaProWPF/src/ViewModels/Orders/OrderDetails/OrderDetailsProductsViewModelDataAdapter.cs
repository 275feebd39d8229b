/*
 * Loads an order's stored lines into the products view model, adds new product hierarchies as
 * lines, deletes lines (cascading through assemblies) and writes every pending change back in one
 * batch. SetStockController must be called before AddProduct or before loading an order whose
 * OrderNo is above 0, and LoadLookupData should come first because both paths pick each line's tax
 * rate from VatRates. Every loaded or added line is wired to the view model's quantity, price,
 * stock and state handlers, and its status objects share the view model's StockController. Lines
 * added in the session carry negative ids from NormaliseIds. SaveDataToModel swaps those ids for
 * the database ids that UpdateOrderDetails returns.
 */
using IXTETOR;
using IXTETOR.Data.Orders;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;
using static IXTETOR.DAL.TaxDynamic;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Generic;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation;
using static Pelviria.Shared.Orders;
using Pelviria.WPF.Framework.Notifications;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    /// <summary>
    /// DeletedOrderDetails lives across calls and is emptied only in SaveDataToModel, so the same
    /// adapter instance must handle both the deletes and the save that persists them.
    /// </summary>
    public class OrderDetailsProductsViewModelDataAdapter : IOrderDetailsProductsViewModelDataAdapter<OrderDetailsProductsViewModel>
    {
        /// <summary>
        /// Both entry points run the full synchronous reload in LoadDataFromModel(viewModel), which
        /// replaces OrderDetails with lines read from the database.
        /// </summary>
        public void LoadDataFromModel(OrderDetailsProductsViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        public void LoadRecordData(OrderDetailsProductsViewModel viewModel) => LoadDataFromModel(viewModel);

        public OrderDetailsProductsViewModelDataAdapter( IOrdersDynamic ordersDynamic,
                                                        ITaxDynamic taxDynamic,
                                                        IProductsDynamic productsDynamic,
                                                        IOrderDetailStatusContextFactory orderDetailStatusContextFactory,
                                                        IOrderDetailFactory orderDetailFactory,
                                                        IUserNotification userNotification,
                                                        IPurchasesDynamic purchasesDynamic,
                                                        IObservableCollectionHierarchy<IOrderDetail> observableCollectionHierarchy)
        {
            _ordersDynamic = ordersDynamic;
            _taxDynamic = taxDynamic;
            _productsDynamic = productsDynamic;
            _orderDetailStatusContextFactory = orderDetailStatusContextFactory;
            _orderDetailFactory = orderDetailFactory;
            _userNotification = userNotification;
            _purchasesDynamic = purchasesDynamic;
            _observableCollectionHierarchy = observableCollectionHierarchy;
            // Starts empty; DeleteOrderDetail and DeleteChildOrderDetails fill it, and
            // SaveDataToModel turns each id into an IsDeleted write.
            DeletedOrderDetails = new List<int>();
        }

        private readonly IOrdersDynamic _ordersDynamic;
        private readonly ITaxDynamic _taxDynamic;
        private readonly IProductsDynamic _productsDynamic;
        private readonly IOrderDetailStatusContextFactory _orderDetailStatusContextFactory;
        /// <summary>
        /// Not readonly and not set by the constructor: it stays null until SetStockController
        /// runs, and LoadOrderDetails and AddProduct throw InvalidOperationException while it is
        /// null.
        /// </summary>
        private IStockController _stockController;
        private readonly IOrderDetailFactory _orderDetailFactory;
        private readonly IUserNotification _userNotification;
        private readonly IPurchasesDynamic _purchasesDynamic;
        private readonly IObservableCollectionHierarchy<IOrderDetail> _observableCollectionHierarchy;

        /// <summary>
        /// Ids removed from the grid since the last save. DeleteOrderDetail records only positive
        /// ids, because negative ids belong to lines that were never stored.
        /// </summary>
        private List<int> DeletedOrderDetails { get; set; }

        public void SetStockController( IStockController stockController )
        {
            _stockController = stockController;
        }

        public void LoadLookupData( OrderDetailsProductsViewModel viewModel )
        {
            // LoadOrderDetails and AddProduct look up each line's rate here by TaxId, so a line
            // whose TaxRateId has no match gets a null rate.
            viewModel.VatRates = _taxDynamic.ListWithFormattedDescription();
        }

        public void LoadDataFromModel( OrderDetailsProductsViewModel viewModel )
        {
            // Falls back to mode 0 when the order or its DbOrder is missing. In mode 0,
            // GetLineTotal rounds the unit price to 2 places before multiplying.
            viewModel.TaxCalculationMode = viewModel.Order?.DbOrder?.TaxCalculationMethod ?? 0;

            // A fresh collection replaces the old lines, so a reload discards any unsaved line
            // edits held in the previous one.
            viewModel.OrderDetails = new System.Collections.ObjectModel.ObservableCollection<IOrderDetail>();

            // GetSellPrice uses this flag to choose the trade margin over the retail margin for
            // lines added later.
            viewModel.IsTradeSale = viewModel.Order.DbOrder.UseTradeMargins.GetValueOrDefault();

            // Only a stored order (OrderNo above 0) has lines to fetch. A new order keeps the
            // empty collection, and its lines are not put into a read-only state here.
            if( viewModel.Order?.DbOrder?.OrderNo > 0 )
            {
                LoadOrderDetails( viewModel );
                SetOrderDetailsReadOnlyState( viewModel );
            }

            // The flag is cleared before the snapshot and before auto stock control. Anything
            // DoAutoStockControl changes therefore shows up as HasChanges, which is copied below.
            viewModel.HasChanges = false;
            viewModel.StoreInitialStockControlSnapshot();

            // Auto stock control runs only for orders that are neither inactive nor complete.
            if( !viewModel.Order.StatusContext.IsInactive() && !viewModel.Order.StatusContext.IsComplete() )
            {
                viewModel.DoAutoStockControl();
            }

            // True only when auto stock control altered something during this load, since
            // HasChanges was false just before it ran.
            viewModel.AutoStockControlMadeChangesOnLoad = viewModel.HasChanges;
        }

        private void SetOrderDetailsReadOnlyState( OrderDetailsProductsViewModel viewModel )
        {
            // Order is Inactive or Completed. So....
            if( viewModel.Order.StatusContext.IsInactive() || viewModel.Order.StatusContext.IsComplete() )
            {
                // Set entire Order as read-only...
                viewModel.IsReadOnly = true;

                // ...but don't set them as IsReadOnly=True becanuse we want the User to be able to
                // configure Row and Assembly Details and Descriptions - this field will only be set
                // as ReadOnly at aggregateroot-level.
                viewModel.OrderDetails.ToList().ForEach( x => x.IsStateQtyReadOnly = true );
            }

            // Quotes lock only the state quantities; unlike inactive or complete orders, the view
            // model itself stays editable.
            if( viewModel.Order.StatusContext.IsQuote() )
            {
                viewModel.OrderDetails.ToList().ForEach( x => x.IsStateQtyReadOnly = true );
            }
        }

        /// <summary>
        /// Stored lines keep their saved PriceEach rather than being repriced from margins as
        /// AddProduct does. Qty goes through Convert.ToInt32 for the line total, so a fractional
        /// quantity is rounded to the nearest integer, with ties going to the even value. Example
        /// in mode 0: Qty 3, PriceEach 1.235 gives 3 × 1.24 = 3.72.
        /// </summary>
        private void LoadOrderDetails( OrderDetailsProductsViewModel viewmodel )
        {
            if( _stockController == null )
            {
                throw new InvalidOperationException(
                    "Stock Controller must be initialised via SetStockController() method injection before use!" );
            }

            foreach( var orderDetail in _ordersDynamic.GetOrderDetailsDtoByOrderNo( viewmodel.Order.DbOrder.OrderNo ) )
            {
                var newOrderDetail = _orderDetailFactory.GetOrderDetail( orderDetail,
                                                                        viewmodel.Order,
                                                                        _orderDetailStatusContextFactory,
                                                                        viewmodel.VatRates.FirstOrDefault( x => x.TaxId == orderDetail.TaxRateId ),
                                                                        orderDetail.PriceEach,
                                                                        GetLineTotal( Convert.ToInt32( orderDetail.Qty ),
                                                                                        orderDetail.PriceEach,
                                                                                        viewmodel ),
                                                                        viewmodel.TaxCalculationMode,
                                                                        viewmodel.WinFormOwnerHandle );

                // These subscriptions let the view model react to price, quantity, stock-level,
                // property and state-quantity changes on this line.
                newOrderDetail.OnLineItemPriceChanged += viewmodel.OrderDetail_OnLineItemPriceChanged;
                newOrderDetail.OnQtyChanged += viewmodel.OrderDetailQtyChanged;
                newOrderDetail.OnQtyIncreased += viewmodel.OrderDetailQtyIncreased;
                newOrderDetail.OnQtyReduced += viewmodel.OrderDetailQtyReduced;
                newOrderDetail.StockLevelChangedEvent += viewmodel.OrderDetailOnStockLevelChangedEvent;
                newOrderDetail.PropertyChanged += viewmodel.OrderDetailPropertyChanged;
                newOrderDetail.OnStateQtyTransitionCommand += viewmodel.OnStateQtyTransitionCommand;
                newOrderDetail.OnStateQtyChangedHandler += viewmodel.OnOrderDetailStateQtyChanged;

                // Each status object is cast to StatusBase, so a status of any other type throws
                // InvalidCastException. ToList iterates a copy of Statuses.
                foreach ( var status in newOrderDetail.StatusContext.Statuses.ToList() )
                {
                    ( ( StatusBase ) status ).StockController = viewmodel.StockController;
                }

                newOrderDetail.OnHasChanges += viewmodel.OnOrderDetailHasChanges;

                // Runs after the statuses have been given the stock controller, so status logic
                // triggered here can reach it.
                _stockController.SetStatus( newOrderDetail );

                newOrderDetail.HasChanges = false; // because we just added them, we need to clear the HasChanges flag;

                viewmodel.OrderDetails.Add( newOrderDetail );
                // The level is found after Add because FindItemLevel searches OrderDetails, which
                // must already hold the line and any parent loaded before it.
                newOrderDetail.HierarchyLevel = _observableCollectionHierarchy.FindItemLevel( newOrderDetail,
                                                                                              viewmodel.OrderDetails );
            }
        }

        /// <summary>
        /// Returns the hierarchy's root line, or null when the user declines a discontinued
        /// product; in that case nothing has been added to OrderDetails. Every row of the SKU's
        /// hierarchy becomes a line priced from cost and margin. Stock control then runs once over
        /// the whole collection.
        /// </summary>
        public IOrderDetail AddProduct( int sku, int? defaultAssemblyId, OrderDetailsProductsViewModel viewmodel )
        {
            if( _stockController == null )
            {
                throw new InvalidOperationException(
                    "Stock Controller must be initialised via SetStockController() method injection before use!" );
            }

            var orderDetailsForSku = _ordersDynamic.GetProductHierarchyBySku( sku, defaultAssemblyId );

            // Only the root row's Discontinued flag triggers the prompt; discontinued child rows
            // are added without asking.
            if( IsRootItemDiscontinued(orderDetailsForSku) )
            {
                var answer = _userNotification.AskUserConfirmation("Add Discontinued Product", "This product has been discontinued.\r\n\r\nAre you sure you want to add the product to the order?");
                if (!answer)
                {
                    return null;
                }
            }

            // Renumbers the fetched rows to negative ids below any unsaved ids already in the
            // grid, so adding the same product twice keeps ids and parent links distinct.
            NormaliseIds( orderDetailsForSku, viewmodel );

            IOrderDetail rootOrderDetail = null;
            foreach( var orderDetail in orderDetailsForSku )
            {
                // The ex-tax sell price is computed fresh from the row's cost and the trade or
                // retail margin, then used both as PriceEach and for the line total.
                decimal sellPriceExTax = GetSellPrice(orderDetail.CostPrice, orderDetail.TradeMargin, orderDetail.RetailMargin, viewmodel);

                var newOrderDetail = _orderDetailFactory.GetOrderDetail(orderDetail,
                                                                        viewmodel.Order,
                                                                        _orderDetailStatusContextFactory,
                                                                        viewmodel.VatRates.FirstOrDefault(x => x.TaxId == orderDetail.TaxRateId),
                                                                        sellPriceExTax,
                                                                        GetLineTotal(orderDetail.Qty, sellPriceExTax, viewmodel),
                                                                        viewmodel.TaxCalculationMode,
                                                                        viewmodel.WinFormOwnerHandle);

                newOrderDetail.OnLineItemPriceChanged += viewmodel.OrderDetail_OnLineItemPriceChanged;
                // The factory's status context is replaced by a fresh one for this line and order
                // before the statuses are given the stock controller below.
                newOrderDetail.StatusContext = _orderDetailStatusContextFactory.GetStatusContext(newOrderDetail, viewmodel.Order);

                foreach ( var status in newOrderDetail.StatusContext.Statuses.ToList() )
                {
                    ( ( StatusBase ) status ).StockController = viewmodel.StockController;
                }

                newOrderDetail.OnQtyChanged += viewmodel.OrderDetailQtyChanged;
                newOrderDetail.OnQtyIncreased += viewmodel.OrderDetailQtyIncreased;
                newOrderDetail.OnQtyReduced += viewmodel.OrderDetailQtyReduced;
                newOrderDetail.StockLevelChangedEvent += viewmodel.OrderDetailOnStockLevelChangedEvent;
                newOrderDetail.OnHasChanges += viewmodel.OnOrderDetailHasChanges;
                newOrderDetail.OnStateQtyTransitionCommand += viewmodel.OnStateQtyTransitionCommand;
                newOrderDetail.OnStateQtyChangedHandler += viewmodel.OnOrderDetailStateQtyChanged;

                if( viewmodel.Order.StatusContext.IsQuote() )
                {
                    // Same rule as SetOrderDetailsReadOnlyState: on a quote, new lines cannot have
                    // their state quantities edited.
                    newOrderDetail.IsStateQtyReadOnly = true;
                }

                if ( !newOrderDetail.IsAllocatable )
                {
                    // A non-allocatable line starts with a picking quantity of 1, set directly on
                    // the state collection.
                    newOrderDetail.StateQtyCollection.QtyPicking.Qty = 1;
                }

                viewmodel.OrderDetails.Add( newOrderDetail );
                // Set for every added line, so the order is dirty even when no other edit follows.
                viewmodel.HasChanges = true;

                if( orderDetail.IsRootItem )
                {
                    // If no fetched row is flagged IsRootItem, this stays null; that null is then
                    // passed to DoStockControl and returned.
                    rootOrderDetail = newOrderDetail;
                }

                newOrderDetail.HierarchyLevel = _observableCollectionHierarchy.FindItemLevel( newOrderDetail,
                                                                                              viewmodel.OrderDetails );
            }

            // Runs once, after all lines of the hierarchy are in the collection, so stock control
            // sees the root together with its children.
            _stockController.DoStockControl( rootOrderDetail, viewmodel.OrderDetails );

            return rootOrderDetail;
        }

        public List<Product> GetProductsByAnySku( string anySku )
        {
            return _productsDynamic.GetProductsByAnySku( anySku );
        }

        /// <summary>
        /// Returns false when no row is flagged as root. The first root row found decides the
        /// result.
        /// </summary>
        private bool IsRootItemDiscontinued(List<OrderDetailRead> orderDetails)
        {
            var rootItem = orderDetails.FirstOrDefault(x => x.IsRootItem == true);

            return (rootItem?.Discontinued ?? false);
        }

        public void DeleteOrderDetail( IOrderDetail orderDetail, OrderDetailsProductsViewModel viewModel )
        {
            // Allocation is reset to "0" before the line leaves the collection.
            orderDetail.Allocated = "0";

            int orderDetailsId = orderDetail.Id;

            // Lines with a zero or negative id were never stored, so dropping them from the grid
            // is enough.
            if( orderDetailsId > 0 )
            {
                DeletedOrderDetails.Add( orderDetailsId );
            }

            // Cascading happens only when the line is both a root item and an assembly.
            if( orderDetail.IsRootItem && orderDetail.IsAssembly )
            {
                DeleteChildOrderDetails( orderDetail, viewModel );
            }

            viewModel.OrderDetails.Remove( orderDetail );

            viewModel.HasChanges = true;
        }

        /// <summary>
        /// Walks the tree depth first by ParentOrderDetailsId. Example: root A (-1), child B (-2,
        /// parent -1), grandchild C (-3, parent -2): the call on A recurses into B, which records
        /// and removes C; then -2 is recorded and B is removed. Child ids are recorded whatever
        /// their sign.
        /// </summary>
        private void DeleteChildOrderDetails( IOrderDetail orderDetail, OrderDetailsProductsViewModel viewModel )
        {
            // ToList makes a snapshot, because the second loop removes these items from the same
            // collection it was filtered from.
            var childOrderDetails = viewModel.OrderDetails
                                         .Where( x => x.ParentOrderDetailsId == orderDetail.Id ).ToList();

            foreach( var childOrderDetail in childOrderDetails )
            {
                if( OrderDetailHasChildren( childOrderDetail, viewModel ) )
                {
                    DeleteChildOrderDetails( childOrderDetail, viewModel );
                }

                DeletedOrderDetails.Add( childOrderDetail.Id );
            }

            foreach( var child in childOrderDetails )
            {
                child.Allocated = "0";
                viewModel.OrderDetails.Remove( child );
            }
        }

        private bool OrderDetailHasChildren( IOrderDetail orderDetail, OrderDetailsProductsViewModel viewModel )
        {
            return viewModel.OrderDetails.Any( x => x.ParentOrderDetailsId == orderDetail.Id );
        }

        public void RowOrderChanged( OrderDetailsProductsViewModel viewModel )
        {
            // Only marks the order dirty; the new positions are written by UpdateSortOrder during
            // SaveDataToModel.
            viewModel.HasChanges = true;
        }

        private void UpdateSortOrder( OrderDetailsProductsViewModel viewModel )
        {
            // autosort isn't working when you drag and drop row items so...
            // ... for the moment, we will just use the grid view row positions to send the 
            // sorting position back - please note that sorting will not work as soon as user
            // re-arranges the sort order but once they save and are back in the program, then
            // it will return to the default arrangement

            var rowPosition = 10;

            foreach( var orderDetail in viewModel.OrderDetails )
            {
                if( orderDetail.IsRootItem )
                {
                    orderDetail.SortOrder = rowPosition;
                    rowPosition += 10;
                }
            }
        }

        private int GetInitialOrderDetailStatus( Product product, OrderDetailsProductsViewModel viewModel )
        {
            if (product.StockLevel.GetValueOrDefault() == 0)
            {
                return (int) Pelviria.Shared.Orders.OrderDetailStatus.Purchasing;
            }

            if( viewModel.StockControlMode != StockControlModes.SemiAutomatic )
            {
                return ( int ) Pelviria.Shared.Orders.OrderDetailStatus.Picking;
            }

            if( ( !product.Allocatable ) ?? false )
            {
                return ( int ) Pelviria.Shared.Orders.OrderDetailStatus.Picking;
            }

            int freeStockLevel = _productsDynamic.FreeStockLevel( product.SKU, 0 );

            if( freeStockLevel > 0 )
            {
                return ( int ) Pelviria.Shared.Orders.OrderDetailStatus.Picking;
            }

            return ( int ) Pelviria.Shared.Orders.OrderDetailStatus.Purchasing;
        }

        /// <summary>
        /// Builds one write batch: changed lines with their active state quantities, followed by a
        /// delete entry for each pending id. After UpdateOrderDetails returns, temporary negative
        /// ids are swapped for the new ids, auto-purchase lines are registered, baselines are reset
        /// and the stock-level changes are cleared.
        /// </summary>
        public void SaveDataToModel( OrderDetailsProductsViewModel viewModel )
        {
            // Runs first so the written lines carry their current row positions.
            UpdateSortOrder( viewModel );

            OrderDetailsWriteDto orderDetailsForUpdate = new OrderDetailsWriteDto
                                                         {
                                                             OrderNo = viewModel.Order.DbOrder.OrderNo
                                                         };

            foreach( var orderDetail in viewModel.OrderDetails )
            {
                // Only dirty lines are sent, but every line has its flag cleared below.
                if( orderDetail.HasChanges )
                {
                    var orderDetailWrite = new OrderDetailsWrite
                                           {
                                               Id = orderDetail.Id,
                                               Sku = orderDetail.Sku,
                                               Qty = orderDetail.Qty,
                                               CostPrice = orderDetail.CostPrice,
                                               PriceEach = orderDetail.PriceEach,
                                               TaxRateId = orderDetail.SelectedVatRate.TaxId,
                                               SerialNumber = orderDetail.SerialNumber,
                                               Comments = orderDetail.Comments,
                                               SelectedOrderDetailStatusId = orderDetail.SelectedStatus.Id,
                                               SortOrder = orderDetail.SortOrder,
                                               IsDeleted = false,
                                               AssemblyId = orderDetail.AssemblyId,
                                               ParentOrderDetailsId = orderDetail.ParentOrderDetailsId,
                                               AutoPurchase = orderDetail.IsAutoPurchaseEnabled,
                                               ReturnedItemsGoBackIntoStock = orderDetail.ReturnedItemsGoBackIntoStock
                                           };

                    // Only active states are written, each with its quantity and delta.
                    foreach( var state in orderDetail.StateQtyCollection.GetActiveStates() )
                    {
                        orderDetailWrite.StateQtys.Add( new OrderDetailsStateQtysWrite
                                                        {
                                                            TypeId = state.TypeId,
                                                            Qty = state.Qty,
                                                            QtyDelta = state.QtyDelta
                                                        } );
                    }

                    orderDetailsForUpdate.OrderDetails.Add( orderDetailWrite );
                }

                orderDetail.HasChanges = false; // because the changes have been saved.
            }

            foreach( var deletedId in DeletedOrderDetails )
            {
                orderDetailsForUpdate.OrderDetails.Add( new OrderDetailsWrite
                                                        {
                                                            Id = deletedId,
                                                            IsDeleted = true
                                                        } );
            }

            // Emptied before the database call, so each pending delete is sent only once.
            DeletedOrderDetails.Clear();

            // Each returned item pairs a line's OriginalId with its NewId.
            var updatedDtos = _ordersDynamic.UpdateOrderDetails( orderDetailsForUpdate );

            // loop through all orderdetails after the update > get the original negative row ids and update allocation ids and parent assembly ids
            foreach( var orderDetail in viewModel.OrderDetails )
            {
                // Every line is checked against every returned pair, for both its own id and its
                // parent link. Example: new root -1 saved as 501 and child -2 (parent -1) saved as
                // 502 leave the child with id 502 and parent 501, whatever the order of the pairs.
                foreach( var updatedDto in updatedDtos )
                {
                    if( orderDetail.Id == updatedDto.OriginalId )
                    {                        
                        //Update allocations id and allocated property
                        if( orderDetail.TemporaryAllocationId != 0 )
                        {
                            // The temporary allocation is moved onto the real line id and then
                            // cleared, so a later save does not move it again.
                            orderDetail.UpdateAllocationOrderDetailsId( orderDetail.TemporaryAllocationId,
                                                                        updatedDto.NewId,
                                                                        orderDetail.Sku,
                                                                        orderDetail.Allocated);

                            orderDetail.TemporaryAllocationId = 0;
                        }

                        orderDetail.Id = updatedDto.NewId;
                    }

                    if( orderDetail.ParentOrderDetailsId == updatedDto.OriginalId )
                    {
                        orderDetail.ParentOrderDetailsId = updatedDto.NewId;
                    }
                }
            }

            // Only active orders register purchases, and assembly lines are skipped. These calls
            // come after the id swap, so real ids are passed. Example: purchasing 2 plus on order
            // 3 sends 5.
            if( viewModel.Order.StatusContext.IsActive() )
            {
                foreach ( var orderDetail in viewModel.OrderDetails )
                {
                    if ( !orderDetail.IsAssembly && orderDetail.IsAutoPurchaseEnabled )
                    {
                        _purchasesDynamic.AddOrderLineItemToPurchases( orderDetail.Sku, orderDetail.Id, orderDetail.StateQtyCollection.QtyPurchasing.Qty+ orderDetail.StateQtyCollection.QtyOnOrder.Qty );
                    }
                }
            }

            foreach (var orderDetail in viewModel.OrderDetails)
            {
                //Reset allocated initial value
                if (orderDetail.IsAllocatable)
                    orderDetail.AllocatedInitialValue = orderDetail.Allocated;

                //Reset StateQtyDeltas
                foreach(var state in orderDetail.StateQtyCollection.GetActiveStates())
                {
                    // Only the Kitted state's delta is zeroed; other states keep their QtyDelta.
                    if (state.TypeId == (int) Pelviria.Shared.Orders.OrderDetailStates.Kitted)
                        state.QtyDelta = 0;
                }
            }

            // Cleared after the save; HasChanges is reset last.
            viewModel.StockController.ClearStockLevelChanges();

            viewModel.HasChanges = false;
        }

        /// <summary>
        /// The margin is chosen by IsTradeSale. The calculation is done in double and converted
        /// back to decimal.
        /// </summary>
        public decimal GetSellPrice(decimal costPrice, double tradeMargin, double retailMargin, OrderDetailsProductsViewModel viewmodel )
        {
            if( viewmodel.IsTradeSale )
            {
                return ( decimal ) Maths.RoundedExTaxPrice( ( double ) costPrice, tradeMargin );
            }

            return ( decimal ) Maths.RoundedExTaxPrice( ( double ) costPrice, retailMargin );
        }

        /// <summary>
        /// Example: qty 3, priceEach 1.235. Mode 0 gives 3 × 1.24 = 3.72 (midpoints round away from
        /// zero); any other mode gives 3 × 1.235 = 3.705.
        /// </summary>
        public decimal GetLineTotal( int qty, decimal priceEach, OrderDetailsProductsViewModel viewModel )
        {
            if( viewModel.TaxCalculationMode == 0 )
            {
                return qty * Math.Round( priceEach, 2, MidpointRounding.AwayFromZero );
            }

            return qty * priceEach;
        }

        public void RefreshStockLevels( OrderDetailsProductsViewModel viewModel )
        {
            // One GetStockLevel call per line, so a SKU that appears on several lines is queried
            // several times.
            viewModel.OrderDetails.ToList().ForEach( x => x.StockLevel = _productsDynamic.GetStockLevel( x.Sku ) );
        }

        public void RefreshStockLevels( int sku, OrderDetailsProductsViewModel viewModel )
        {
            // Refreshes only the lines with this SKU.
            viewModel.OrderDetails.Where( x => x.Sku == sku ).ToList()
                     .ForEach( x => x.StockLevel = _productsDynamic.GetStockLevel( x.Sku ) );
        }

        // normalizes orderdetail Ids in order to have seperate Ids when productoutstanding of the order is added twice
        internal void NormaliseIds( List<OrderDetailRead> orderDetails, OrderDetailsProductsViewModel viewmodel )
        {
            // The most negative id already in the grid, or 0 when none is negative.
            int smallestId = viewmodel.OrderDetails.Where( x => x.Id < 0 ).OrderBy( x => x.Id ).FirstOrDefault()?.Id ?? 0;

            foreach( var orderDetail in orderDetails )
            {
                // Each new id is smallestId minus the incoming id. Example: existing ids down to
                // -3, incoming ids 1 and 2 with parent 1, become -4 and -5 with parent -4. With no
                // negative lines, they become -1 and -2.
                var range = ( ( -1 * smallestId ) + orderDetail.Id );

                orderDetail.Id = ( range ) * -1;

                // A parent of 0 means no parent and is left alone. A null parent passes this test,
                // and the null-coalescing step below turns it into 0.
                if( orderDetail.ParentOrderDetailsId != 0 )
                {
                    var newParentId = ( -1 * smallestId ) + orderDetail.ParentOrderDetailsId;

                    orderDetail.ParentOrderDetailsId = ( newParentId ?? 0 ) * -1;
                }
            }
        }

        public bool ProductHasMultipleActiveAssemblyVersions( int sku )
        {
            return _productsDynamic.ProductHasMultipleActiveAssemblyVersions( sku );
        }

        public int? GetProductDefaultAssemblyId( int sku )
        {
            // Returns the product's AssemblyIdDefaultVersion, which may be null.
            return _productsDynamic.GetProductBySku( sku ).AssemblyIdDefaultVersion;
        }
    }
}
