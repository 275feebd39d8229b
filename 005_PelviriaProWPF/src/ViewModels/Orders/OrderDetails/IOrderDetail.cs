/*
 * Describes one order line as a bindable view model. It covers product identity and assembly
 * links, quantities, allocation and stock level, pricing in ex-tax and inc-tax forms, status
 * through an IStatusContext, per-bucket quantities through IStateQtyCollection, and a quantity
 * guard. Events beyond INotifyPropertyChanged announce price, quantity, pending-change,
 * state-quantity and stock-level changes to listeners. ParentOrderDetailsId, IsRootItem and
 * HierarchyLevel let a line sit beneath another line.
 */
using System;
using System.ComponentModel;
using System.Windows.Input;
using IXTETOR.db;
using static IXTETOR.Products;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public interface IOrderDetail : INotifyPropertyChanged
    {
        /// <summary>
        /// Change notifications for price edits, pending changes and state-quantity transition
        /// commands, separate from property-changed events.
        /// </summary>
        event EventHandler OnLineItemPriceChanged;
        event EventHandler OnHasChanges;
        event EventHandler OnStateQtyTransitionCommand;
        IStatusContext StatusContext { get; set; }
        int Id { get; set; }
        int? ParentOrderDetailsId { get; set; }
        int OrderNo { get; set; }
        string IconImage { get; }
        int Sku { get; set; }
        int? AssemblyId { get; set; }
        string Description { get; set; }
        string Manufacturer { get; set; }
        int Qty { get; set; }
        bool IsAllocatable { get; set; }
        /// <summary>
        /// Allocation is a string, not an int, and AllocatedInitialValue sits beside it to hold a
        /// starting value. StockLevel is likewise text.
        /// </summary>
        string Allocated { get; set; }        
        string AllocatedInitialValue { get; set; }
        string StockLevel { get; set; }
        /// <summary>
        /// The tax calculation mode is a plain int, and the same value is handed to
        /// IOrderDetailFactory when a line is built.
        /// </summary>
        int TaxCalculationMode { get; set; }
        TaxRate SelectedVatRate { get; set; }
        decimal CostPrice { get; set; }
        double TradeMargin { get; set; }
        double RetailMargin { get; set; }
        /// <summary>
        /// Unit prices and line totals each come in an ex-tax and an inc-tax form, and
        /// UpdateLineTotal is the call for refreshing the totals.
        /// </summary>
        decimal PriceEach { get; set; }
        decimal PriceEachIncTax { get; set; }
        decimal LineTotal { get; set; }
        decimal LineTotalIncTax { get; set; }
        /// <summary>
        /// SelectedStatus is the state-machine IStatus, while SelectedOrderDetailStatus is a
        /// separate OrderDetailStatus type.
        /// </summary>
        IStatus SelectedStatus { get; set; }
        OrderDetailStatus SelectedOrderDetailStatus { get; set; }
        string Comments { get; set; }
        string SerialNumber { get; set; }
        int SortOrder { get; set; }                
        bool IsRootItem { get; set; }
        bool IsAssembly { get; set; }
        ICommand EditCommentsCommand { get; }
        int TemporaryAllocationId { get; set; }
        bool HasChanges { get; set; }
        int BaseQty { get; set; }
        bool Initialising { get; set; }
        IStateQtyCollection StateQtyCollection { get; set; }
        IOrderDetailQtyGuard OrderDetailQtyGuard { get; set; }
        /// <summary>
        /// An int owner handle that is also given to IOrderDetailFactory when the line is built.
        /// </summary>
        int WinFormOwnerHandle { get; set; }                
        bool IsAutoPurchaseEnabled { get; set; }
        void UpdateLineTotal();
        /// <summary>
        /// Reports as a bool whether the line has reached the model, which is a different question
        /// from the HasChanges flag.
        /// </summary>
        bool HasBeenCommitedToModel();
        event EventHandler OnQtyChanged;
        bool IsReadOnly { get; set; }
        bool StateQtysEnabled { get; }
        bool IsStateQtyReadOnly { get; set; }
        bool ReturnedItemsGoBackIntoStock { get; set; }
        /// <summary>
        /// Has the EventHandler signature, so it can be subscribed directly to an IState's
        /// OnQtyChanged event.
        /// </summary>
        void OnStateQtyChanged(object sender, EventArgs e);
        /// <summary>
        /// Separate events for a rise and a fall in quantity let listeners act on the direction of
        /// a change.
        /// </summary>
        event EventHandler OnQtyIncreased;
        event EventHandler OnQtyReduced;
        /// <summary>
        /// Has the same parameters as IAllocationManager.UpdateAllocationOrderDetailsId, including
        /// the string qty.
        /// </summary>
        void UpdateAllocationOrderDetailsId(int oldId, int newId, int sku, string qty);
        void ShowOpenPurchases();
        void ShowOnOrderPurchases();
        /// <summary>
        /// Matches the EventHandler&lt;StateQtyTransitionCommandArgs&gt; signature, so it can
        /// subscribe to IStateQtyCollection.OnStateQtyTransitionCommand.
        /// </summary>
        void NotifyStateQtyTransitionCommand(object sender, StateQtyTransitionCommandArgs e);
        /// <summary>
        /// Mirrors IStatusContext.SetSelectedStatusBypassLogic, taking the IStatus to select.
        /// </summary>
        void SetSelectedStatusBypassLogic(IStatus status);
        event EventHandler OnStateQtyChangedHandler;
        int HierarchyLevel { get; set; }
        bool CanUserClickPurchasingArrows { get; set; }
        /// <summary>
        /// Uses the same event type as IAllocationManager.StockLevelChangedEvent, so a line can
        /// pass that event on.
        /// </summary>
        event EventHandler<StockLevelChangedEventArgs> StockLevelChangedEvent;
    }
}
