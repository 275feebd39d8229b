/*
 * Design-time subclass of the state quantity reducer view model. It sets a product description,
 * one row for each of six order-detail states with its own quantity, and fixed current and desired
 * totals, so the reducer grid and the total line show in the designer.
 */
using System.Collections.ObjectModel;
using System.Windows.Media;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.StateQtyReducer;

namespace Pelviria.Pro.WPF.DesignTimeData.Orders
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeStateQtyReducerViewModel : StateQtyReducerViewModel
    {
        public DesignTimeStateQtyReducerViewModel()
        {
            Description = "123456 - An amazing product with a long description!";

            // Each row uses a different IState implementation with a display Name and a Qty.
            // Returned has Qty 0, so the list includes an empty state.
            StateQtys = new ObservableCollection<IState>
            {
                new PurchasingState
                {
                    Name = "Purchasing",
                    Qty = 23
                },

                new OnOrderState
                {
                    Name = "On Order",
                    Qty = 5
                },

                new PickingState
                {
                    Name = "Picking",
                    Qty = 12
                },

                new WaitingToGoState
                {
                    Name = "Waiting to Go",
                    Qty = 3446
                },

                new DeliveredState
                {
                    Name = "Delivered",
                    Qty = 426
                },
                new ReturnedState
                {
                    Name = "Returned",
                    Qty = 0
                }
            };

            // These totals are assigned directly and not computed from StateQtys. TotalTextColour
            // is fixed at red.
            CurrentQty = 1234;
            DesiredQty = 456;
            TotalTextColour = Brushes.Red;
        }
    }
}
