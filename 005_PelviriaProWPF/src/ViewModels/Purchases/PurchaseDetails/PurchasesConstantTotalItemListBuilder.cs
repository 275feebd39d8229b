/*
 * Adapts purchase detail lines to the generic constant-total items that a shared totaliser edits,
 * then writes the edited amounts back. AddSpecificListItems must run first: it keeps the source
 * collection and builds one ConstantTotalItem per line, each wrapped around a
 * PurchaseQtyReceivedGuard for that line. CommitChanges later pairs each generic item with its
 * source line by order detail id and copies Amount into QtyReceived. That fires the line's change
 * event and moves its delta.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Validation;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails
{
    public class PurchasesConstantTotalItemListBuilder : IConstantTotalItemListBuilder<ObservableCollection<IPurchaseDetailDetail>>
    {
        private readonly IOrdersDynamic _ordersDynamic;
        private readonly IOrderDetailStateDynamic _orderDetailStateDynamic;
        private readonly IUserNotification _userNotification;

        public PurchasesConstantTotalItemListBuilder(
            IOrdersDynamic ordersDynamic,
            IOrderDetailStateDynamic orderDetailStateDynamic,
            IUserNotification userNotification)
        {
            _ordersDynamic = ordersDynamic;
            _orderDetailStateDynamic = orderDetailStateDynamic;
            _userNotification = userNotification;
        }

        public ObservableCollection<IPurchaseDetailDetail> SpecificListItems { get; set; }
        public List<IConstantTotalItem> GenericListItems { get; set; }

        public void AddSpecificListItems(ObservableCollection<IPurchaseDetailDetail> specificList)
        {
            SpecificListItems = specificList;

            // Rebuilt on every call, so items built from an earlier list are dropped.
            GenericListItems = new List<IConstantTotalItem>();
            foreach (var item in specificList)
            {
                var genericListItem = new ConstantTotalItem(new PurchaseQtyReceivedGuard(item, _ordersDynamic, _orderDetailStateDynamic, _userNotification));

                genericListItem.Description = $"{item.OrderNo} {item.CustomerName} " + $"- {item.OrderComments} (Requires {item.QtyRequired}, " + $"Received ({item.QtyReceived})";
                // With Requires 10 and Received 4, Amount starts at 4, MaxAmount caps it at 10 and
                // Difference is 6.
                genericListItem.Amount = item.QtyReceived;
                genericListItem.MaxAmount = item.QtyRequired;
                genericListItem.Difference = item.QtyRequired - item.QtyReceived;
                // The id is the only link CommitChanges uses to find the source line again.
                genericListItem.Id = item.OrderDetailsId;

                GenericListItems.Add(genericListItem);
            }
        }

        public void CommitChanges()
        {
            foreach (var specificListItem in GenericListItems)
            {
                // If order detail ids are duplicated, only the first matching line receives the
                // amount.
                var genericListItem = SpecificListItems.FirstOrDefault(x => x.OrderDetailsId == specificListItem.Id);

                if (genericListItem == null)
                {
                    throw new System.NullReferenceException("Matching Specific Item not found in Generic Items - should never happen!");
                }

                genericListItem.QtyReceived = specificListItem.Amount;
            }
        }
    }
}
