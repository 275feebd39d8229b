/*
 * Represents the 'Various' order line status, which users can never choose by hand because its
 * guard always shows an error and refuses. It adds no transition behaviour of its own, so entering
 * it by other means only applies the base class sign flip.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailVariousStatus : OrderDetailStatusBase
{
    public OrderDetailVariousStatus(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user) : base(id, description, sortOrder, order, orderDetail, userNotification, configDynamic, ordersDynamic, null, user)
    {
    }

    public override bool GuardConditionsMet(IStatus fromStatus)
    {
        UserNotification.PresentErrorMessageToUser("Invalid Status", "You cannot manually change the status of an item to 'Various'.");
        return false;
    }

   
}
