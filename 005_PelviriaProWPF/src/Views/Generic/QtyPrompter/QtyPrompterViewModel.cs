/*
 * Bindable state for the quantity prompt. Qty starts at the maximum, and each setter raises
 * PropertyChanged on every assignment, even when the value is unchanged.
 */
using System.ComponentModel;

namespace Pelviria.Pro.WPF.Views.Generic.QtyPrompter
{
    public class QtyPrompterViewModel : INotifyPropertyChanged
    {
        private int _qty;
        private int _maxQty;

        /// <summary>
        /// With maxQty 5, both Qty and MaxQty start at 5, which defaults the prompt to the largest
        /// allowed amount.
        /// </summary>
        public QtyPrompterViewModel(int maxQty)
        {
            Qty = maxQty;
            MaxQty = maxQty;
        }

        public int Qty
        {
            get { return _qty; }
            set
            {
                _qty = value;
                OnPropertyChanged(nameof(Qty));
            }
        }

        public int MaxQty
        {
            get { return _maxQty; }
            set
            {
                _maxQty = value;
                OnPropertyChanged(nameof(MaxQty));
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(string propertyName)
        {
            // The null-conditional call means that when nothing has subscribed, as during
            // construction, raising the event does nothing.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
