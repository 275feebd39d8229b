/*
 * Builds the set of order-level statuses for an order's status context. Each call resolves its
 * services from the container and reads the status rows from the orders data source. It creates
 * one status object per row according to its status type, then hands the list, sorted by
 * description, to a new StatusContext. GetInProgressStatus instead builds a single active status
 * by hand, with no services attached.
 */
using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;
using Unity;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Context;

public class OrderStatusContextFactory : IOrderStatusContextFactory
{
    public IStatusContext GetStatusContext()
    {
        var userNotification = IoC.Container.Resolve<IUserNotification>();
        var configDynamic = IoC.Container.Resolve<IConfigDynamic>();
        var ordersDynamic = IoC.Container.Resolve<IOrdersDynamic>();
        var purchasesDynamic = IoC.Container.Resolve<IPurchasesDynamic>();
        var user = IoC.Container.Resolve<IPelviriaUser>();
        var customerDynamic = IoC.Container.Resolve<ICustomers>();
        var stockControlProductDeliverer = IoC.Container.Resolve<IStockControlProductDeliverer>();

        // The rows are read on every call, so each context gets new status objects.
        var dbOrderStatuses = ordersDynamic.GetOrderStatuses();

        var statuses = new List<IStatus>();

        foreach (var dbOrderStatuse in dbOrderStatuses)
        {
            // Rows whose type is not one of the four handled here are skipped without error.
            switch (dbOrderStatuse.OrderStatusTypeId)
            {
                case (int)Pelviria.Shared.Orders.OrderStatusTypes.Active:
                    // Every status gets the same sort order of 10, and the fifth argument is
                    // passed as null for all four types.
                    statuses.Add(new OrderActiveStatus(dbOrderStatuse.OrderStatusId, dbOrderStatuse.Description,
                        10, dbOrderStatuse.OrderStatusTypeId, null, userNotification, configDynamic, ordersDynamic, user, customerDynamic));
                    break;
                case (int)Pelviria.Shared.Orders.OrderStatusTypes.Inactive:
                    statuses.Add(new OrderInactiveStatus(dbOrderStatuse.OrderStatusId, dbOrderStatuse.Description,
                        10, dbOrderStatuse.OrderStatusTypeId, null, userNotification, configDynamic, ordersDynamic, purchasesDynamic, user, customerDynamic));
                    break;
                case (int)Pelviria.Shared.Orders.OrderStatusTypes.Quote:
                    statuses.Add(new OrderQuoteStatus(dbOrderStatuse.OrderStatusId, dbOrderStatuse.Description,
                        10, dbOrderStatuse.OrderStatusTypeId, null, userNotification, configDynamic, ordersDynamic, user, customerDynamic));
                    break;
                case (int)Pelviria.Shared.Orders.OrderStatusTypes.Complete:
                    statuses.Add(new OrderCompleteStatus(dbOrderStatuse.OrderStatusId, dbOrderStatuse.Description,
                        10, dbOrderStatuse.OrderStatusTypeId, null, userNotification, configDynamic, ordersDynamic, user, customerDynamic, stockControlProductDeliverer));
                    break;
            }
        }

        // The list is handed over in alphabetical order of Description. The sort order values are
        // all 10, so they do not separate the statuses.
        var statusContext = new StatusContext(statuses.OrderBy(x => x.Description).ToList());

        return statusContext;
    }

    public IStatus GetInProgressStatus()
    {     
        // All services are null here, so this object carries only its identifying values.
        return new OrderActiveStatus(10, "In Progress", 10, 2, null, null, null, null, null, null);
    }
}
