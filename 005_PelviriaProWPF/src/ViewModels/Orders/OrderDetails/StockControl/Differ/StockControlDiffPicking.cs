/*
 * Reports a change in the Picking quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffPicking : StockControlDiffBase
    {
        public StockControlDiffPicking()
        {
            DiffDescription = "Picking";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyPicking.GetValueOrDefault(), currentState.QtyPicking.GetValueOrDefault());
        }
    }
}
