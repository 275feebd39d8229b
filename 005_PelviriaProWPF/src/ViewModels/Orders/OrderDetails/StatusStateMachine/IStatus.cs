/*
 * One status in a line's state machine, holding the products view model it works on, its id,
 * description, sort order and type. The transition members take the other status. Their qty
 * parameter defaults to Int32.MinValue, so an omitted quantity arrives as that value and stays
 * distinct from any real count.
 */
using System;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine
{
    public interface IStatus
    {
        OrderDetailsProductsViewModel ViewModel { get; set; }
        int Id { get; set; }
        string Description { get; set; }
        int SortOrder { get; set; }
        int TypeId { get; set; }
        IStatus TransitionTo(IStatus toStatus, int qty = Int32.MinValue);
        bool GuardConditionsMet(IStatus fromStatus);
        void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue);
    }
}
