/*
 * Sets how many units of an assembly line count as assembling, based on how many complete sets its
 * direct children have kitted. TestForChangeSpecific divides each first-level child's kitted
 * quantity by its base quantity and keeps the smallest result. It proposes that number when it
 * differs from the assembly's current assembling quantity, and ApplyChange then writes
 * NewAssemblingQty.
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
    public class AssemblingStockControlAction : GenericStockControlAction
    {
        private readonly IObservableCollectionHierarchy<IOrderDetail> _observableCollectionHierarchy;
        private readonly IStockControlHelpers _stockControlHelpers;

        public AssemblingStockControlAction(IObservableCollectionHierarchy<IOrderDetail> observableCollectionHierarchy, IStockControlHelpers stockControlHelpers)
        {
            _observableCollectionHierarchy = observableCollectionHierarchy;
            _stockControlHelpers = stockControlHelpers;
            Category = StockControlCategory.Assembling; 
            Severity = StockControlSeverity.Mandatory;
            Priority = 8000; //Occurs after all sorts of allocation has been managed.
            HasChanges = false;
            IsTopDownProcess = false;
        }

        public int NewAssemblingQty { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;

            if (!orderDetail.IsAssembly)
            {
                return;
            }

            var children = _observableCollectionHierarchy.GetFirstLevelChildren(orderDetail, orderDetails);
            // With no children the assembling qty is zero.
            var count = children.Any() ? int.MaxValue : 0;
            // Integer division drops partial sets: a child with 7 kitted and base qty 2 supports 3
            // assemblies, and the weakest child sets the count.
            foreach (var child in children)
            {
                count = Math.Min(child.StateQtyCollection.QtyKitted.Qty / child.BaseQty, count);
            }

            var freeStockLevel = _stockControlHelpers.GetFreeStockLevel(TestOrderDetail, orderDetails.ToList());

            
            // A change is proposed only when the count differs; for example, children supporting 3
            // and 5 give 3, so assembling 2 becomes 3.
            if (orderDetail.StateQtyCollection.QtyAssembling.Qty != count)
            {
                DescriptionOfChange = "Assembly 'Assembling' Qty has changed.";
                DescriptionOfAction = $"Change 'Assembling' from {orderDetail.StateQtyCollection.QtyAssembling.Qty} " +
                                      $"to {count}.";

                HasChanges = true;
                NewAssemblingQty = count;
                
                Tracer.Log(DescriptionOfAction);
            }
        }

        public override void ApplyChange()
        {
            // Relies on NewAssemblingQty from the preceding TestForChange; when no change was
            // proposed, the property keeps its earlier value.
            OrderDetail.StateQtyCollection.QtyAssembling.Qty = NewAssemblingQty;
        }
    }
}
