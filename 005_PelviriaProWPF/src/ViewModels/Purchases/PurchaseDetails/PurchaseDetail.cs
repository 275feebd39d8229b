/*
 * PurchaseDetail is a bindable purchase line. Each backed property setter ignores unchanged values
 * and otherwise goes through OnPropertyChanged, which also sets HasChanges and raises
 * OnHasChanges, so any real edit marks the line dirty. Qty and PriceEach feed LineTotal through
 * UpdateLIneTotal. LineTotal and SelectedVatRate raise OnLineItemPriceChanged so a listener can
 * recompute totals. ReceivedQty keeps QtyOutstanding and a running ReceivedQtyDelta in step, and
 * EditCommentsCommand edits Comments in a modal dialog.
 */
using System;
using System.Collections.ObjectModel;
using System.Runtime.CompilerServices;
using System.Windows.Input;
using IXTETOR.db;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor;
using Pelviria.WPF.Framework.Commands;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails
{
    public class PurchaseDetail : System.ComponentModel.INotifyPropertyChanged, IPurchaseDetail
    {
        private string _description;
        private string _ourSku;
        private string _supplierSku;
        private int _qty;
        private int _qtyOutstanding;
        private TaxRate _selectedVatRate;
        private decimal _priceEach;
        private decimal _lineTotal;
        private string _comments;
        private bool _isReceived;
        private int _sortOrder;
        private int _receivedQty;
        private int _receivedQtyDelta;
        private bool _hasOrders;
        private bool _isExpanded;

        /// <summary>
        /// Raised with null event args, and only from the LineTotal and SelectedVatRate setters.
        /// </summary>
        public event EventHandler OnLineItemPriceChanged;
        /// <summary>
        /// Raised from every OnPropertyChanged call and from OnQtyReceivedChanged.
        /// </summary>
        public event EventHandler OnHasChanges;

        public int Id { get; set; }
        public string Description
        {
            get => _description;
            set
            {
                if (value == _description) return;
                _description = value;
                OnPropertyChanged();
            }
        }
        public string OurSku
        {
            get => _ourSku;
            set
            {
                if (value == _ourSku) return;
                _ourSku = value;
                OnPropertyChanged();
            }
        }
        public string SupplierSku
        {
            get => _supplierSku;
            set
            {
                if (value == _supplierSku) return;
                _supplierSku = value;
                OnPropertyChanged();
            }
        }
        public int Qty
        {
            get => _qty;
            set
            {
                if (value == _qty) return;
                _qty = value;
                OnPropertyChanged();
                // Outstanding is recomputed from the new Qty, for example Qty 10 with ReceivedQty
                // 4 gives 6, and this raises its own change notification.
                QtyOutstanding = Qty - ReceivedQty;
                // Recomputing the total may in turn raise OnLineItemPriceChanged through the
                // LineTotal setter.
                UpdateLIneTotal();
            }
        }
        
        public int QtyOutstanding 
        {
            get => _qtyOutstanding;
            set
            {
                if (value == _qtyOutstanding) return;
                _qtyOutstanding = value;
                OnPropertyChanged();
            }
        }
       

        public TaxRate SelectedVatRate
        {
            get => _selectedVatRate;
            set
            {
                if (Equals(value, _selectedVatRate)) return;
                _selectedVatRate = value;
                OnPropertyChanged();
                // LineTotal is not recalculated for a rate change; only the price-changed event is
                // raised.
                OnLineItemPriceChanged?.Invoke(this, null);
            }
        }

        public decimal PriceEach
        {
            get => _priceEach;
            set
            {
                if (value == _priceEach) return;
                _priceEach = value;
                OnPropertyChanged();
                UpdateLIneTotal();
            }
        }
        public decimal LineTotal
        {
            get => _lineTotal;
            set
            {
                if (value == _lineTotal) return;
                _lineTotal = value;
                OnPropertyChanged();
                // Because unchanged values return early, assigning the same total raises no event.
                OnLineItemPriceChanged?.Invoke(this, null);
            }
        }
        public string Comments
        {
            get => _comments;
            set
            {
                if (value == _comments) return;
                _comments = value;
                OnPropertyChanged();
            }
        }

        public bool IsReceived
        {
            get => _isReceived;
            set
            {
                if (value == _isReceived) return;
                _isReceived = value;
                OnPropertyChanged();
            }
        }

        public int SortOrder
        {
            get => _sortOrder;
            set
            {
                if (value == _sortOrder) return;
                _sortOrder = value;
                OnPropertyChanged();
            }
        }

        public int ReceivedQty
        {
            get => _receivedQty;
            set
            {
                if(value == _receivedQty) return;
                // Adds the difference to the running delta: 3 to 5 adds 2, then 5 to 4 adds -1,
                // leaving a delta of 1.
                ReceivedQtyDelta += value - _receivedQty;

                _receivedQty = value;
                // QtyOutstanding is updated before ReceivedQty's own PropertyChanged fires, so
                // listeners see a consistent pair.
                QtyOutstanding = Qty - ReceivedQty;
                OnPropertyChanged();
            }
        }

        public int ReceivedQtyDelta
        {
            get => _receivedQtyDelta;
            set
            {
                if (value == _receivedQtyDelta) return;
                _receivedQtyDelta = value;
                OnPropertyChanged();
            }
        }
        public ObservableCollection<IPurchaseDetailDetail> PurchaseDetailDetails { get; set; }

        public bool HasOrders
        {
            get => _hasOrders;
            set
            {
                if (value == _hasOrders) return;
                _hasOrders = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// An Id of zero or less is treated as a line that has not yet been saved.
        /// </summary>
        public bool HasBeenCommitedToModel()
        {
            return this.Id > 0;
        }

        public bool IsExpanded
        {
            get => _isExpanded;
            set
            {
                if (value == _isExpanded) return;
                _isExpanded = value;
                OnPropertyChanged();
            }
        }

        #region LDI - ITEMS RECEIVED

        /// <summary>
        /// Marks the line dirty when received quantities change, without raising PropertyChanged
        /// for any property.
        /// </summary>
        public void OnQtyReceivedChanged(object sender, EventArgs e)
        {
            HasChanges = true;
            OnHasChanges?.Invoke(this, EventArgs.Empty);
        }

        #endregion


        public bool HasChanges { get; set; }


        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        [NotifyPropertyChangedInvocator]
        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            // Derived properties such as QtyOutstanding and LineTotal also set HasChanges. Nothing
            // in this class resets it to false.
            HasChanges = true;
            OnHasChanges?.Invoke(this, EventArgs.Empty);
            PropertyChanged?.Invoke(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
        }

        public void UpdateLIneTotal()
        {
            // The unit price is rounded to two places away from zero only for this product, so
            // PriceEach keeps full precision: a PriceEach of 1.005 with Qty 3 gives 1.01 × 3 =
            // 3.03.
            LineTotal = Qty * Math.Round(PriceEach, 2, MidpointRounding.AwayFromZero);
        }
        public ICommand EditCommentsCommand
        {
            get
            {
                // Created lazily on first access, then reused; it can always execute.
                return _editCommentsCommand ?? (_editCommentsCommand = new RelayCommand(EditComments, () => true));
            }
        }
        private void EditComments()
        {
            var commentsEditor = new OrderLineItemCommentsEditorView(Comments, false);
            var result = commentsEditor.ShowDialog();
            // ShowDialog returns a nullable bool, so null and false both count as cancel and
            // Comments is left unchanged.
            if (result.GetValueOrDefault())
            {
                Comments = commentsEditor.Comments;
            }
        }

        private RelayCommand _editCommentsCommand;
    }
}
