/*
 * Declares a state machine holding the current status and the status list, with two events
 * carrying a bool payload. Its two public handlers match the IPurchaseStatus event signature, so
 * the machine can subscribe to each status.
 */
using System;
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public interface IPurchaseStatusStateMachine
    {
        event EventHandler<PurchaseStatusStateMachine.EventArgs<bool>> OnOrdered;
        event EventHandler<PurchaseStatusStateMachine.EventArgs<bool>> OnReceived;

        IPurchaseStatus State { get; set; }

        List<IPurchaseStatus> Statuses { get; set; }

        void OnOrderedHandler(object sender, PurchaseStatusStateMachine.EventArgs<bool> e);
        void OnReceivedHandler(object sender, PurchaseStatusStateMachine.EventArgs<bool> e);
    }
}
