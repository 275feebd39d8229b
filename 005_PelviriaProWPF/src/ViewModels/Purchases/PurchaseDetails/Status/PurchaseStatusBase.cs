/*
 * Shared base for the purchase status states. It holds the view model and the services each state
 * needs, and it raises the two events the state machine subscribes to. AllItemsToReceived serves
 * transitions into the received state. Subclasses must override TransitionTo, because the base
 * version throws NotSupportedException.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;
using System;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public class PurchaseStatusBase: IPurchaseStatus
    {
        public PurchaseStatusBase(PurchaseDetailsProductsViewModel viewModel, IOrderDetailStateDynamic orderDetailStateDynamic, IItemReceiver itemReceiver, IProductsDynamic productsDynamic)
        {
            OrderDetailStateDynamic = orderDetailStateDynamic;
            ViewModel = viewModel;
            ItemReceiver = itemReceiver;
            ProductsDynamic = productsDynamic;
        }

        protected PurchaseDetailsProductsViewModel ViewModel { get; set; }

        protected IOrderDetailStateDynamic OrderDetailStateDynamic { get; set; }

        public IItemReceiver ItemReceiver { get; set; }

        public IProductsDynamic ProductsDynamic { get; set; }

        public int Id { get; set; }

        public string Description { get; set; }

        public int SortOrder { get; set; }

        public event EventHandler<PurchaseStatusStateMachine.EventArgs<bool>> OnOrdered;

        public event EventHandler<PurchaseStatusStateMachine.EventArgs<bool>> OnReceived;

        public virtual IPurchaseStatus TransitionTo(IPurchaseStatus toStatus)
        {
            throw new NotSupportedException("You need to override and implement this method in the subclass!");
        }

        protected virtual void RaiseOnOrdered(PurchaseStatusStateMachine.EventArgs<bool> e)
        {
            // Set before the handlers run, so they see the new IsOnOrder value.
            ViewModel.IsOnOrder = e.Value;

            OnOrdered?.Invoke(this, e);
        }

        protected virtual void RaiseOnReceived(PurchaseStatusStateMachine.EventArgs<bool> e)
        {
            OnReceived?.Invoke(this, e);
        }

        protected IPurchaseStatus OriginalStatus()
        {
            return this;
        }

        protected void AllItemsToReceived()
        {
            foreach (IPurchaseDetail purchaseDetail in ViewModel.PurchaseDetails)
            {
                // Tops up each line to its ordered Qty and reports the added amount. Qty 10 with 4
                // received adds 6 and calls Update(6, line). Lines already at or above Qty are
                // skipped.
                int remainingToReceive = purchaseDetail.Qty - purchaseDetail.ReceivedQty;

                if (remainingToReceive > 0)
                {
                    purchaseDetail.ReceivedQty += remainingToReceive;

                    ItemReceiver.Update(remainingToReceive, purchaseDetail);
                }
            }
        }
    }
}
