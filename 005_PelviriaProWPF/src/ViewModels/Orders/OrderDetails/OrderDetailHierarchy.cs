/*
 * Defines the parent and child links for order lines. A child's ParentOrderDetailsId must equal
 * the parent's Id. A line with no parent id, or a null item, counts as a root.
 */
using Pelviria.Pro.WPF.ViewModels.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public class OrderDetailHierarchy : ObservableCollectionHierarchy<IOrderDetail>
    {
        public override bool ItemIsChildOfParent(IOrderDetail child, IOrderDetail parent)
        {
            int? parentOrderDetailsId = child.ParentOrderDetailsId;
            int id = parent.Id;
            return parentOrderDetailsId.GetValueOrDefault() == id & parentOrderDetailsId.HasValue;
        }

        public override bool ItemIsRoot(IOrderDetail item)
        {
            if (item == null)
                return true;
            return !item.ParentOrderDetailsId.HasValue;
        }
    }
}
