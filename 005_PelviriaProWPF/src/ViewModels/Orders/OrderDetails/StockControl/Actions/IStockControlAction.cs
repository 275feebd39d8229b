/*
 * Describes one stock-control action on a line. It holds the line and sku, product description and
 * comments, text for the change and for the action, and severity and category from the shared
 * Orders types. Flags cover enabled, mandatory, priority and top-down processing. TestForChange
 * examines one line among all lines, ApplyChange acts on the outcome, and OnEnabledChanged pairs
 * with the Enabled flag.
 */
using System.Collections.ObjectModel;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public interface IStockControlAction
    {
        IOrderDetail OrderDetail { get; set; }
        int Sku { get; set; }
        string ProductDescription { get; set; }
        string Comments { get; set; }
        string DescriptionOfChange { get; set; }
        string DescriptionOfAction { get; set; }
        StockControlSeverity Severity { get; set; }
        StockControlCategory Category { get; set; }
        bool HasChanges { get; set; }
        void TestForChange(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails);
        void ApplyChange();
        bool Enabled { get; set; }
        bool IsMandatory { get; set; }
        int Priority { get; set; }
        bool IsTopDownProcess { get; set; }
        event System.EventHandler OnEnabledChanged;
    }
}
