/*
 * Reports a change in the Assembling quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffAssembling : StockControlDiffBase
    {
        public StockControlDiffAssembling()
        {
            DiffDescription = "Assembling";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyAssembling.GetValueOrDefault(), currentState.QtyAssembling.GetValueOrDefault());
        }
    }
}
