/*
 * Compares an initial and a current snapshot item. HasChanges returns a string rather than a bool,
 * next to the two description strings.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public interface IStockControlDiff
    {
        string ChangeQtyDescription { get; set; }
        string DiffDescription { get; set; }
        string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState);        
    }
}
