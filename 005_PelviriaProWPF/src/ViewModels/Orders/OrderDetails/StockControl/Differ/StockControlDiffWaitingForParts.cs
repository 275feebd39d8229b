/*
 * Reports a change in the Waiting for Parts quantity between two snapshots of the same line. A
 * missing quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffWaitingForParts : StockControlDiffBase
    {
        public StockControlDiffWaitingForParts()
        {
            DiffDescription = "Waiting for Parts";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyWaitingForParts.GetValueOrDefault(), currentState.QtyWaitingForParts.GetValueOrDefault());
        }
    }
}
