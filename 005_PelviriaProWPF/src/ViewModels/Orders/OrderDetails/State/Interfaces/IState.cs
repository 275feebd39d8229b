using System;
using System.ComponentModel;
using System.Windows.Input;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces
{
    /// <summary>
    /// One quantity bucket of a line. QtyDelta holds the change in Qty since it was last reset, so listeners can act
    /// on it instead of on the total.
    /// </summary>
    public interface IState : INotifyPropertyChanged
    {
        int TypeId { get; set; }
        string Name { get; set; }
        int Qty { get; set; }
        int QtyDelta { get; set; }
        event EventHandler OnQtyChanged;
        event EventHandler OnStateSelected;
        ICommand IsSelectedCommand { get; }
    }
}
