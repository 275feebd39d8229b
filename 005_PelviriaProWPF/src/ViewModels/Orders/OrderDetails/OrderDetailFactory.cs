/*
 * Builds one order-line view model from a loaded detail record. It resolves a fresh IOrderDetail
 * from the container and sets Initialising to true. It then copies the record's fields plus the
 * caller's prices, VAT and tax mode onto it. Next it attaches a status context and picks the
 * current status, then builds the state-quantity collection. Initialising is cleared only after
 * both steps. The status context must come first, because the collection copies the line's
 * StatusContext at the end. Which quantity buckets a line gets depends on whether it is an
 * assembly and whether it is a root item.
 */
using System;
using System.Linq;
using static IXTETOR.DAL.TaxDynamic;
using IXTETOR.Data.Orders;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Unity;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public class OrderDetailFactory : IOrderDetailFactory
    {
        /// <summary>
        /// Price each, line total, VAT rate and tax mode come from the caller rather than the
        /// record, so the caller decides how they are worked out. The handle is passed through
        /// unchanged.
        /// </summary>
        public IOrderDetail GetOrderDetail(
          OrderDetailRead orderDetailDto,
          IOrder order,
          IOrderDetailStatusContextFactory orderDetailStatusContextFactory,
          TaxRateWithFormattedDescription vat,
          decimal priceEach,
          decimal lineTotal,
          int taxCalculationMode,
          int winFormOwnerHandle)
        {
            IOrderDetail orderDetail = IoC.Container.Resolve<IOrderDetail>();
            // The flag is raised before any property is assigned and lowered only as the last step
            // before returning. Every setter and handler that runs during construction therefore
            // sees Initialising as true.
            orderDetail.Initialising = true;
            orderDetail.Id = orderDetailDto.Id;
            IOrderDetail orderDetail1 = orderDetail;
            int? detailsId = orderDetailDto.ParentOrderDetailsId;
            int num = 0;
            int? nullable;
            int? parentOrderDetailsId;
            // A parent id of 0 is turned into null, so a record saying 0 and one saying null both
            // give a root line to OrderDetailHierarchy.ItemIsRoot. For example, parent 0 gives
            // null, parent 15 gives 15, and null stays null.
            if (!(detailsId.GetValueOrDefault() == num & detailsId.HasValue))
            {
                nullable = orderDetailDto.ParentOrderDetailsId;
                parentOrderDetailsId = nullable.HasValue ? new int?(nullable.GetValueOrDefault()) : new int?();
            }
            else
                parentOrderDetailsId = new int?();
            orderDetail1.ParentOrderDetailsId = parentOrderDetailsId;
            orderDetail.OrderNo = order.DbOrder.OrderNo;
            orderDetail.Sku = orderDetailDto.Sku;
            orderDetail.AssemblyId = orderDetailDto.AssemblyId;
            orderDetail.Description = orderDetailDto.Description;
            orderDetail.Manufacturer = orderDetailDto.Manufacturer;
            orderDetail.Qty = orderDetailDto.Qty;
            orderDetail.BaseQty = orderDetailDto.BaseQty;
            orderDetail.IsAllocatable = orderDetailDto.Allocatable;
            // A line that cannot be allocated shows "N/A" whatever the record holds.
            // AllocatedInitialValue keeps the value as loaded, including "N/A".
            orderDetail.Allocated = !orderDetailDto.Allocatable ? "N/A" : orderDetailDto.Allocated;
            orderDetail.AllocatedInitialValue = orderDetail.Allocated;
            orderDetail.StockLevel = orderDetailDto.StockLevel;
            orderDetail.SelectedVatRate = vat;
            orderDetail.CostPrice = orderDetailDto.CostPrice;
            orderDetail.TradeMargin = orderDetailDto.TradeMargin;
            orderDetail.RetailMargin = orderDetailDto.RetailMargin;
            orderDetail.PriceEach = priceEach;
            orderDetail.LineTotal = lineTotal;
            orderDetail.Comments = orderDetailDto.Comments;
            orderDetail.SerialNumber = orderDetailDto.SerialNumber;
            orderDetail.SortOrder = orderDetailDto.SortOrder;
            orderDetail.IsRootItem = orderDetailDto.IsRootItem;
            orderDetail.IsAssembly = orderDetailDto.IsAssembly;
            orderDetail.TaxCalculationMode = taxCalculationMode;
            // Auto-purchase needs both flags from the record. AutoPurchase true with Allocatable
            // false gives false.
            orderDetail.IsAutoPurchaseEnabled = orderDetailDto.AutoPurchase && orderDetailDto.Allocatable;
            orderDetail.WinFormOwnerHandle = winFormOwnerHandle;
            // The quantity guard is given a back reference to the line it belongs to before the
            // status and state steps run.
            orderDetail.OrderDetailQtyGuard.OrderDetail = orderDetail;
            // The status context is attached before the state collection is built, because
            // InitialiseStateQtyCollection copies newOrderDetail.StatusContext onto the
            // collection.
            this.InitialiseStatusContext(orderDetail, orderDetailStatusContextFactory, order, orderDetailDto);
            this.InitialiseStateQtyCollection(orderDetail, orderDetailDto);
            orderDetail.Initialising = false;
            return orderDetail;
        }

        private void InitialiseStatusContext(
          IOrderDetail newOrderDetail,
          IOrderDetailStatusContextFactory orderDetailStatusContextFactory,
          IOrder order,
          OrderDetailRead orderDetailDto)
        {
            // The context factory receives the half-built line and the order.
            newOrderDetail.StatusContext = orderDetailStatusContextFactory.GetStatusContext(newOrderDetail, order);
            // The selected status is the first status in the context whose Id equals the record's
            // status id. If none matches, SelectedStatus is null.
            newOrderDetail.SelectedStatus = newOrderDetail.StatusContext.Statuses.FirstOrDefault<StatusStateMachine.IStatus>(x => x.Id == orderDetailDto.SelectedOrderDetailStatusId);
        }

        private void InitialiseStateQtyCollection(
          IOrderDetail newOrderDetail,
          OrderDetailRead orderDetailDto)
        {
            // Each line gets its own resolved collection. Its transition commands are forwarded to
            // the line's NotifyStateQtyTransitionCommand, so the line can pass them on.
            IStateQtyCollection stateQtyCollection = IoC.Container.Resolve<IStateQtyCollection>();
            stateQtyCollection.OnStateQtyTransitionCommand += new EventHandler<StateQtyTransitionCommandArgs>(newOrderDetail.NotifyStateQtyTransitionCommand);
            // Each record entry is matched by its Id, from 1 to 10. An entry whose Id does not
            // apply to this kind of line, or lies outside 1 to 10, is skipped, and its bucket
            // stays as the resolved collection left it. A later entry with the same Id replaces an
            // earlier one.
            foreach (OrderDetailStateQty orderDetailStateQty in orderDetailDto.StateQtyCollection)
            {
                switch (orderDetailStateQty.Id)
                {
                    // Ids 1 and 2 give buckets only to components, which are lines that are not
                    // assemblies.
                    case 1:
                        if (this.IsComponent(newOrderDetail))
                        {
                            // Every bucket starts with QtyDelta 0 and takes its quantity, type id
                            // and name straight from the record entry.
                            stateQtyCollection.QtyPurchasing = new PurchasingState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            // Each created bucket reports quantity changes to the line's
                            // OnStateQtyChanged. Skipped buckets have no handler attached here.
                            stateQtyCollection.QtyPurchasing.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    case 2:
                        if (this.IsComponent(newOrderDetail))
                        {
                            stateQtyCollection.QtyOnOrder = new OnOrderState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            stateQtyCollection.QtyOnOrder.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    case 3:
                        // Ids 3 and 5 give buckets only to assembly lines, whether root or not.
                        if (this.IsAssembly(newOrderDetail))
                        {
                            stateQtyCollection.QtyWaitingForParts = new WaitingForPartsState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            stateQtyCollection.QtyWaitingForParts.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    case 4:
                        // Id 4 is the only case with no condition, so every line that has an entry
                        // with Id 4 gets this bucket.
                        stateQtyCollection.QtyPicking = new PickingState()
                        {
                            Qty = orderDetailStateQty.Qty,
                            TypeId = orderDetailStateQty.Id,
                            Name = orderDetailStateQty.Name,
                            QtyDelta = 0
                        };
                        stateQtyCollection.QtyPicking.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                        continue;
                    case 5:
                        if (this.IsAssembly(newOrderDetail))
                        {
                            stateQtyCollection.QtyAssembling = new AssemblingState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            stateQtyCollection.QtyAssembling.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    case 6:
                        // Ids 6, 7 and 9 apply only to root lines, whether assembly or component.
                        if (this.IsRootAssembly(newOrderDetail) || this.IsRootComponent(newOrderDetail))
                        {
                            stateQtyCollection.QtyWaitingToGo = new WaitingToGoState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            stateQtyCollection.QtyWaitingToGo.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    case 7:
                        if (this.IsRootAssembly(newOrderDetail) || this.IsRootComponent(newOrderDetail))
                        {
                            stateQtyCollection.QtyDelivered = new DeliveredState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            stateQtyCollection.QtyDelivered.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    case 8:
                        // && binds tighter than ||, so this reads as sub-assembly OR (component
                        // AND not root component). For example, IsAssembly false with IsRootItem
                        // false gives true, while IsAssembly false with IsRootItem true gives
                        // false.
                        if (this.IsSubAssembly(newOrderDetail) || this.IsComponent(newOrderDetail) && !this.IsRootComponent(newOrderDetail))
                        {
                            stateQtyCollection.QtyFulfilled = new FulfilledState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            stateQtyCollection.QtyFulfilled.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    case 9:
                        if (this.IsRootAssembly(newOrderDetail) || this.IsRootComponent(newOrderDetail))
                        {
                            stateQtyCollection.QtyReturned = new ReturnedState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            stateQtyCollection.QtyReturned.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    case 10:
                        // Id 10 uses the same line kinds as Id 8.
                        if (this.IsSubAssembly(newOrderDetail) || this.IsComponent(newOrderDetail) && !this.IsRootComponent(newOrderDetail))
                        {
                            stateQtyCollection.QtyKitted = new KittedState()
                            {
                                Qty = orderDetailStateQty.Qty,
                                TypeId = orderDetailStateQty.Id,
                                Name = orderDetailStateQty.Name,
                                QtyDelta = 0
                            };
                            stateQtyCollection.QtyKitted.OnQtyChanged += new EventHandler(newOrderDetail.OnStateQtyChanged);
                            continue;
                        }
                        continue;
                    default:
                        continue;
                }
            }
            // The collection shares the line's status context, which was set in
            // InitialiseStatusContext before this method ran.
            stateQtyCollection.StatusContext = newOrderDetail.StatusContext;
            newOrderDetail.StateQtyCollection = stateQtyCollection;
        }

        /// <summary>
        /// These helpers combine the two flags IsAssembly and IsRootItem into the four line kinds:
        /// root assembly, sub-assembly, root component and sub-component. "Component" alone means
        /// any line that is not an assembly.
        /// </summary>
        private bool IsAssembly(IOrderDetail orderDetail)
        {
            return orderDetail.IsAssembly;
        }

        private bool IsRootAssembly(IOrderDetail orderDetail)
        {
            return orderDetail.IsAssembly && orderDetail.IsRootItem;
        }

        private bool IsSubAssembly(IOrderDetail orderDetail)
        {
            return orderDetail.IsAssembly && !orderDetail.IsRootItem;
        }

        private bool IsComponent(IOrderDetail orderDetail)
        {
            return !orderDetail.IsAssembly;
        }

        private bool IsRootComponent(IOrderDetail orderDetail)
        {
            return !orderDetail.IsAssembly && orderDetail.IsRootItem;
        }

        private bool IsSubComponent(IOrderDetail orderDetail)
        {
            return !orderDetail.IsAssembly && !orderDetail.IsRootItem;
        }
    }
}
