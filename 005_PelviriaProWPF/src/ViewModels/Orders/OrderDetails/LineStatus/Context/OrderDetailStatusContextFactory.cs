/*
 * Builds the list of statuses that one order line can move through, given the line and its order.
 * Every call creates eleven fresh status objects. Each gets an id, a display label and a sort
 * order, plus the same order, line and shared services. Two flags on the line then pick which
 * subset is used: whether it is an assembly, and whether it is a root item. The chosen subset goes
 * into a StatusContext, ordered by sort order. The factory keeps only the injected services, so
 * nothing carries over from one call to the next.
 */
using System.Linq;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using IXTETOR.DAL.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.Views.ViewFactory;
using System.Collections.Generic;
using Pelviria.User;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Context
{
    public class OrderDetailStatusContextFactory : IOrderDetailStatusContextFactory
    {
        private readonly IUserNotification _userNotification;
        private readonly IConfigDynamic _configDynamic;
        private readonly IOrdersDynamic _ordersDynamic;
        private readonly IProductsDynamic _productsDynamic;
        private readonly IPelviriaUser _pelviriaUser;
        private readonly IViewFactory _viewFactory;

        public OrderDetailStatusContextFactory(IUserNotification userNotification,
            IConfigDynamic configDynamic,
            IOrdersDynamic ordersDynamic,
            IProductsDynamic productsDynamic,
            IPelviriaUser pelviriaUser,
            IViewFactory viewFactory)
        {
            _userNotification = userNotification;
            _configDynamic = configDynamic;
            _ordersDynamic = ordersDynamic;
            _productsDynamic = productsDynamic;
            _pelviriaUser = pelviriaUser;
            _viewFactory = viewFactory;
        }
        /// <summary>
        /// All the status objects share the same order and line instances. A status acting on the
        /// line therefore changes the object the caller passed in.
        /// </summary>
        public IStatusContext GetStatusContext(IOrderDetail orderDetail, IOrder order)
        {
            // The third argument is the sort order, and the OrderBy at the end uses it, not the
            // id, for the final sequence. For example, Kitted is created last with 25, yet it ends
            // up between Picking (20) and Fulfilled (30).
            var purchasing = new OrderDetailPurchasingStatus(6, "Purchasing", 5, order, orderDetail, _userNotification, _configDynamic, _productsDynamic, _ordersDynamic, _pelviriaUser);
            var onOrder = new OrderDetailOnOrderStatus(3, "On Order", 10, order, orderDetail, _userNotification, _configDynamic, _productsDynamic, _ordersDynamic, _pelviriaUser);
            var waitingForParts = new OrderDetailWaitingForPartsStatus(8, "Waiting for Parts", 14, order, orderDetail, _userNotification, _configDynamic, _ordersDynamic, _pelviriaUser);
            var assembling = new OrderDetailAssemblingStatus(9, "Assembling", 16, order, orderDetail, _userNotification, _configDynamic, _ordersDynamic, _pelviriaUser);
            var picking = new OrderDetailPickingStatus(1, "Picking", 20, order, orderDetail, _userNotification, _configDynamic, _productsDynamic, _ordersDynamic, _pelviriaUser);
            var fulfilled = new OrderDetailFulfilledStatus(10, "Fulfilled", 30, order, orderDetail, _userNotification, _configDynamic, _ordersDynamic, _pelviriaUser);
            var waitingToGo = new OrderDetailWaitingToGoStatus(4, "Waiting to Go", 40, order, orderDetail, _userNotification, _configDynamic, _productsDynamic, _ordersDynamic, _pelviriaUser);
            // This constructor takes the orders service before the products service, which is the
            // reverse of the other statuses that take both.
            var delivered = new OrderDetailDeliveredStatus(5, "Delivered", 50, order, orderDetail, _userNotification, _configDynamic, _ordersDynamic, _productsDynamic, _pelviriaUser);
            // Only the Returned status gets the view factory, because it opens a supervisor
            // approval dialog when the user lacks return permission.
            var returned = new OrderDetailReturnedStatus(7, "Returned", 60, order, orderDetail, _userNotification, _configDynamic, _ordersDynamic, _pelviriaUser, _viewFactory);
            var various = new OrderDetailVariousStatus(11, "Various", 70, order, orderDetail, _userNotification, _configDynamic, _ordersDynamic, _pelviriaUser);
            var kitted = new OrderDetailKittedStatus(12, "Kitted", 25, order, orderDetail, _userNotification, _configDynamic, _ordersDynamic, _pelviriaUser);

            List<IStatus> statuses = null;

            // Assembly lines swap Purchasing and On Order for Waiting for Parts and Assembling.
            // The root item gets the shipping statuses Waiting to Go, Delivered and Returned. A
            // component under it gets Kitted and Fulfilled instead.
            if (orderDetail.IsAssembly)
            {
                if (orderDetail.IsRootItem)
                    statuses = new List<IStatus>()
                    {
                        picking, 
                        waitingToGo,
                        delivered,
                        returned,
                        waitingForParts,
                        assembling,
                        various
                    };
                
                else
                    statuses = new List<IStatus>()
                    {
                        waitingForParts,
                        assembling,
                        picking,
                        kitted,
                        fulfilled,
                        various
                    };
            }
            
            // IsAssembly is a bool, so this test and the one above cover both values, and exactly
            // one list is assigned before the sort. Non-assembly lines use Purchasing and On
            // Order.
            if (orderDetail.IsAssembly == false)
            {
                if (orderDetail.IsRootItem)
                    statuses = new List<IStatus>() 
                    {
                        purchasing,
                        onOrder,
                        picking,
                        waitingToGo,
                        delivered,
                        returned,
                        various
                    };

                else
                    statuses = new List<IStatus>()  
                    {
                        purchasing,
                        onOrder,
                        picking,
                        kitted,
                        fulfilled,
                        various
                    };
            }
            
            // The lists are written in an arbitrary order, and this sort fixes it. Example: a
            // non-assembly child line comes out as Purchasing 5, On Order 10, Picking 20, Kitted
            // 25, Fulfilled 30, Various 70.
            return new StatusContext(statuses.OrderBy(x => x.SortOrder).ToList());
        }
    }
}
