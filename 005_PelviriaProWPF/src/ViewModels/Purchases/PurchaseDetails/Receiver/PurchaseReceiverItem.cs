/*
 * A bindable row for one purchase line in the receiver that raises PropertyChanged only when a
 * setter actually changes a value. QtyReceived and AllReceived are kept in step. Setting the
 * quantity recomputes AllReceived as quantity equal to Outstanding, and setting AllReceived to
 * true or false sets the quantity to Outstanding or to 0. Every notification also sets HasChanges.
 */
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver
{
    public class PurchaseReceiverItem : IPurchaseReceiverItem
    {
        private int _id;
        private string _sku;
        private string _description;
        private int _outstanding;
        private int _qtyReceived;
        private bool _allReceived;

        public int Id
        {
            get => _id;
            set
            {
                // Returning early on equal values keeps unchanged assignments from notifying or
                // marking the row as changed.
                if (value == _id) return;
                _id = value;
                OnPropertyChanged();
            }
        }

        public string Sku
        {
            get => _sku;
            set
            {
                if (value == _sku) return;
                _sku = value;
                OnPropertyChanged();
            }
        }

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

        public int Outstanding
        {
            get => _outstanding;
            set
            {
                if (value == _outstanding) return;
                _outstanding = value;
                OnPropertyChanged();
            }
        }

        public int QtyReceived
        {
            get => _qtyReceived;
            set
            {
                if (value == _qtyReceived) return;
                _qtyReceived = value;
                // Recomputed after the field write and raised by name, bypassing the AllReceived
                // setter so QtyReceived is not reassigned. Example: with Outstanding 3, changing
                // QtyReceived from 2 to 3 flips AllReceived to true and notifies both properties.
                var allReceived = QtyReceived == Outstanding;
                if (allReceived != _allReceived)
                {
                    _allReceived = allReceived;
                    OnPropertyChanged(nameof(AllReceived));
                }
                OnPropertyChanged();
            }
        }

        public bool AllReceived
        {
            get => _allReceived;
            set
            {
                if (value == _allReceived) return;
                // The field is set before QtyReceived is assigned, so the QtyReceived setter finds
                // AllReceived already matching and does not raise it a second time.
                _allReceived = value;
                if (value)
                {
                    QtyReceived = Outstanding;
                }
                else
                {
                    QtyReceived = 0;
                }

                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Any notification sets this, and only direct assignment clears it, so an initializer must
        /// assign it last to start a row as unchanged.
        /// </summary>
        public bool HasChanges { get; set; }
        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            // Set before the event is raised, so handlers already see HasChanges as true.
            HasChanges = true;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
