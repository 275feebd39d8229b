/*
 * Holds the statuses that an order or line can take and the one currently selected, and raises
 * PropertyChanged for bindings. Setting SelectedStatus goes through the current status's
 * TransitionTo. SetSelectedStatusBypassLogic assigns the status directly, with no guard or
 * transition behaviour.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine
{
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using System.Linq;
    using System.Runtime.CompilerServices;

    public class StatusContext : IStatusContext, INotifyPropertyChanged
    {
        private IStatus _selectedStatus;

        public StatusContext(List<IStatus> statuses)
        {
            Statuses = new ObservableCollection<IStatus>();
            statuses.ForEach(x => Statuses.Add(x));
        }

        public ObservableCollection<IStatus> Statuses { get; set; }

        public IStatus SelectedStatus
        {
            get => _selectedStatus;
            set
            {
                // Reselecting the same instance does nothing.
                if (ReferenceEquals(_selectedStatus, value)) return;
                // A status must already be selected, because TransitionTo is called on it; use
                // SetSelectedStatusBypassLogic to set the first one. A refused move returns the
                // current status, and the change notice is still raised so bindings re-read it.
                _selectedStatus = _selectedStatus.TransitionTo(value);
                OnPropertyChanged(nameof(SelectedStatus));
            }
        }

        public void SetSelectedStatusBypassLogic(IStatus status)
        {
            _selectedStatus = status;
            OnPropertyChanged(nameof(SelectedStatus));
        }

        public IStatus GetStatusById(int id)
        {
            return Statuses.FirstOrDefault(x => x.Id == id);
        }

        /// <summary>
        /// The type ids are 1 quote, 2 active, 3 inactive and 4 complete.
        /// </summary>
        public bool IsActive()
        {
            return SelectedStatus.TypeId == 2;
        }

        public bool IsQuote()
        {
            return SelectedStatus.TypeId == 1;
        }

        public bool IsComplete()
        {
            return SelectedStatus.TypeId == 4;
        }

        public bool IsInactive()
        {
            return SelectedStatus.TypeId == 3;
        }

        public void LinkToViewModel(OrderDetailsProductsViewModel viewModel)
        {
            // Gives every status the same view model, overwriting any view model set at
            // construction.
            foreach (var status in Statuses)
            {
                status.ViewModel = viewModel;
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
