/*
 * Backs a "Reduce Quantity" dialog where the user spreads quantities over a line's active states
 * until they add up to a target. The data adapter fills StateQtys with detached copies of the
 * collection's active states. It also hooks each copy's OnQtyChanged to StateOnOnQtyChanged, which
 * recomputes CurrentQty and colours the total. The OK button is enabled only while CurrentQty
 * equals DesiredQty. Reset copies the collection's quantities back onto the copies, and saving
 * writes the copies' quantities into the real states through the adapter.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using System.Windows.Media;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.StateQtyReducer
{
    public class StateQtyReducerViewModel : Pelviria.WPF.Framework.ViewModels.ViewModelBase
    {
        private readonly IStateQtyReducerViewModelDataAdapter<StateQtyReducerViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private int _currentQty;
        /// <summary>
        /// Stays red until StateOnOnQtyChanged first finds the total equal to DesiredQty.
        /// </summary>
        private Brush _totalTextColour = Brushes.Red;
        RelayCommand _resetCommand;

        /// <summary>
        /// StateQtyCollection and the adapter must be assigned before LoadDataFromModel, because
        /// the adapter reads the collection. CurrentQty keeps the passed value until a copy's
        /// quantity changes.
        /// </summary>
        public StateQtyReducerViewModel(string description, int currentQty, int desiredQty, IStateQtyCollection stateQtyCollection, IStateQtyReducerViewModelDataAdapter<StateQtyReducerViewModel> viewModelDataAdapter, IViewFactory viewFactory, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            Description = description;
            CurrentQty = currentQty;
            DesiredQty = desiredQty;
            StateQtyCollection = stateQtyCollection;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;

            LoadDataFromModel();
            SetWindowTitle();
        }

        public StateQtyReducerViewModel()
        {
        }

        public string Description { get; set; }

        public int CurrentQty
        {
            get => _currentQty;
            set
            {
                if (value == _currentQty) return;

                _currentQty = value;
                OnPropertyChanged();
            }
        }

        public int DesiredQty { get; set; }

        public Brush TotalTextColour
        {
            get => _totalTextColour;
            set
            {
                // Compares with Equals on the incoming value, so a null brush cannot be assigned.
                if (value.Equals(_totalTextColour)) return;

                _totalTextColour = value;
                OnPropertyChanged();
            }
        }

        public IStateQtyCollection StateQtyCollection { get; set; }
        public ObservableCollection<IState> StateQtys { get; set; }
        /// <summary>
        /// Example: with copies 2, 3 and 5 and DesiredQty 10, CurrentQty is 10 and the total turns
        /// dark green. Changing the 5 to 4 gives 9 and turns it red again.
        /// </summary>
        public void StateOnOnQtyChanged(object sender, EventArgs e)
        {
            CurrentQty = StateQtys.Sum(X => X.Qty);
            if (CurrentQty == DesiredQty)
                TotalTextColour = Brushes.DarkGreen;
            else
                TotalTextColour = Brushes.Red;
        }
        /// <summary>
        /// Enables OK only when the redistributed total matches the target exactly.
        /// </summary>
        public override bool OkButtonEnabledPredicate()
        {
            return CurrentQty == DesiredQty;
        }
        public ICommand ResetCommand =>
            _resetCommand ??
            (_resetCommand = new RelayCommand(Reset, () => true));

        /// <summary>
        /// Every active state's TypeId must have a copy in StateQtys, because the result of
        /// FirstOrDefault is dereferenced. Each restored Qty raises OnQtyChanged, so the total and
        /// its colour recompute.
        /// </summary>
        private void Reset()
        {
            foreach (var stateQty in StateQtyCollection.GetActiveStates())
            {
                StateQtys.FirstOrDefault(x => x.TypeId == stateQty.TypeId).Qty = stateQty.Qty;
            }
        }
        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }
        public override async Task SaveDataToModelAsync()
        {
            // The adapter's save runs on a thread-pool thread.
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "Reduce Quantity";
        }

        /// <summary>
        /// Runs the synchronous load and returns an already completed task.
        /// </summary>
        public override Task LoadDataFromModelAsync()
        {
            LoadDataFromModel();
            return Task.CompletedTask;
        }


    }
}
