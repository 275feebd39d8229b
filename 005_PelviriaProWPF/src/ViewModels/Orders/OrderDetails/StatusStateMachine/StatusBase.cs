/*
 * Abstract base of the status state machine, shared by order and line statuses. TransitionTo moves
 * from this status to a target: it calls the target's GuardConditionsMet with this status as the
 * source and, if allowed, runs the target's TransitionBehaviour. Subclasses must override both
 * methods, because the base versions throw. The base also holds shared dependencies and
 * configuration helpers for subclasses.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine
{
    using System;
    using IXTETOR.DAL.Interfaces;
    using State.Interfaces;
    using Pelviria.WPF.Framework.Notifications;
    using Pelviria.User;
    using LineStatus;
    using StatusStateMachine;
    using StockControl;
    using OrderStatus;

    public abstract class StatusBase : IStatus
    {
        protected IConfigDynamic ConfigDynamic;
        protected IOrdersDynamic OrdersDynamic;
        protected IPelviriaUser User;
        protected IUserNotification UserNotification;

        public StatusBase(int id, string description, int sortOrder, int typeId, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user)
        {
            Id = id;
            Description = description;
            SortOrder = sortOrder;
            TypeId = typeId;
            UserNotification = userNotification;
            ConfigDynamic = configDynamic;
            OrdersDynamic = ordersDynamic;
            User = user;
        }

        public OrderDetailsProductsViewModel ViewModel { get; set; }
        public IStockController StockController { get; set; }
        public int Id { get; set; }
        public string Description { get; set; }
        public int SortOrder { get; set; }
        public int TypeId { get; set; }

        public virtual IStatus TransitionTo(IStatus toStatus, int qty = int.MinValue)
        {
            // Line statuses derived from OrderDetailStatusBase need a StockController before any
            // transition; order statuses don't.
            if (StockController == null && this is OrderDetailStatusBase)
            {
                throw new NullReferenceException("StockController must be initialised!");
            }

            if (!toStatus.GuardConditionsMet(this))
            {
                // A refused move returns this status, so the caller keeps the current one.
                return OriginalStatus();
            }

            // qty is passed through as given, or as int.MinValue when the caller supplied none.
            toStatus.TransitionBehaviour(this, qty);

            return toStatus;
        }

        public virtual bool GuardConditionsMet(IStatus fromStatus)
        {
            throw new NotImplementedException("Must implement this in the subclass!");
        }

        public virtual void TransitionBehaviour(IStatus fromStatus, int qty = int.MinValue)
        {
            throw new NotImplementedException("Must implement this in the subclass!");
        }

        protected StatusBase OriginalStatus()
        {
            return this;
        }

        protected bool IsManualStockControl()
        {
            // Both mode checks read the configuration on each call, so a change of mode applies
            // from the next check onward.
            return ConfigDynamic.StockControlMode == IXTETOR.DAL.ConfigDynamic.StockControlModes.Manual;
        }

        protected bool IsAutomaticStockControl()
        {
            return ConfigDynamic.StockControlMode == IXTETOR.DAL.ConfigDynamic.StockControlModes.Automatic;
        }

        protected void SetStateQty(IState state, int qty)
        {
            // A null state is skipped silently.
            if (state != null)
            {
                state.Qty = qty;
            }
        }
    }
}
