/*
 * Reports a change in the Delivered quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffDelivered : StockControlDiffBase
    {
        public StockControlDiffDelivered()
        {
            DiffDescription = "Delivered";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyDelivered.GetValueOrDefault(), currentState.QtyDelivered.GetValueOrDefault());
        }
    }
}
