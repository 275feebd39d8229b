/*
 * Validates a received quantity for a purchase line and spreads it across the line's order
 * allocations in PurchaseDetailDetails. The new quantity is compared with the sum of QtyReceived
 * across the allocations. A larger quantity fills allocations in list order up to each one's
 * QtyRequired. A smaller one takes units back from allocations in list order until the difference
 * is used up.
 */
using System.ComponentModel.DataAnnotations;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver
{
    public class ItemReceiver : IItemReceiver
    {
        public void Update(object receivedQty, IPurchaseDetail purchaseDetail)
        {
            // Throws ValidationException for a non-integer, a negative value or more than the
            // line's Qty; lines without orders stop after validation alone.
            Validate(receivedQty, purchaseDetail);

            if (!purchaseDetail.HasOrders) return;

            var qty = CastReceivedQty(receivedQty);
            var totalOutstanding = purchaseDetail.PurchaseDetailDetails.Sum(x => x.QtyReceived);

            if (qty == totalOutstanding) return;

            // Example: qty 5, allocations received 1 and 0, required 3 and 4. The total is 1 and
            // the remaining amount is 4. The first allocation needs 2 and becomes 3, leaving 2;
            // the second takes the 2 and becomes 2.
            if (qty > totalOutstanding)
            {
                var remainngOutstanding = qty - totalOutstanding;

                // Reduce outstanding lines.
                foreach (IPurchaseDetailDetail detail in purchaseDetail.PurchaseDetailDetails)
                {
                    // Allocations already at their required amount are skipped.
                    if (detail.QtyReceived - detail.QtyRequired == 0) continue;

                    if (remainngOutstanding < detail.QtyRequired - detail.QtyReceived)
                    {
                        detail.QtyReceived += remainngOutstanding;
                        remainngOutstanding = 0;
                        continue;
                    }

                    remainngOutstanding -= detail.QtyRequired - detail.QtyReceived;
                    detail.QtyReceived = detail.QtyRequired;
                }
            }

            if (qty < totalOutstanding)
            {

                // Example: qty 1, allocations received 3 and 2. The total is 5 and the remaining
                // amount is 4. The first allocation drops to 0, leaving 1; the second drops to 1.
                // Once the remaining amount is 0, later allocations stay as they are.
                var remainingOutstanding = totalOutstanding - qty;
                // Add additional outstanding lines.
                foreach (IPurchaseDetailDetail detail in purchaseDetail.PurchaseDetailDetails)
                {
                    if (remainingOutstanding >= detail.QtyReceived)
                    {
                        remainingOutstanding -= detail.QtyReceived;
                        detail.QtyReceived = 0;
                        continue;
                    }

                    detail.QtyReceived -= remainingOutstanding;
                    remainingOutstanding = 0;
                }
            }
        }

        private void Validate(object receivedQty, IPurchaseDetail purchaseDetail)
        {
            var qty = CastReceivedQty(receivedQty);

            if (qty < 0) throw new ValidationException("Received Quantity must be greater than zero.");
            if (qty > purchaseDetail.Qty) throw new ValidationException("Received Quantity cannot be greater than the Qty being ordered.");
        }

        private int CastReceivedQty(object receivedQty)
        {
            // Parses the value's text, so a boxed int or a numeric string both work; a null
            // argument makes ToString throw NullReferenceException.
            if (!int.TryParse(receivedQty.ToString(), out var qty)) throw new ValidationException("Received Quantity must be a valid whole number.");

            return qty;
        }
    }
}
