/*
 * Splits each order line's quantity across workflow states, keeps product stock levels and the
 * line's Allocated count in step as quantity moves between those states, and sets a display status
 * from the split. SetInitialState seeds a line from free stock, and HandleStateQtyTransition moves
 * quantity between two states and adjusts stock. Each move then reruns DoStockControl from the
 * line's root, so the injected actions can rebalance the whole hierarchy. Stock deltas written
 * along the way go into one shared in-memory list, which RollBackStockLevelChanges reverses and
 * ClearStockLevelChanges empties.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Pelviria.Pro.WPF.ViewModels.Generic;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Notifications;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    /// <summary>
    /// The only mutable state of its own is the list of recorded stock deltas; everything else is
    /// an injected service, so a rollback covers just the changes recorded through this instance.
    /// </summary>
    public class StockController : IStockController
    {
        private readonly IProductsDynamic _productsDynamic;
        private readonly IOrdersDynamic _ordersDynamic;
        private readonly IOrderDetailStateDynamic _orderDetailState;
        /// <summary>
        /// DoStockControl runs these in ascending Priority order, and each action's
        /// IsTopDownProcess flag decides which direction it walks the hierarchy.
        /// </summary>
        private readonly IEnumerable<IStockControlAction> _stockControlActions;
        private readonly IStockControlHelpers _stockControlHelpers;
        private readonly IAssemblyFulfiller _assemblyFulfiller;
        /// <summary>
        /// Every tree operation here goes through this helper: finding a line's root, its
        /// first-level children, and visiting nodes root-down or leaf-up.
        /// </summary>
        private readonly IObservableCollectionHierarchy<IOrderDetail> _observableCollectionHierarchy;
        private readonly IViewFactory _viewFactory;
        private readonly IUserNotification _userNotification;

        public StockController(IProductsDynamic productsDynamic, IOrdersDynamic ordersDynamic, IOrderDetailStateDynamic orderDetailState, 
            IEnumerable<IStockControlAction> stockControlActions, IStockControlHelpers stockControlHelpers, IAssemblyFulfiller assemblyFulfiller,
            IObservableCollectionHierarchy<IOrderDetail> observableCollectionHierarchy, IViewFactory viewFactory, IUserNotification userNotification)
        {
            _productsDynamic = productsDynamic;
            _ordersDynamic = ordersDynamic;
            _orderDetailState = orderDetailState;
            _stockControlActions = stockControlActions;
            _stockControlHelpers = stockControlHelpers;
            _assemblyFulfiller = assemblyFulfiller;
            _observableCollectionHierarchy = observableCollectionHierarchy;
            _viewFactory = viewFactory;
            _userNotification = userNotification; 
            // Created empty once and never replaced; ClearStockLevelChanges only empties it, so
            // the same list lives as long as the controller.
            StockLevelChanges = new List<(int sku, int delta)>();
        }
        
        /// <summary>
        /// Each entry is the sku and the exact delta passed to UpdateStockLevel, kept in the order
        /// applied. Rollback negates each delta, so an entry of (sku, 3) is undone by a call with
        /// -3.
        /// </summary>
        private List<(int sku, int delta)> StockLevelChanges { get; set; }
        
        /// <summary>
        /// Each time we adjust the stock level we persist it to the Db. But we are only going to persist the changes
        /// to the Db when we save the whole order. In order to be able to revert to the existing stock levels prior to
        /// the order being made then we need to record the changes so they can be reverted at then end if the
        /// user changes their mind and instead of applying the changes then we need to revert the changes we made.
        /// </summary>
        /// <param name="sku"></param>
        /// <param name="delta"></param>
        public void RecordStockLevelChange(int sku, int delta)
        {
            // Only appends and writes nothing to the products service, so callers must apply the
            // update themselves, as AdjustDeliveredQty does just before calling this. Repeated
            // entries for one sku are kept and each is reversed on its own.
            StockLevelChanges.Add((sku, delta));
        }

        public void SetInitialState(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            _orderDetailState.OrderDetailId = orderDetail.Id;
            // Must run before the state split, because SetInitialStateQuantities computes the
            // needed quantity from orderDetail.Qty, which this call scales for child lines.
            SetInitialQuantity(orderDetail, orderDetails);
            SetInitialStateQuantities(orderDetail, orderDetails);
            // Runs last so the status reflects the state quantities just set.
            SetStatus(orderDetail);
        }

        public void DoStockControl(ObservableCollection<IOrderDetail> orderDetails)
        {
            // Only roots start a pass; each call walks its root's descendants through the
            // hierarchy helper, so children are not visited directly from this loop.
            foreach (var rootOrderDetail in orderDetails.Where(x => x.IsRootItem))
            {
                DoStockControl(rootOrderDetail, orderDetails);
            }            
        }

        public void DoStockControl(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            // Each action finishes the whole subtree before the next one starts. Top-down actions
            // visit the root first; the rest start from the leaves, so a parent is processed only
            // after its children have been updated by that action.
            foreach (var stockControlAction in _stockControlActions.OrderBy(sa => sa.Priority))
            {
                if (stockControlAction.IsTopDownProcess)
                {
                    _observableCollectionHierarchy.ProcessAllNodesRootDown(orderDetail, orderDetails, GetAction(orderDetail, orderDetails, stockControlAction));
                    continue;
                }

                _observableCollectionHierarchy.ProcessAllNodesLeafUp(orderDetail, orderDetails, GetAction(orderDetail, orderDetails, stockControlAction));
            }
        }
        
        /// <summary>
        /// Wraps one action as a per-node callback for the hierarchy walk: it tests the visited
        /// node, applies the change only when one was found, and then refreshes that node's status.
        /// The status is refreshed even when nothing changed, so every visited node ends with a
        /// status matching its current state quantities.
        /// </summary>
        private Action<IOrderDetail, ObservableCollection<IOrderDetail>> GetAction(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails, IStockControlAction action)
        {
            return (o, od) =>
            {
                action.TestForChange(o, od);

                if (action.HasChanges)
                {
                    action.ApplyChange();
                }

                // This recomputes the status of the visited node.
                SetStatus(o);
            };
        }
        
        /// <summary>
        /// Picks the move by the runtime type of the command. A command matching none of the four
        /// cases changes no quantities, but the line's status is still recomputed below.
        /// </summary>
        public void HandleStateQtyTransition
            (IOrderDetail orderDetail, StateQtyTransitionCommandArgs eventArgs, ObservableCollection<IOrderDetail> orderDetails)
        {
            switch (eventArgs.Command)
            {
                case OnOrderToPickingRelayCommand<(bool isReversed, bool isGeneric)> _:
                {
                    MoveQtyOnOrderToPicking(orderDetail, orderDetails, eventArgs);
                    break;
                }
                case WaitingToGoToDeliveredRelayCommand<(bool isReversed, bool isGeneric)> _:
                {
                    MoveQtyWaitingToGoToDelivered(orderDetail, orderDetails, eventArgs);
                    break;
                }
                case PickingToKittedRelayCommand<(bool isReversed, bool isGeneric)> _:
                {
                    MoveQtyPickingToKitted(orderDetail, orderDetails, eventArgs);
                    break;                    
                }
                case AssemblingToPickingRelayCommand<(bool isReversed, bool isGeneric)> _:
                {
                    MoveQtyAssemblingToPicking(orderDetail, orderDetails, eventArgs);
                    break;
                }
            }

            SetStatus(orderDetail);
        }
        
        /// <summary>
        /// Moves eventArgs.Qty between 'on order' and 'picking'. Example: on order 5, picking 0,
        /// Qty 3 gives picking 3 and on order 2; an allocatable line with Allocated "1" becomes
        /// "4", its stock is updated by +3 and (sku, 3) is recorded. Reversed, the same amounts
        /// flow back, and the stock reduction waits for the user's answer.
        /// </summary>
        private void MoveQtyOnOrderToPicking(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails, 
            StateQtyTransitionCommandArgs eventArgs)
        {
            if (!eventArgs.IsReversed)
            {
                // Returning here also skips the DoStockControl rerun at the end, so a blocked move
                // leaves the hierarchy untouched.
                if ((orderDetail.StateQtyCollection.QtyOnOrder?.Qty??0) == 0) return;  // 'on order' and 'picking' are not initialised
                orderDetail.StateQtyCollection.QtyPicking.Qty += eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyOnOrder.Qty -= eventArgs.Qty;   
                
                if (orderDetail.IsAllocatable)
                {
                    _productsDynamic.UpdateStockLevel(orderDetail.Sku, eventArgs.Qty, true);
                    StockLevelChanges.Add((orderDetail.Sku, eventArgs.Qty));
                    // Allocated is held as text, so it is parsed, adjusted and written back as a
                    // string.
                    int allocated = Convert.ToInt32(orderDetail.Allocated);
                    orderDetail.Allocated = (allocated + eventArgs.Qty).ToString();
                    // Re-read from the products service after the update, so the line shows the
                    // stored level rather than a locally computed one.
                    orderDetail.StockLevel = _productsDynamic.GetStockLevel(orderDetail.Sku);
                }
            }
            else
            {
                if ((orderDetail.StateQtyCollection.QtyPicking?.Qty??0) == 0) return;  // 'picking' is not initialised
                orderDetail.StateQtyCollection.QtyPicking.Qty -= eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyOnOrder.Qty += eventArgs.Qty;    
                
                if (orderDetail.IsAllocatable)
                {
                    var allocated = Convert.ToInt32(orderDetail.Allocated);

                    // The allocation is only lowered when it would stay zero or above. Example:
                    // Allocated 2 and Qty 3 leaves it at 2.
                    if (allocated - eventArgs.Qty >= 0)
                    {
                        orderDetail.Allocated = (allocated - eventArgs.Qty).ToString();
                    }

                    // Modal yes/no question. The state moves and allocation change above have
                    // already happened, whatever the user answers.
                    var doShrink = _userNotification.AskUserConfirmation("Reduce Stock Levels",
                        $"Would you like to reduce the stock level of {orderDetail.Sku} '{orderDetail.Description}'" +
                        $" by {eventArgs.Qty}?");
                    
                    if (doShrink)
                    {
                        _productsDynamic.UpdateStockLevel(orderDetail.Sku, eventArgs.Qty * -1, true);
                        StockLevelChanges.Add((orderDetail.Sku, eventArgs.Qty * -1));
                    }
                    
                    // Re-read even when the user declined, so the line always shows the current
                    // stored level.
                    orderDetail.StockLevel = _productsDynamic.GetStockLevel(orderDetail.Sku);
                }
            }
            
            // Reruns every stock control action from the top of this line's tree, so the change
            // can affect its parents and siblings as well as the line itself.
            var rootParent = _observableCollectionHierarchy.GetRootParent(orderDetail, orderDetails);        
            DoStockControl(rootParent, orderDetails);
        }
        
        /// <summary>
        /// Moves eventArgs.Qty between 'waiting to go' and 'delivered'. Each QtyDelta moves
        /// opposite to its Qty: delivering 2 adds 2 to delivered Qty and subtracts 2 from its
        /// QtyDelta, while waiting-to-go Qty falls by 2 and its QtyDelta rises by 2. For
        /// allocatable lines, delivering lowers stock by the amount and reversing raises it.
        /// </summary>
        private void MoveQtyWaitingToGoToDelivered(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails, StateQtyTransitionCommandArgs eventArgs)
        {
            if (!eventArgs.IsReversed)
            {
                if ((orderDetail.StateQtyCollection.QtyWaitingToGo?.Qty??0) == 0) return;  // 'waiting to go' is not initialised
                orderDetail.StateQtyCollection.QtyDelivered.Qty += eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyDelivered.QtyDelta -= eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyWaitingToGo.Qty -= eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyWaitingToGo.QtyDelta += eventArgs.Qty;
                
                if (orderDetail.IsAllocatable)
                {
                    // If we have allocated some then we reduce this as we have used some of these allocated items.
                    var allocated = Convert.ToInt32(orderDetail.Allocated);

                    // Same guard as elsewhere: the allocation is reduced only if it stays
                    // non-negative, while the stock reduction below happens either way.
                    if (allocated - eventArgs.Qty >= 0)
                    {
                        orderDetail.Allocated = (allocated - eventArgs.Qty).ToString();
                    }
                    
                    // Recorded with the same negated delta that was applied, so a rollback adds
                    // the quantity back.
                    _productsDynamic.UpdateStockLevel(orderDetail.Sku, eventArgs.Qty * -1, true);
                    StockLevelChanges.Add((orderDetail.Sku, eventArgs.Qty * -1));
                    orderDetail.StockLevel = _productsDynamic.GetStockLevel(orderDetail.Sku);
                }
            }
            else
            {
                if ((orderDetail.StateQtyCollection.QtyDelivered?.Qty??0) == 0) return;  // 'delivered' is not initialised
                orderDetail.StateQtyCollection.QtyDelivered.Qty -= eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyDelivered.QtyDelta += eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyWaitingToGo.Qty += eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyWaitingToGo.QtyDelta -= eventArgs.Qty;
                
                if (orderDetail.IsAllocatable)
                {
                    // Reversing a delivery returns the quantity to stock and raises the allocation
                    // by the same amount with no upper check.
                    _productsDynamic.UpdateStockLevel(orderDetail.Sku, eventArgs.Qty, true);
                    StockLevelChanges.Add((orderDetail.Sku, eventArgs.Qty));
                    var allocated = Convert.ToInt32(orderDetail.Allocated);
                    orderDetail.Allocated = (allocated + eventArgs.Qty).ToString();
                    orderDetail.StockLevel = _productsDynamic.GetStockLevel(orderDetail.Sku);
                }
            }        
            
            var rootParent = _observableCollectionHierarchy.GetRootParent(orderDetail, orderDetails);
            DoStockControl(rootParent, orderDetails);
        }
        
        /// <summary>
        /// Moves eventArgs.Qty between 'picking' and 'kitted'. For allocatable lines, kitting
        /// lowers stock and the allocation (allocation only if it stays non-negative), and
        /// un-kitting raises both. The tree is then re-evaluated from its root.
        /// </summary>
        private void MoveQtyPickingToKitted(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails, StateQtyTransitionCommandArgs eventArgs)
        {
            if (!eventArgs.IsReversed)
            {
                // Only the source state is checked for a non-zero value. QtyKitted is written
                // without a null check, so it must exist whenever picking is non-zero.
                if ((orderDetail.StateQtyCollection.QtyPicking?.Qty??0) == 0) return;  // 'picking' is not initialised
                orderDetail.StateQtyCollection.QtyKitted.Qty += eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyPicking.Qty -= eventArgs.Qty;

                if (orderDetail.IsAllocatable)
                {
                    // If we have allocated some then we reduce this as we have used some of these allocated items.
                    var allocated = Convert.ToInt32(orderDetail.Allocated);
                    
                    if (allocated - eventArgs.Qty >= 0)
                    {
                        orderDetail.Allocated = (allocated - eventArgs.Qty).ToString();
                    }
                    
                    _productsDynamic.UpdateStockLevel(orderDetail.Sku, eventArgs.Qty * -1, true);
                    StockLevelChanges.Add((orderDetail.Sku, eventArgs.Qty * -1));
                    orderDetail.StockLevel = _productsDynamic.GetStockLevel(orderDetail.Sku);
                }
            }
            else
            {
                if ((orderDetail.StateQtyCollection.QtyKitted?.Qty??0) == 0) return;  // 'kitted' is not initialised
                orderDetail.StateQtyCollection.QtyKitted.Qty -= eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyPicking.Qty += eventArgs.Qty;

                if (orderDetail.IsAllocatable)
                {
                    _productsDynamic.UpdateStockLevel(orderDetail.Sku, eventArgs.Qty, true);
                    StockLevelChanges.Add((orderDetail.Sku, eventArgs.Qty));
                    var allocated = Convert.ToInt32(orderDetail.Allocated);
                    orderDetail.Allocated = (allocated + eventArgs.Qty).ToString();
                    orderDetail.StockLevel = _productsDynamic.GetStockLevel(orderDetail.Sku);
                }
            }
            
            var parentRoot = _observableCollectionHierarchy.GetRootParent(orderDetail, orderDetails);
            DoStockControl(parentRoot, orderDetails);
        }
        
        /// <summary>
        /// Moves eventArgs.Qty between 'assembling' and 'picking'. Unlike the other moves, the
        /// stock update and its record happen whether or not the line is allocatable; only the
        /// Allocated change depends on IsAllocatable.
        /// </summary>
        private void MoveQtyAssemblingToPicking(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails, StateQtyTransitionCommandArgs eventArgs)
        {
            if (!eventArgs.IsReversed)
            {
                if ((orderDetail.StateQtyCollection.QtyAssembling?.Qty??0) == 0) return;  // 'assembling' is not initialised
                orderDetail.StateQtyCollection.QtyPicking.Qty += eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyAssembling.Qty -= eventArgs.Qty;                    
                
                _productsDynamic.UpdateStockLevel(orderDetail.Sku, eventArgs.Qty, true);
                StockLevelChanges.Add((orderDetail.Sku, eventArgs.Qty));
                
                if (orderDetail.IsAllocatable)
                {
                    var allocated = Convert.ToInt32(orderDetail.Allocated);
                    orderDetail.Allocated = (allocated + eventArgs.Qty).ToString();                    
                }

                // Each entry returned here moves Qty × BaseQty from 'kitted' to 'fulfilled'.
                // Example: Qty 2 and a child with BaseQty 3 moves 6.
                var selfAndImmediateChildren = _observableCollectionHierarchy.GetFirstLevelChildren(orderDetail, orderDetails);
                foreach (var child in selfAndImmediateChildren)
                {
                    child.StateQtyCollection.QtyKitted.Qty -= eventArgs.Qty * child.BaseQty;
                    child.StateQtyCollection.QtyFulfilled.Qty += eventArgs.Qty * child.BaseQty;
                }
            }
            else
            {
                // Reversing is blocked by an empty 'picking' state, not by the 'assembling' state
                // it refills.
                if ((orderDetail.StateQtyCollection.QtyPicking?.Qty??0) == 0) return;  // 'picking' is not initialised
                
                orderDetail.StateQtyCollection.QtyPicking.Qty -= eventArgs.Qty;
                orderDetail.StateQtyCollection.QtyAssembling.Qty += eventArgs.Qty;  
                
                _productsDynamic.UpdateStockLevel(orderDetail.Sku, eventArgs.Qty * -1, true);
                StockLevelChanges.Add((orderDetail.Sku, eventArgs.Qty * -1));
                
                if (orderDetail.IsAllocatable)
                {
                    var allocated = Convert.ToInt32(orderDetail.Allocated);                    
                    
                    if (allocated - eventArgs.Qty >= 0)
                    {
                        orderDetail.Allocated = (allocated - eventArgs.Qty).ToString();
                    }
                }
                
                // The reverse of the forward loop: each entry's kitted state regains Qty × BaseQty
                // and its fulfilled state loses the same amount.
                var selfAndImmediateChildren = _observableCollectionHierarchy.GetFirstLevelChildren(orderDetail, orderDetails);
                foreach (var child in selfAndImmediateChildren)
                {
                    child.StateQtyCollection.QtyKitted.Qty += eventArgs.Qty * child.BaseQty;
                    child.StateQtyCollection.QtyFulfilled.Qty -= eventArgs.Qty * child.BaseQty;
                }
            }
            
            var rootParent = _observableCollectionHierarchy.GetRootParent(orderDetail, orderDetails);
            DoStockControl(rootParent, orderDetails);
        }

        /// <summary>
        /// Root lines keep their own Qty. A child's Qty becomes BaseQty × parent Qty, for example
        /// BaseQty 2 under a parent of 5 gives 10. Only the immediate parent is read, so in deeper
        /// trees a parent must already be scaled before its children are.
        /// </summary>
        private void SetInitialQuantity(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {            
            if (!orderDetail.ParentOrderDetailsId.HasValue) return;
            // Get the parent of the order detail and multiple the qty of the parent with the qty of the child.
            var parentOrderDetail = orderDetails
                .FirstOrDefault(x => x.Id == orderDetail.ParentOrderDetailsId);
            orderDetail.Qty = (orderDetail.BaseQty * parentOrderDetail.Qty);
        }

        /// <summary>
        /// Fills 'picking' from free stock and sends any shortfall to 'waiting for parts'
        /// (assemblies) or 'purchasing' (other lines). Example: Qty 10, fulfilled 3, free stock 5
        /// gives a need of 7, picking 5 and a deficit of 2. With free stock 9, picking becomes 7
        /// and neither shortfall state is touched.
        /// </summary>
        private void SetInitialStateQuantities(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            // If it is an assembly then check whether it is able to fulfil immediately and if so then
            // ensure it is modelled as such.
            _assemblyFulfiller.FulfilOrderDetail(orderDetail, orderDetails);
            
            // If the quarantine or stockcheck or return state qtys were set when the orderDetail was retrieved from the Db,
            // then we shall want to display them in the UI, but we do not want to treat them as free stock available.
            var availableStock = _stockControlHelpers.GetFreeStockLevel(orderDetail, orderDetails.ToList());
        
            // Runs after the fulfiller, because any quantity it marked as fulfilled is taken off
            // what still has to be picked. A missing fulfilled state counts as 0.
            var qtyNeeded = (orderDetail.Qty-(orderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0));
            if (availableStock >= qtyNeeded)
            {
                // QtyPicking is written without a null check here, so it must already exist on
                // every line passed in.
                orderDetail.StateQtyCollection.QtyPicking.Qty = qtyNeeded;                
            }
            else
            {
                orderDetail.StateQtyCollection.QtyPicking.Qty = availableStock;
                
                // We don't have the stock to meet all our needs so as to part fulfil then we will need to shortfall
                // some of it as either 'purchasing' or 'waiting for parts'.
                var deficitStock = qtyNeeded - availableStock;
                
                if (orderDetail.IsAssembly)
                {
                    orderDetail.StateQtyCollection.QtyWaitingForParts.Qty = deficitStock;
                }
                else
                {
                    orderDetail.StateQtyCollection.QtyPurchasing.Qty = deficitStock;
                }
            }
        }
        
        /// <summary>
        /// Undoes stock changes by applying each recorded delta with its sign flipped, in the order
        /// recorded. The list itself is left as it is; ClearStockLevelChanges empties it.
        /// </summary>
        public void RollBackStockLevelChanges(ObservableCollection<IOrderDetail> orderDetails)
        {
            foreach (var stockLevelChange in StockLevelChanges)
            {
                _productsDynamic.UpdateStockLevel(stockLevelChange.sku, stockLevelChange.delta * -1, true);
            }

            foreach (var orderDetail in orderDetails)
            {
                if (orderDetail.IsAllocatable)
                {
                    // Only allocatable lines whose Allocated text differs from
                    // AllocatedInitialValue are reset, so lines left unchanged are not written to.
                    if (orderDetail.Allocated != orderDetail.AllocatedInitialValue)
                    {
                        orderDetail.Allocated = orderDetail.AllocatedInitialValue;
                        orderDetail.AllocatedInitialValue = orderDetail.Allocated;
                    }
                }
            }
        }

        public void ClearStockLevelChanges()
        {
            StockLevelChanges.Clear();
        }

        /// <summary>
        /// De-Allocate everything.
        /// This also deletes allocations of related orders for these skus where the allocation was Dynamically  
        /// allocated to this order.
        /// </summary>
        /// <param name="orderDetails"></param>
        public void DeleteAllAllocations(ObservableCollection<IOrderDetail> orderDetails)
        {
            // Local reset first: allocatable lines get Allocated "0" and, when the state exists,
            // picking 0. Non-allocatable lines are left as they are here.
            foreach (var orderDetail in orderDetails)
            {
                if (orderDetail.IsAllocatable)
                {
                    orderDetail.Allocated = "0";
                    
                    if (orderDetail.StateQtyCollection.QtyPicking != null) orderDetail.StateQtyCollection.QtyPicking.Qty = 0;
                }
            }
            
            // Every line, allocatable or not, is sent to the products service as a new db record
            // carrying only its sku, its id as OrderDetailsId and Qty 0.
            _productsDynamic.DeleteAllAllocations(orderDetails.Select(x => new IXTETOR.db.OrderDetail()
            {
                Sku = x.Sku,
                OrderDetailsId = x.Id,
                Qty = 0
            }).ToList());
        }

        /// <summary>
        /// Checks the states in a fixed order, and the first one holding the line's entire Qty
        /// wins. Example: Qty 4 with purchasing 4 selects status Id 6 whatever the other states
        /// hold. A missing state gives a null that never equals Qty, so it is skipped.
        /// </summary>
        public void SetStatus(IOrderDetail orderDetail)
        {
            if ((orderDetail.StateQtyCollection.QtyPurchasing?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 6));

                return;
            }

            if ((orderDetail.StateQtyCollection.QtyOnOrder?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 3));

                return;
            }
            
            if ((orderDetail.StateQtyCollection.QtyWaitingForParts?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 8));

                return;
            }

            if ((orderDetail.StateQtyCollection.QtyPicking?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 1));
                return;
            }
            
            if ((orderDetail.StateQtyCollection.QtyKitted?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 12));
                return;
            }

            if ((orderDetail.StateQtyCollection.QtyAssembling?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 9));
                return;
            }

            if ((orderDetail.StateQtyCollection.QtyWaitingToGo?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 4));
                return;
            }
            
            if ((orderDetail.StateQtyCollection.QtyDelivered?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 5));
                return;
            }     
            
            if ((orderDetail.StateQtyCollection.QtyFulfilled?.Qty) == orderDetail.Qty)
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 10));
                return;
            }  
            
            // Compared with the absolute Qty, so a line with Qty -3 and returned 3 matches.
            if ((orderDetail.StateQtyCollection.QtyReturned?.Qty) == Math.Abs(orderDetail.Qty))
            {
                orderDetail.SetSelectedStatusBypassLogic(orderDetail
                    .StatusContext.Statuses
                    .FirstOrDefault(x => x.Id == 7));
                return;
            }  
            
            // Fallback for any line whose quantity is split across states, such as Qty 4 with 2
            // picking and 2 purchasing, or that matches no single state. FirstOrDefault passes
            // null on if no status has the Id.
            orderDetail.SetSelectedStatusBypassLogic(orderDetail
                .StatusContext.Statuses
                .FirstOrDefault(x => x.Id == 11));
        }

        /// <summary>
        /// Non-allocatable lines return at once, so neither stock nor QtyDelivered.QtyDelta changes
        /// for them. Both branches apply -qty to stock. Example: qty 3 lowers stock by 3 and, with
        /// adjustAllocations, the allocation by 3 if it stays non-negative. With qty -2, stock
        /// rises by 2 and the allocation rises by 2.
        /// </summary>
        public void AdjustDeliveredQty(IOrderDetail orderDetail, int qty, bool adjustAllocations)
        {
            if (!orderDetail.IsAllocatable) return;
            var delta = qty;
            
            if (delta < 0)  // delivered more than originally anticipated, adjust stock level
            {                
                _productsDynamic.UpdateStockLevel(orderDetail.Sku, delta * -1, true);
                
                if (adjustAllocations)
                {
                    var allocated = Convert.ToInt32(orderDetail.Allocated);
                    
                    // With a negative delta this subtraction adds to the allocation, so the guard
                    // only stops a result that would fall below zero.
                    if (allocated - delta >= 0)
                    {
                        orderDetail.Allocated = (allocated - delta).ToString();
                    }                    
                }
            }
            else
            {
                if (adjustAllocations)
                {
                    // If we have allocated some then we reduce this as we have used some of these allocated items.
                    var allocated = Convert.ToInt32(orderDetail.Allocated);
                    
                    if (allocated - delta >= 0)
                    {
                        orderDetail.Allocated = (allocated - delta).ToString();
                    }                    
                }
                
                _productsDynamic.UpdateStockLevel(orderDetail.Sku, delta * -1, true);
            }
            
            // Recorded with the same sign that was applied in either branch, so a rollback
            // reverses it exactly.
            RecordStockLevelChange(orderDetail.Sku, delta * -1);
            orderDetail.StockLevel = _productsDynamic.GetStockLevel(orderDetail.Sku);
            // Lowered by the signed qty, so qty 3 takes 3 off and qty -2 adds 2.
            orderDetail.StateQtyCollection.QtyDelivered.QtyDelta -= delta;
        }

        /// <summary>
        /// Copies one stock level string to every other line with the same sku. Lines already
        /// holding that value are skipped, and the filter is materialised with ToList before
        /// ForEach runs.
        /// </summary>
        public void UpdateStockLevelForSameSkus(ObservableCollection<IOrderDetail> orderDetails, int sku, string stockLevel)
        {
            orderDetails.Where(x => x.Sku == sku &&  x.StockLevel != stockLevel)
                .ToList().ForEach(x =>
                {
                    x.StockLevel = stockLevel;
                });
        }
    }
}
