/*
 * Shared base for the per-state diffs. DiffDescription names the state shown with a change, and
 * GetChangeQtyString turns two quantities into change text.
 */
using System;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffBase : IStockControlDiff
    {
        public string DiffDescription { get; set; } = "Unknown";
        public string ChangeQtyDescription { get; set; }

        /// <summary>
        /// Each subclass overrides this, and calling the base version throws.
        /// </summary>
        public virtual string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// 5 then 3 gives "Decreased from 5 to 3", 3 then 5 gives "Increased from 3 to 5", and
        /// equal values give null.
        /// </summary>
        protected string GetChangeQtyString(int initialQty, int currentQty)
        {
            var decrease = initialQty > currentQty ? "Decreased" : "Increased";

            if (initialQty != currentQty)
                return $"{decrease} from {initialQty} to {currentQty}";

            return null;
        }
    }
}
