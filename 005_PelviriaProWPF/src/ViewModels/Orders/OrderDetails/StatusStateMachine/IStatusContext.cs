/*
 * Holds the statuses available to a line or order and the selected one, with a separate call that
 * sets the selection through a bypass path. It also offers predicates for active, quote, complete
 * and inactive, lookup of a status by id, and a link to the products view model.
 */
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine
{
    public interface IStatusContext
    {
        ObservableCollection<IStatus> Statuses { get; set; }
        IStatus SelectedStatus { get; set; }
        void SetSelectedStatusBypassLogic(IStatus status);
        bool IsActive();
        bool IsQuote();
        bool IsComplete();
        bool IsInactive();
        void LinkToViewModel(OrderDetailsProductsViewModel viewModel);
        IStatus GetStatusById(int id);
    }
}
