/*
 * View model for a progress window driven over the message bus. On construction it subscribes to
 * the progress message, and each matching Update casts the payload to int and stores it as
 * ProgressPercentage. The cancel command asks for confirmation, posts the cancelled message with
 * no payload, and sets DialogResult. Loading and saving carry no data.
 */
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Generic
{
    public class GenericProgressWindowViewModel : ViewModelBase, IMessageBusSubscriber
    {
        private readonly string _windowTitle;
        private readonly IMessageBus _messageBus;
        private int _progressPercentage;
        
        public int ProgressPercentage
        {
            get { return _progressPercentage; }
            set
            {
                if (value == _progressPercentage) return;
                _progressPercentage = value;
                OnPropertyChanged("ProgressPercentage");
            }
        }

        public string LabelText { get; set; }
        private readonly string ExportSalesProgressChangedMessage = "ExportSalesProgressChanged";
        private readonly string ExportSalesCancelledMessage = "ExportSalesCancelled";
        private RelayCommand _cancelTaskCommand;

        public GenericProgressWindowViewModel(string windowTitle, string progressLabelText, IMessageBus messageBus,
            IUserNotification userNotification, IAttributeValidator attributeValidator, System.IntPtr winformsOwnerHandle) : base(attributeValidator)
        {
            _windowTitle = windowTitle;
            LabelText = progressLabelText;
            _messageBus = messageBus;
            UserNotification = userNotification;
            WinformsOwnerHandle = winformsOwnerHandle;
            // _windowTitle must already be stored here, because SetWindowTitle copies it into
            // WindowTitle.
            SetWindowTitle();
            // Subscribes only to the progress message; the switch in Update ignores any other
            // message name.
            _messageBus.Subscribe(ExportSalesProgressChangedMessage, this);
            UseWaitCursor = true;
        }

        public GenericProgressWindowViewModel()
        {

        }

        public void Update(string message, object parm)
        {
            switch (message)
            {
                case "ExportSalesProgressChanged":
                    // The payload must be a boxed int. Any other type, including a boxed long,
                    // makes the cast throw InvalidCastException.
                    ProgressPercentage = (int) parm;
                    break;
            }
        }

        public override void LoadDataFromModel()
        {
            
        }

        public override Task LoadDataFromModelAsync()
        {
            throw new System.NotImplementedException();
        }

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
                
            });
        }

        public override void SetWindowTitle()
        {
            WindowTitle = _windowTitle;
        }

        /// <summary>
        /// Built on first access and then cached; the can-execute delegate always returns true, so
        /// the command is always enabled.
        /// </summary>
        public ICommand CancelTaskCommand => _cancelTaskCommand ?? (
            _cancelTaskCommand = new RelayCommand(Cancel, () =>
            {
                return true;
            }));

        private void Cancel()
        {
            var areYouSure = UserNotification.AskUserConfirmation("Cancel Task", "Are you sure you want to cancel this task?");
            // Declining leaves the window open and posts nothing.
            if (!areYouSure) 
                return;
            _messageBus.PostNotification(ExportSalesCancelledMessage, null);
            DialogResult = true;
        }        

    }
}
