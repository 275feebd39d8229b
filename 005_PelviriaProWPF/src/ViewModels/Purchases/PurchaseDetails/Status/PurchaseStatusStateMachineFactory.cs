/*
 * Builds the status state machine for one view model. Four status objects with ids 1 to 4 are
 * created around the view model and the shared services, put into the injected machine's Statuses,
 * and wired to its OnOrdered and OnReceived handlers. The status whose Id equals statusId becomes
 * current, and IsOnOrder is set from whether that status is the on-order one. The same injected
 * machine is returned on every call, so each call replaces its statuses and state.
 */
using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public class PurchaseStatusStateMachineFactory : IPurchaseStatusStateMachineFactory
    {
        private readonly IPurchaseStatusStateMachine _stateMachine;
        private readonly IOrderDetailStateDynamic _orderDetailStateDynamic;
        private readonly IItemReceiver _itemReceiver;
        private readonly IProductsDynamic _productsDynamic;

        public PurchaseStatusStateMachineFactory(IPurchaseStatusStateMachine stateMachine, IOrderDetailStateDynamic orderDetailStateDynamic, IItemReceiver itemReceiver, IProductsDynamic productsDynamic)
        {
            _stateMachine = stateMachine;
            _orderDetailStateDynamic = orderDetailStateDynamic;
            _itemReceiver = itemReceiver;
            _productsDynamic = productsDynamic;
        }

        public IPurchaseStatusStateMachine GetPurchaseStatusStateMachine(PurchaseDetailsProductsViewModel viewModel, int statusId)
        {
            var cancelled = new CancelledPurchaseStatus(viewModel, _orderDetailStateDynamic, _itemReceiver, _productsDynamic)
            {
                Id = 1
            };

            var inProgress = new InProgressPurchaseStatus(viewModel, _orderDetailStateDynamic, _itemReceiver, _productsDynamic)
            {
                Id = 2
            };

            var onOrder = new OnOrderPurchaseStatus(viewModel, _orderDetailStateDynamic, _itemReceiver, _productsDynamic)
            {
                Id = 3
            };

            var received = new ReceivedPurchaseStatus(viewModel, _orderDetailStateDynamic, _itemReceiver, _productsDynamic)
            {
                Id = 4
            };

            _stateMachine.Statuses = new List<IPurchaseStatus>
            {
                cancelled, inProgress, onOrder, received,
            };

            _stateMachine.Statuses.ForEach(x => { x.OnOrdered += _stateMachine.OnOrderedHandler; });

            _stateMachine.Statuses.ForEach(x => { x.OnReceived += _stateMachine.OnReceivedHandler; });

            // statusId must be 1 to 4; otherwise State is null and the Equals call below throws.
            _stateMachine.State = _stateMachine.Statuses.FirstOrDefault(x => x.Id == statusId);

            viewModel.IsOnOrder = (_stateMachine.State.Equals(onOrder));

            return _stateMachine;
        }
    }
}
