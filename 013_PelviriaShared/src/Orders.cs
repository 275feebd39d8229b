using System;

namespace Pelviria.Shared
{
    /// <summary>
    /// Static class containing constants related to orders functionality.
    /// </summary>
    public static class Orders
    {
        /// <summary>
        /// Enum containing the reason a particular dialog box has been closed.
        /// </summary>
        public enum DataSaveReason
        {
            /// <summary>
            /// Unknown is the default value of 0, meaning no button set the reason.
            /// </summary>
            Unknown = 0, // Default
            Ok = 1, // Saved clicked
            Cancel = 2, // Cancelled clicked
            Close = 3, // Closed clicked
            Apply = 4, // Applied clicked
            StockControlUpdated = 5 // Saved by stock control
        }

        /// <summary>
        /// Enum containing the various states that each order detail can be in.
        /// </summary>
        public enum OrderDetailStates
        {
            /// <summary>
            /// These numbers differ from the matching names in OrderDetailStatus, so convert by
            /// name, never by casting the number.
            /// </summary>
            Purchasing = 1,
            OnOrder = 2,
            WaitingForParts = 3,
            Picking = 4,
            Assembling = 5,
            WaitingToGo = 6,
            Delivered = 7,
            Fulfilled = 8,
            Returned = 9,
            Kitted = 10
        }

        /// <summary>
        /// Enum containing the available order detail statuses. An order detail can be made up of multiple order detail state flags.
        /// </summary>
        public enum OrderDetailStatus
        {
            /// <summary>
            /// Various stands for a detail whose states are mixed; no value here is 2, and the
            /// numbers differ from OrderDetailStates.
            /// </summary>
            Picking = 1,
            OnOrder = 3,
            WaitingToGo = 4,
            Delivered = 5,
            Purchasing = 6,
            Returned = 7,
            WaitingForParts = 8,
            Assembling = 9,
            Fulfilled = 10,
            Various = 11,
            Kitted = 12
        }

        /// <summary>
        /// Enum containing the available order status types for statuses that can be attached to orders.
        /// </summary>
        public enum OrderStatusTypes
        {
            /// <summary>
            /// Starts at 1, so 0 is not a valid type.
            /// </summary>
            Quote = 1,
            Active = 2,
            Inactive = 3,
            Complete = 4
        }

        /// <summary>
        /// Enum containing available system reserved order statuses which should not be user editable.
        /// </summary>
        public enum OrderStatusesSystemReserved
        {
            /// <summary>
            /// The gaps in the numbers are left as they are; these are fixed identifiers, so do not
            /// renumber them.
            /// </summary>
            Delivery = 1,
            AwaitingParts = 2,
            Complete = 6,
            QuoteCompleted = 7,
            Cancelled = 9,
            InProgress = 10,
            NewOrder = 11,
            QuoteInProgress = 13,
        }

        // Will not change, DO NOT RE-ORDER
        /// <summary>
        /// Enum containing allocation categories.
        /// </summary>
        public enum StockControlCategory
        {
            /// <summary>
            /// The numbers are stored values, so the order and values must stay as they are.
            /// </summary>
            Allocation = 1,
            Purchasing = 2,
            Fulfilment = 3,
            WaitingForParts = 4,
            Assembling = 5,
            Picking = 6,
            Kitted = 7,
            NonAllocatable = 8,
            Returned = 9,
            QtyChange = 10,
            OnOrderIncreased = 11,
            AboveAllocation = 12
        }

        /// <summary>
        /// Enum containing available stock control modes.
        /// </summary>
        public enum StockControlModes
        {
            Manual = 1,
            SemiAutomatic = 2,
            Automatic = 3
        }

        /// <summary>
        /// Enum containing priorities for statuses that can be applied to orders.
        /// </summary>
        public enum StockControlPriority
        {
            /// <summary>
            /// Sparse values leave room for new priorities to be placed between existing ones;
            /// Picking sits far above all the others.
            /// </summary>
            Returned = 100,
            UnderAllocationComponent = 500,
            PickingDecreased = 750,
            OverAllocationComponent = 1000,
            KittedDecreased = 2000,
            Fulfilment = 4000,
            NonAllocatableComponent = 4500,
            Purchasing = 5000,
            AllocationComponent = 6000,
            WaitingForParts = 7000,
            Assembling = 8000,
            AllocationAssembly = 9500,
            Picking = 997000
        }

        /// <summary>
        /// Enum containing available severity levels for statuses applied to orders.
        /// </summary>
        public enum StockControlSeverity
        {
            /// <summary>
            /// The values rise with severity, so they can be compared to find the worst.
            /// </summary>
            Normal = 1,
            Warning = 2,
            Error = 3,
            Mandatory = 4,
            Info = 5
        }
    }
}
