/*
 * View model for the window titled "Auto Stock Control". It holds the list of stock control
 * changes handed to it when it is built. The window title is set in the constructor, and loading
 * is delegated to a data adapter. The adapter shown alongside it does nothing with the view model,
 * and saving writes nothing back.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ;
using Pelviria.MessageBus;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;


namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    public partial class AutoStockControlViewModel : ViewModelBase 
    {
        private readonly IAutoStockControlViewModelDataAdapter<AutoStockControlViewModel> _viewModelDataAdapter;
        private readonly IMessageBus _messageBus;

        public AutoStockControlViewModel(List<IStockControlChange> stockControlChanges, 
            IAutoStockControlViewModelDataAdapter<AutoStockControlViewModel> viewModelDataAdapter,
            IMessageBus messageBus,
            IUserNotification userNotification,
            IAttributeValidator attributeValidator)
                : base(attributeValidator)
        {
            StockControlChanges = stockControlChanges;
            _viewModelDataAdapter = viewModelDataAdapter;
            _messageBus = messageBus;

            UserNotification = userNotification;
            SetWindowTitle();
        }

        /// <summary>
        /// The parameterless constructor sets no fields and does not set the title. An instance
        /// made this way has no change list, adapter or window title until they are assigned.
        /// </summary>
        public AutoStockControlViewModel()
        {
            
        }

        public List<IStockControlChange> StockControlChanges
        {
            get;
            set;
        }

        #region Commands

        private RelayCommand _myCommand;

        public ICommand MyCommand
        {
            // The command is created on the first read and reused after that. Its can-execute
            // check always returns true.
            get { return _myCommand ?? (_myCommand = new RelayCommand(MyCommandMethod, () => true)); }
        }

        private void MyCommandMethod()
        {
           
        }

        #endregion

        public override void LoadDataFromModel()
        {
            // All loading goes through the adapter, so any data shown beyond the constructor's
            // change list has to come from it.
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public async override Task SaveDataToModelAsync()
        {
            // Runs an empty delegate on the thread pool, so the returned task completes without
            // saving anything.
            await Task.Run(() => 
            {
               
            });
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "Auto Stock Control";
        }
    }

    public partial class AutoStockControlViewModelDataAdapter : IAutoStockControlViewModelDataAdapter<AutoStockControlViewModel> 
    {
        // The changes come with the view model; there is nothing further to load.
        public void LoadDataFromModel(AutoStockControlViewModel viewModel)
        {
        }
    }
}
