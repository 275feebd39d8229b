/*
 * Runs point-of-sale invoiced logic on an IXTETOR.db Order and returns nothing.
 */
using IXTETOR.db;

namespace Pelviria.Pro.WPF.Classes.Orders
{
    public interface IOrderInvoicedPOSLogicHandler
    {
        void DoInvoicedLogic(Order order);
    }
}
