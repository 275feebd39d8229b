/*
 * Declares a purchase status with id, text and sort order. It has two events carrying a bool
 * payload and a transition that returns the resulting status.
 */
using System;


namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public interface IPurchaseStatus
    {
        int Id { get; set; }
        string Description { get; set; }
        int SortOrder { get; set; }

        event EventHandler<PurchaseStatusStateMachine.EventArgs<bool>> OnOrdered;
        event EventHandler<PurchaseStatusStateMachine.EventArgs<bool>> OnReceived;

        IPurchaseStatus TransitionTo(IPurchaseStatus toStatus);
    }
}
