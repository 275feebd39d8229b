/*
 * Holds the current purchase status and the list of statuses. It re-raises ordered and received
 * events as its own, with itself as the sender.
 */
using System;
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public class PurchaseStatusStateMachine : IPurchaseStatusStateMachine
    {
        public event EventHandler<EventArgs<bool>> OnOrdered;

        public event EventHandler<EventArgs<bool>> OnReceived;

        /// <summary>
        /// Passes the event args through unchanged and replaces the sender with this machine, so
        /// subscribers need only know the machine.
        /// </summary>
        public void OnOrderedHandler(object sender, EventArgs<bool> e)
        {
            OnOrdered?.Invoke(this, e);
        }

        public void OnReceivedHandler(object sender, EventArgs<bool> e)
        {
            OnReceived?.Invoke(this, e);
        }

        public IPurchaseStatus State { get; set; }

        public List<IPurchaseStatus> Statuses { get; set; }

        /// <summary>
        /// Carries one value set in the constructor. The status classes use true when an ordered or
        /// received step happens and false when the received state is cleared.
        /// </summary>
        public class EventArgs<T> : System.EventArgs
        {
            public T Value { get; private set; }

            public EventArgs(T val)
            {
                Value = val;
            }
        }
    }
}
