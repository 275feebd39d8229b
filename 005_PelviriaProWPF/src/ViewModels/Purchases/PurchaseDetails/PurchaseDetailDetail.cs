/*
 * Holds one order line shown against a purchase receipt, with change notifications on the required
 * and received quantities so bound views refresh. Setting QtyReceived also adds the net change to
 * QtyReceivedDelta. It then raises OnQtyReceivedChanged after PropertyChanged, so listeners see
 * the new value already stored.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails
{
    public class PurchaseDetailDetail : IPurchaseDetailDetail, INotifyPropertyChanged
    {
        public event EventHandler OnQtyReceivedChanged;

        public int OrderDetailsId { get; set; }
        public int OrderNo { get; set; }
        public string OrderComments { get; set; }


        private int _qtyRequired;
        public int QtyRequired
        {
            get
            {
                return _qtyRequired;
            }
            set
            {
                if (value == _qtyRequired)
                {
                    return;
                }

                _qtyRequired = value;
                OnPropertyChanged();
            }
        }


        private int _qtyReceived;
        public int QtyReceived
        {
            get
            {
                return _qtyReceived;
            }
            set
            {
                if (value == _qtyReceived)
                {
                    return;
                }

                // Added before the field is overwritten, because the step needs the old value. For
                // example, going from 2 to 5 adds 3, then going from 5 to 4 adds -1, leaving a
                // delta of 2.
                QtyReceivedDelta += value - _qtyReceived;

                _qtyReceived = value;
                OnPropertyChanged();
                OnQtyReceivedChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Never reset here, so it sums every change since the object was created or since it was
        /// last assigned directly.
        /// </summary>
        public int QtyReceivedDelta { get; set; }
        public int CustomerId { get; set; }
        public string CustomerName { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
