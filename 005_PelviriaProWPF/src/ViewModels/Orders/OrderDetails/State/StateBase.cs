/*
 * A bindable quantity bucket for one order detail state, holding a type id, a name and a quantity.
 * It raises PropertyChanged only when a value really changes. QtyDelta keeps the running net
 * change applied through Qty. A Qty change also raises OnQtyChanged, and executing
 * IsSelectedCommand raises OnStateSelected, so owners can react to either without filtering
 * PropertyChanged.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.WPF.Framework.Commands;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class StateBase : IState, INotifyPropertyChanged
    {
        public event EventHandler OnQtyChanged;
        public event EventHandler OnStateSelected;
        private int _typeId;
        private string _name;
        private int _qty;
        private int _qtyDelta;

        public int TypeId
        {
            get => _typeId;
            set
            {
                if (value == _typeId) return;

                _typeId = value;
                OnPropertyChanged();
            }
        }
        public string Name
        {
            get => _name;
            set
            {
                if (value == _name) return;

                _name = value;
                OnPropertyChanged();
            }
        }
        public int Qty
        {
            get
            {
                return _qty;
            }
            set
            {
                if (value == _qty) return;

                // Going through the QtyDelta setter raises its notification before Qty's. Example:
                // Qty 5 to 8 adds 3, then 8 to 6 adds -2, leaving QtyDelta at 1 if it started at
                // 0.
                QtyDelta += value - _qty;
                _qty = value;
                OnPropertyChanged();
                // Raised last, after the field and PropertyChanged are updated, so handlers read
                // the new quantity.
                OnQtyChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public int QtyDelta
        {
            get => _qtyDelta;
            set
            {
                if (value == _qtyDelta) return;

                _qtyDelta = value;
                OnPropertyChanged();
            }
        }

        #region IsSelectedCommand
        RelayCommand _isSelectedCommand;
        /// <summary>
        /// Created once on first access and cached. It can always execute.
        /// </summary>
        public ICommand IsSelectedCommand => 
            _isSelectedCommand ??
            (_isSelectedCommand = new RelayCommand(IsSelected, () => true));

        private void IsSelected()
        {
            Console.WriteLine("StateBase.IsSelected() " + Name);
            OnStateSelected?.Invoke(this, EventArgs.Empty);
        }
        #endregion

        #region INotifyPropertyChanged

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion

    }
}
