/*
 * View model listing the purchases of one order line that have a given purchase status. The
 * constructor stores its dependencies, loads data through the adapter, and then builds the window
 * title. Loading must come first, because the adapter fills PurchaseStatusDescription and the
 * title is built from it. Opening a purchase posts a notification on the message bus.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.PurchaseBrowser
{
    using System.Collections.Generic;
    using System.Threading.Tasks;
    using System.Windows.Input;
    using IXTETOR.Data.Orders;
    using Pelviria.MessageBus;
    using Pelviria.Pro.WPF.Views.ViewFactory;
    using static Pelviria.Shared.Purchases;
    using Pelviria.WPF.Framework.Commands;
    using Pelviria.WPF.Framework.Notifications;
    using Pelviria.WPF.Framework.Validation;
    using Pelviria.WPF.Framework.ViewModels;

    public class OrderDetailPurchasesViewModel : ViewModelBase
    {
        private readonly IOrderDetailPurchasesViewModelDataAdapter<OrderDetailPurchasesViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private RelayCommand _myCommand;

        public OrderDetailPurchasesViewModel(
            int orderDetailsId,
            PurchaseStatus purchaseStatus,
            IOrderDetailPurchasesViewModelDataAdapter<OrderDetailPurchasesViewModel> viewModelDataAdapter,
            IViewFactory viewFactory,
            IMessageBus messageBus,
            IUserNotification userNotification,
            IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            OrderDetailsId = orderDetailsId;
            PurchaseStatus = purchaseStatus;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus; 
            UserNotification = userNotification;
            LoadDataFromModel();
            SetWindowTitle();
        }

        /// <summary>
        /// Leaves every dependency null, so an instance built this way can't load, save or open a
        /// purchase.
        /// </summary>
        public OrderDetailPurchasesViewModel()
        {
        }

        public int OrderDetailsId { get; set; }
        public PurchaseStatus PurchaseStatus { get; set; }
        public List<OrderDetailsPurchaseBrowserDto> Purchases { get; set; }
        public OrderDetailsPurchaseBrowserDto SelectedPurchase { get; set; }
        public string PurchaseStatusDescription { get; set; }

        public void OpenSelectedPurchase()
        {
            // SelectedPurchase must be set, because its PurchaseId is sent with the
            // ViewLaunchPurchaseDetailsMessage notification.
            _messageBus.PostNotification("ViewLaunchPurchaseDetailsMessage", SelectedPurchase.PurchaseId);
        }

        public ICommand MyCommand
        {
            get
            {
                // The command is created on first access and then cached, and it can always
                // execute.
                return _myCommand ??
                       (_myCommand = new RelayCommand(MyCommandMethod, () => true));
            }
        }

        private void MyCommandMethod()
        {
        }

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // The adapter's save runs on a thread-pool thread and is awaited.
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        public override void SetWindowTitle()
        {
            // E.g. PurchaseStatus.OnOrder gives "On Order Purchases".
            WindowTitle = $"{PurchaseStatusDescription} Purchases";
        }
    }
}
