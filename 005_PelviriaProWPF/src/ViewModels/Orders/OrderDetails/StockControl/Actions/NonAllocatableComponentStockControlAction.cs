/*
 * Reconciles the state quantities of a line that is neither an assembly nor allocatable with its
 * ordered Qty. Each test builds four StateQtyChanger working copies (Purchasing, On Order,
 * Picking, Waiting to Go) from the current state quantities. It then moves the difference into
 * them and records a description. A shortfall goes entirely to Picking, while an excess is taken
 * from the states in SortOrder until it is used up. ApplyChange copies back only the quantities a
 * changer marked as changed, and because the changers are rebuilt on every test, it reflects only
 * the latest test.
 */
using System;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using static Pelviria.Shared.Orders;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class NonAllocatableComponentStockControlAction : GenericStockControlAction
    {
        /// <summary>
        /// Working copy of one state quantity. Once HasChanges is set it stays true for the life of
        /// the object, while StateQtyDelta and Message hold only the last change made.
        /// </summary>
        private class StateQtyChanger
        {
            public bool HasChanges { get; set; }
            public int StateQty { get; set; }
            public int StateQtyDelta { get; set; }
            public string Message { get; set; }
            public string Description { get; set; }
            public int SortOrder { get; set; }
         

            /// <summary>
            /// Adds the amount with no check, so any call marks the changer as changed, even with a
            /// zero or negative amount.
            /// </summary>
            public void IncreaseQty(int qtyToIncreaseBy)
            {
                StateQtyDelta = qtyToIncreaseBy;
                StateQty += StateQtyDelta;
                HasChanges = true;
                Message = $" increased {Description} Qty by {StateQtyDelta}";
            }
            
            /// <summary>
            /// Takes off at most the current quantity, so StateQty never drops below zero here. A
            /// changer at zero or below is left untouched, with HasChanges and StateQtyDelta
            /// unchanged.
            /// </summary>
            public void ReduceQty(int qtyToReduceBy)
            {
                if (StateQty > 0)
                {
                    StateQtyDelta = GetAmountSubtracted(StateQty, qtyToReduceBy);
                    if (StateQtyDelta > 0) // we are reducing something - record it
                    {
                        HasChanges = true;
                        StateQty -= StateQtyDelta;
                        Message = $" reduced {Description} Qty by {StateQtyDelta}";
                    }
                }
            }

            /// <summary>
            /// Returns min(target, amountToSubtract) for a non-negative amount. Target 3 with
            /// amount 5 gives 3 - max(0, -2) = 3, and target 5 with amount 2 gives 5 - 3 = 2.
            /// </summary>
            private int GetAmountSubtracted(int target, int amountToSubtract)
            {
                var difference = target - amountToSubtract;
                var otherValue = Math.Max(0, difference);
                return target - otherValue;
            }
        }
        
        /// <summary>
        /// Holds the same four changers as the fields below, so ReduceStateQtys can walk them by
        /// SortOrder and test them together with Any.
        /// </summary>
        private List<StateQtyChanger> _stateQtyChangers;

        private StateQtyChanger _purchasingStateQtyChanger;
        private StateQtyChanger _onOrderStateQtyChanger;
        private StateQtyChanger _pickingStateQtyChanger;
        private StateQtyChanger _waitingToGoStateQtyChanger;
     
        public NonAllocatableComponentStockControlAction()
        {
            Category = StockControlCategory.NonAllocatable;
            Priority = 4500;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        /// <summary>
        /// Delta is Qty minus the current state total. Qty 10 with states totalling 7 gives 3,
        /// which is added to Picking. Qty 5 with 7 gives -2, which is taken from the states. Equal
        /// values change nothing.
        /// </summary>
        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            // Runs before the early returns, so ApplyChange always finds fresh changers with
            // HasChanges false, even for lines this action skips.
            InitialiseStateQtyChangers(orderDetail);
            
            HasChanges = false;

            if (orderDetail.IsAssembly)
                return;

            if (orderDetail.IsAllocatable)
                return;

            var delta = orderDetail.Qty - OrderDetail.StateQtyCollection.GetStateQtyTotal();

            if (delta > 0)
                IncreaseStateQtys(delta);

            if (delta < 0)
                ReduceStateQtys(delta);


        }

        /// <summary>
        /// Starting quantities come from the OrderDetail property rather than the orderDetail
        /// argument. A missing OrderDetail or a missing state reads as 0. SortOrder fixes the order
        /// that reductions take from the states.
        /// </summary>
        private void InitialiseStateQtyChangers(IOrderDetail orderDetail)
        {
            _purchasingStateQtyChanger = new StateQtyChanger()
            {
                Description = "Purchasing", 
                HasChanges = false, 
                StateQty = OrderDetail?.StateQtyCollection.QtyPurchasing?.Qty ?? 0,
                SortOrder = 1000
            };

            _onOrderStateQtyChanger = new StateQtyChanger()
            {
                Description = "On Order",
                HasChanges = false,
                StateQty = OrderDetail?.StateQtyCollection.QtyOnOrder?.Qty ?? 0,
                SortOrder = 2000
            };

            _pickingStateQtyChanger = new StateQtyChanger()
            {
                Description = "Picking",
                HasChanges = false,
                StateQty = OrderDetail?.StateQtyCollection.QtyPicking?.Qty ?? 0,
                SortOrder = 3000
            };

            _waitingToGoStateQtyChanger = new StateQtyChanger()
            {
                Description = "Waiting to Go",
                HasChanges = false,
                StateQty = OrderDetail?.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0,
                SortOrder = 4000
            };

            _stateQtyChangers = new List<StateQtyChanger>();
            _stateQtyChangers.AddRange(new[] { _purchasingStateQtyChanger, _onOrderStateQtyChanger, _pickingStateQtyChanger, _waitingToGoStateQtyChanger });
        }
        
        
        /// <summary>
        /// Takes the excess from Purchasing, On Order, Picking and Waiting to Go in that order. For
        /// example, with Purchasing 2, On Order 0, Picking 3 and a delta of -4, Purchasing drops by
        /// 2, On Order is skipped because it is already 0, and Picking drops by the remaining 2 to
        /// end at 1.
        /// </summary>
        private void ReduceStateQtys(int totalQtyDelta)
        {
            string reason = string.Empty;

          int qtyToReduceBy = totalQtyDelta * -1; // we want to know how much we're reducing by
            foreach (var qtyChanger in _stateQtyChangers.OrderBy(x => x.SortOrder))
            {
                if (qtyToReduceBy > 0)
                {
                    qtyChanger.ReduceQty(qtyToReduceBy);
                    if (qtyChanger.HasChanges)
                    {
                        qtyToReduceBy -= qtyChanger.StateQtyDelta;
                        // Messages already start with a space, and entries after the first are
                        // joined by a comma.
                        reason += $"{(reason == string.Empty ? "" : ",")} {qtyChanger.Message}";
                    }
                }
            }

            // An amount left over after all four states means they held less than the excess
            // together. The text records this, but the reductions already made are still kept.
            if (qtyToReduceBy > 0)
            {
                reason += $"{(reason == string.Empty ? "" : ", ")} ERROR: qtyToReduceBy still > 0 - nothing more we can reduce from!";

            }
            // Reports only if some changer actually moved. If every state was already zero,
            // nothing is reported, even though qtyToReduceBy remains.
            if (_stateQtyChangers.Any(x => x.HasChanges))
            {
                Tracer.Log($"Non-allocatable item qty reduced -{reason}.");
                DescriptionOfChange = "Non-allocatable item qty reduced -" + reason + ".";
                Severity = StockControlSeverity.Info;
                HasChanges = true;
            }
        }

        /// <summary>
        /// The whole shortfall goes to Picking, and the other three states are left as they are.
        /// </summary>
        private void IncreaseStateQtys(int totalQtyDelta)
        {
            _pickingStateQtyChanger.IncreaseQty(totalQtyDelta);

            if (_pickingStateQtyChanger.HasChanges)
            {
                Tracer.Log($"Non-allocatable item qty increased -{_pickingStateQtyChanger.Message}.");
                DescriptionOfChange = "Non-allocatable item qty increased -" + _pickingStateQtyChanger.Message + ".";
                Severity = StockControlSeverity.Info;
                HasChanges = true;
            }
        }

        /// <summary>
        /// Writes the changers' absolute quantities, not deltas, and only for states whose changer
        /// was marked as changed.
        /// </summary>
        public override void ApplyChange()
        {
            if (_purchasingStateQtyChanger.HasChanges)
                OrderDetail.StateQtyCollection.QtyPurchasing.Qty = _purchasingStateQtyChanger.StateQty;

            if (_onOrderStateQtyChanger.HasChanges)
                OrderDetail.StateQtyCollection.QtyOnOrder.Qty = _onOrderStateQtyChanger.StateQty;
            
            if (_pickingStateQtyChanger.HasChanges)
                OrderDetail.StateQtyCollection.QtyPicking.Qty = _pickingStateQtyChanger.StateQty;

            if (_waitingToGoStateQtyChanger.HasChanges)
                OrderDetail.StateQtyCollection.QtyWaitingToGo.Qty = _waitingToGoStateQtyChanger.StateQty;
        }
    }
}
