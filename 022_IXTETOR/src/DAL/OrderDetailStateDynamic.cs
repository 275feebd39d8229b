/*
 * Presents the quantities of one order detail, split by state, as integer properties. Each state
 * is stored as its own OrderDetailState row, keyed by OrderDetailId and a state type id. Every
 * getter and setter goes through GetState, which requires OrderDetailId to be non-zero, so callers
 * must set it before touching any quantity. A getter returns 0 when no row exists. A setter
 * deletes the row when given 0, and otherwise inserts or updates it and saves straight away. The
 * class has no try/catch, so service errors reach the caller untranslated.
 */
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;
using System;
using System.Linq;

namespace IXTETOR.DAL
{
    public class OrderDetailStateDynamic : DalBase, IOrderDetailStateDynamic
    {
        /// <summary>
        /// Must be assigned a non-zero id before any quantity property is read or written;
        /// otherwise GetState throws.
        /// </summary>
        public int OrderDetailId { get; set; }

        /// <summary>
        /// Example: setting 3 when no Purchasing row exists creates one with Qty 3 and saves it;
        /// setting 0 later deletes that row, and the getter then returns 0 again.
        /// </summary>
        public int Purchasing
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Purchasing);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                // Tracking is turned on before the row is fetched so that a new, changed or
                // deleted row can be saved.
                EnableChangeTracking();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Purchasing);
                // Zero means no row, not a row holding 0, so the row is removed instead of
                // updated.
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                // When no row exists, a new one is built with this detail's id and the Purchasing
                // type id, and then added to the context.
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.Purchasing };
                    Ctx.AddToOrderDetailStates(state);
                }
                // The value is stored as given; negative quantities are not rejected.
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }

        /// <summary>
        /// Same read, insert, update and delete pattern as Purchasing, using the OnOrder state
        /// type.
        /// </summary>
        public int OnOrder
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.OnOrder);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                EnableChangeTracking();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.OnOrder);
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.OnOrder };
                    Ctx.AddToOrderDetailStates(state);
                }
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }

        /// <summary>
        /// Same pattern as Purchasing, for the WaitingForParts state type.
        /// </summary>
        public int WaitingForParts
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.WaitingForParts);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                EnableChangeTracking();
                // Checks the id before calling GetState, which checks it again.
                VerifyOrderDetailIdInitialised();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.WaitingForParts);
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.WaitingForParts };
                    Ctx.AddToOrderDetailStates(state);
                }
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }

        /// <summary>
        /// Same pattern as Purchasing, for the Picking state type.
        /// </summary>
        public int Picking
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Picking);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                EnableChangeTracking();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Picking);
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.Picking };
                    Ctx.AddToOrderDetailStates(state);
                }
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }

        /// <summary>
        /// Same pattern as Purchasing, for the Assembling state type.
        /// </summary>
        public int Assembling
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Assembling);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                EnableChangeTracking();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Assembling);
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.Assembling };
                    Ctx.AddToOrderDetailStates(state);
                }
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }

        /// <summary>
        /// Same pattern as Purchasing, for the WaitingToGo state type.
        /// </summary>
        public int WaitingToGo
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.WaitingToGo);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                EnableChangeTracking();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.WaitingToGo);
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.WaitingToGo };
                    Ctx.AddToOrderDetailStates(state);
                }
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }

        /// <summary>
        /// Same pattern as Purchasing, for the Delivered state type.
        /// </summary>
        public int Delivered
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Delivered);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                EnableChangeTracking();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Delivered);
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.Delivered };
                    Ctx.AddToOrderDetailStates(state);
                }
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }

        /// <summary>
        /// Same pattern as Purchasing, for the Fulfilled state type.
        /// </summary>
        public int Fulfilled
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Fulfilled);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                EnableChangeTracking();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Fulfilled);
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.Fulfilled };
                    Ctx.AddToOrderDetailStates(state);
                }
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }

        /// <summary>
        /// Same pattern as Purchasing, for the Returned state type.
        /// </summary>
        public int Returned
        {
            get
            {
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Returned);
                if (state == null)
                    return 0;
                return state.Qty;
            }
            set
            {
                EnableChangeTracking();
                var state = GetState(Pelviria.Shared.Orders.OrderDetailStates.Returned);
                if (value == 0)
                {
                    DeleteState(state);
                    return;
                }
                if (state == null)
                {
                    state = new OrderDetailState { OrderDetailId = OrderDetailId, OrderDetailStateTypeId = (int)Pelviria.Shared.Orders.OrderDetailStates.Returned };
                    Ctx.AddToOrderDetailStates(state);
                }
                state.Qty = value;
                Ctx.UpdateObject(state);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
        }


        /// <summary>
        /// Treats 0 as the unset value for OrderDetailId; it throws NullReferenceException with a
        /// message instead of querying with an id of 0.
        /// </summary>
        private void VerifyOrderDetailIdInitialised()
        {
            if (OrderDetailId == 0)
                throw new NullReferenceException("OrderDetailId must be initialised!");
        }

        /// <summary>
        /// Removes a state row and saves at once. With no row to remove it does nothing, so setting
        /// an already absent state to 0 makes no write.
        /// </summary>
        private void DeleteState(OrderDetailState state)
        {
            if (state == null)
                return;
            Ctx.DeleteObject(state);
            Ctx.SaveChanges();
        }

        /// <summary>
        /// Central lookup used by every property. It returns the single row for this detail and
        /// state type, or null when none exists.
        /// </summary>
        private OrderDetailState GetState(Pelviria.Shared.Orders.OrderDetailStates stateType)
        {
            VerifyOrderDetailIdInitialised();
            // This WCF Data Services context setting makes a not-found response come back as empty
            // results rather than an exception, so a missing row gives null.
            Ctx.IgnoreResourceNotFoundException = true;
            // The filtered rows are materialised into a list before FirstOrDefault picks the first
            // one. Each property access costs one round trip to the service.
            return Ctx.OrderDetailStates.Where(x => x.OrderDetailId == OrderDetailId && x.OrderDetailStateTypeId == (int)stateType).ToList().FirstOrDefault();

        }
    }
}
