/*
 * Builds one IOrderDetail from an OrderDetailRead record and its owning IOrder. It is also given
 * the status-context factory for the line, the tax rate with its formatted description, the unit
 * price and line total as ready values, the tax calculation mode and an owner window handle.
 */
using IXTETOR.Data.Orders;
using IXTETOR.db;
using static IXTETOR.DAL.TaxDynamic;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public interface IOrderDetailFactory
    {
        IOrderDetail GetOrderDetail(
            OrderDetailRead orderDetailDto,
            IOrder order,
            IOrderDetailStatusContextFactory orderDetailStatusContextFactory,
            TaxRateWithFormattedDescription vat,
            decimal priceEach,
            decimal lineTotal,
            int taxCalculationMode,
            int winFormOwnerHandle);
    }
}
