/*
 * Turns the active states of an IStateQtyCollection into generic constant-total items and later
 * writes edited quantities back. AddSpecificListItems must run before CommitChanges. It stores the
 * collection and builds one generic item per active state, each wrapped in a StateQtyGuard made
 * from the injected services. CommitChanges matches each item to an active state by TypeId and
 * copies its Amount into that state's Qty.
 */
using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor
{
    public class OrderDetailsConstantTotalItemListBuilder : IConstantTotalItemListBuilder<IStateQtyCollection>
    {
        /// <summary>
        /// Passed unchanged into every StateQtyGuard that AddSpecificListItems creates.
        /// </summary>
        private readonly IOrdersDynamic _ordersDynamic;
        private readonly IOrderDetailStateDynamic _orderDetailStateDynamic;
        private readonly IUserNotification        _userNotification;


        public OrderDetailsConstantTotalItemListBuilder(
            IOrdersDynamic ordersDynamic,
            IOrderDetailStateDynamic orderDetailStateDynamic,
            IUserNotification userNotification)
        {
            _ordersDynamic       = ordersDynamic;
            _orderDetailStateDynamic  = orderDetailStateDynamic;
            _userNotification         = userNotification;
        }

        #region Implimentation of IConstantTotalItemListBuilder<TSpecificItemList>

        public IStateQtyCollection SpecificListItems { get; set; }
        public List<IConstantTotalItem> GenericListItems { get; set; }

        /// <summary>
        ///     Creates the <see cref="GenericListItems" /> from the <paramref name="specificList" />
        /// </summary>
        /// <param name="specificList"></param>
        public void AddSpecificListItems(IStateQtyCollection specificList)
        {
            SpecificListItems = specificList;

            // Rebuilt on each call, so earlier generic items are discarded.
            GenericListItems = new List<IConstantTotalItem>();
            var listItems = specificList.GetActiveStates();

            foreach (var item in listItems)
            {
                // MaxAmount is the sum of all active quantities and Difference is that sum minus
                // this item's quantity. Example: quantities 3 and 5 total 8, giving MaxAmount 8
                // with Difference 5 for the first item and Difference 3 for the second. Id keeps
                // the TypeId used to match the item back.
                var constantItem = new ConstantTotalItem(
                    new StateQtyGuard(
                        item,
                        _ordersDynamic,
                        _orderDetailStateDynamic,
                        _userNotification))
                {
                    Description = $"{item.Name} ({item.Qty})",
                    Amount = item.Qty,
                    MaxAmount = listItems.Sum(x => x.Qty),
                    Difference = (listItems.Sum(x => x.Qty) - item.Qty),
                    Id = item.TypeId
                };
                
                  GenericListItems.Add(constantItem);
            }
        }

        /// <summary>
        ///     Iterates through the <see cref="GenericListItems" /> and sets the corresponding
        ///     values inside <see cref="SpecificListItems" />. This completes the task of
        ///     transferring changes made back to the specific class.
        /// </summary>
        public void CommitChanges()
        {
            foreach (var constantTotalItem in GenericListItems)
            {
                // Active states are fetched again for each item; with duplicate TypeIds only the
                // first match is updated.
                var order = SpecificListItems.GetActiveStates().FirstOrDefault(x => x.TypeId == constantTotalItem.Id);

                // An item with no active state of the same TypeId aborts the commit, leaving
                // states already processed updated.
                if (order == null)
                {
                    throw new System.NullReferenceException("Matching Specific Item not found in Generic Items - should never happen!");
                }

                order.Qty = constantTotalItem.Amount;
            }
        }
        #endregion
    }
}
