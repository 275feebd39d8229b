/*
 * Holds one order's allocation of a stock item while the user reduces it, with plus, minus and
 * delete commands that move ResultantQtyAllocated between zero and the original quantity. Each
 * change recalculates QtyToDeallocate, raises property notifications and fires
 * OrderItemAllocationChanged with a signed amount. Two delegates from the owner supply facts that
 * span all items: whether every allocation is already satisfied, and how much free stock the order
 * still needs.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Input;
using IXTETOR.db;
using Pelviria.WPF.Framework.Commands;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public class ReallocatorOrderItem : IReallocatorOrderItem, INotifyPropertyChanged
    {
        /// <summary>
        /// Checked before minus and delete; while it returns true, neither command can run, so no
        /// more stock can be taken from this item.
        /// </summary>
        private readonly Func<bool> _allAllocationsSatisfiedDelegate;
        private readonly Func<int> _freeQtyStillRequiredForOrderDelegate;

        public EventHandler<OrderItemAllocationChangedEventArgs> OrderItemAllocationChanged;
        private int _originalQtyAllocated;
        private int _resultantQtyAllocated;
        private int _qtyToDeallocate;
        private RelayCommand _minusCommand;
        private RelayCommand _plusCommand;
        private RelayCommand _deleteCommand;

        public ReallocatorOrderItem(int originalQtyAllocated, Func<bool> allAllocationsSatisfiedDelegate, Func<int> freeQtyStillRequiredForOrderDelegate)
        {
            _originalQtyAllocated = originalQtyAllocated;
            // Both quantities start equal, so QtyToDeallocate stays zero until a command changes
            // the resultant.
            _resultantQtyAllocated = originalQtyAllocated;

            _allAllocationsSatisfiedDelegate = allAllocationsSatisfiedDelegate;
            _freeQtyStillRequiredForOrderDelegate = freeQtyStillRequiredForOrderDelegate;
        }


        public int OrderNo { get; set; }

        public string CustomerName { get; set; }

        public string OrderComments { get; set; }

        public int TotalFreeQtyRequired { get; set; }

        public int OriginalQtyAllocated
        {
            get { return _originalQtyAllocated; }
            set
            {
                if (value == _originalQtyAllocated) return;
                _originalQtyAllocated = value;
                OnPropertyChanged();
            }
        }

        public int ResultantQtyAllocated
        {
            get { return _resultantQtyAllocated; }
            set
            {
                if (value == _resultantQtyAllocated) return;
                _resultantQtyAllocated = value;
                // Keeps the deallocation amount in step: an original of 5 with the resultant
                // lowered to 3 gives a QtyToDeallocate of 2.
                QtyToDeallocate = OriginalQtyAllocated - ResultantQtyAllocated;

                OnPropertyChanged();
            }
        }

        public int QtyToDeallocate
        {
            get { return _qtyToDeallocate; }
            set
            {
                if (value == _qtyToDeallocate) return;
                _qtyToDeallocate = value;
                OnPropertyChanged();
            }
        }


        public ICommand MinusCommand
        {
            get { return _minusCommand ?? (_minusCommand =  new RelayCommand(RemoveSingleAllocation, CanExecuteMinus)); }
        }

        private void RemoveSingleAllocation()
        {
            ResultantQtyAllocated -= 1;

            OnOrderItemAllocationChanged(-1);
        }

        private bool CanExecuteMinus()
        {
            // Nothing is left on this item to remove.
            if (ResultantQtyAllocated <= 0) return false;

            return !_allAllocationsSatisfiedDelegate();
        }

        
        public ICommand PlusCommand
        {
            get { return _plusCommand ?? (_plusCommand = new RelayCommand(AddSingleAllocation, CanExecutePlus)); }
        }

        private void AddSingleAllocation()
        {
            ResultantQtyAllocated += 1;
            OnOrderItemAllocationChanged(1);
        }

        private bool CanExecutePlus()
        {
            // Plus only restores what minus or delete took away, so the resultant never climbs
            // above the original allocation.
            return ResultantQtyAllocated < OriginalQtyAllocated;
        }

        public ICommand DeleteCommand
        {
            get { return _deleteCommand ?? (_deleteCommand = new RelayCommand(DeleteAllocations, CanExecuteDelete)); }
        }

        private void DeleteAllocations()
        {
            // Removes only as much as the order still needs: a free quantity of 2 with a resultant
            // of 5 removes 2 and leaves 3, while a free quantity of 7 with a resultant of 5
            // removes all 5.
            var freeQtyStillRequired = _freeQtyStillRequiredForOrderDelegate();
            var removalQty = Math.Min(freeQtyStillRequired, ResultantQtyAllocated);
            ResultantQtyAllocated -= removalQty;

            OnOrderItemAllocationChanged(removalQty *-1);
        }

        private bool CanExecuteDelete()
        {
            if (ResultantQtyAllocated <= 0) return false;
            return !_allAllocationsSatisfiedDelegate();
        }

        

        private void OnOrderItemAllocationChanged(int allocationDelta)
        {
            // The delta is negated before the event is raised: minus sends +1, plus sends -1, and
            // a delete of 2 sends +2.
            var allocationChanged = new OrderItemAllocationChangedEventArgs(allocationDelta * -1);
            OrderItemAllocationChanged?.Invoke(this, allocationChanged);
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
