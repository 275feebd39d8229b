/*
 * Lists the orders that contain a given assembly and lets the user open one. The data adapter
 * fills Orders from the assembly id during construction. Choosing an order posts a bus message
 * carrying its order number rather than opening a view directly, and saving is handed to the
 * adapter on a background task.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using IXTETOR.Data.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderPicker
{
    public class OrderPickerByAssemblyVersionViewModel : Pelviria.WPF.Framework.ViewModels.ViewModelBase
    {
        #region Attributes

        private readonly IOrderPickerByAssemblyVersionViewModelDataAdapter<OrderPickerByAssemblyVersionViewModel>
            _viewModelDataAdapter;

        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private RelayCommand _openSelectedOrderCommand;

        #endregion

        #region Constructors & Destructors

        public OrderPickerByAssemblyVersionViewModel(int assemblyId,
            IOrderPickerByAssemblyVersionViewModelDataAdapter<OrderPickerByAssemblyVersionViewModel> viewModelDataAdapter,
            IViewFactory viewFactory, IMessageBus messageBus, IUserNotification userNotification,
            IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            AssemblyId = assemblyId;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;
            // Loading runs synchronously inside the constructor, so AssemblyId must be assigned
            // before this call for the adapter to query the right assembly.
            LoadDataFromModel();
            SetWindowTitle();
        }

        /// <summary>
        /// Leaves the adapter and message bus unset, so loading data or opening an order needs the
        /// other constructor.
        /// </summary>
        public OrderPickerByAssemblyVersionViewModel()
        {
        }

        #endregion

        #region Properties

        public int AssemblyId { get; set; }

        public List<OrderPickerByAssemblyVersionDto> Orders { get; set; }

        public OrderPickerByAssemblyVersionDto SelectedOrder { get; set; }

        #endregion


        #region Commands

        public ICommand OpenSelectedOrderCommand
        {
            get
            {
                // Created once on first access; its can-execute check always returns true, so the
                // selection test lives in OpenSelectedOrder.
                return _openSelectedOrderCommand ??
                       (_openSelectedOrderCommand = new RelayCommand(OpenSelectedOrder, () => true));
            }
        }

        #endregion

        #region Methods

        private void OpenSelectedOrder()
        {
            // Does nothing if no order is selected.
            if (SelectedOrder == null)
                return;
            // Whatever handles this message name on the bus shows the order; the payload is only
            // the order number.
            _messageBus.PostNotification("ViewLaunchOrderDetailsMessage", SelectedOrder.OrderNo);
        }

        #region  Implementation

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // Task.Run moves the adapter's save onto a thread-pool thread, and the returned task
            // completes when that save finishes.
            await Task.Run(() => _viewModelDataAdapter.SaveDataToModel(this));
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "Orders Containing Assembly";
        }

        #endregion

        #endregion 
    }
}
