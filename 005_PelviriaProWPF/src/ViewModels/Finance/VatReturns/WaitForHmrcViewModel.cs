/*
 * Drives the modal wait while the user authorises with HMRC in a browser. AwaitAuthorisation opens
 * the authorisation page and waits for tokens tied to the returned session id. On success it
 * stores the tokens in the config model; on an error it shows the message. On every path that
 * completes, it closes the dialog by setting DialogResult. CancelWaitCommand cancels the injected
 * token source whose token is passed to that wait, and IsAuthorised tells the caller afterwards
 * whether tokens were stored.
 */
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.Hmrc;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.ViewModels;
using Pelviria.WPF.Framework.Validation;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns
{
    public class WaitForHmrcViewModel : ViewModelBase
    {
        private readonly IHmrcAuthorisationWebsiteLauncher _hmrcAuthorisationWebsiteLauncher;
        private readonly IHmrcAuthorisationProcessor _hmrcAuthorisationProcessor;
        private readonly IConfigDynamic _configModel;
        /// <summary>
        /// The same injected source feeds both the token wait and CancelWait, so the caller that
        /// created it can cancel the wait too.
        /// </summary>
        private readonly CancellationTokenSource _cancellationTokenSource;

        public WaitForHmrcViewModel(IHmrcAuthorisationWebsiteLauncher hmrcAuthorisationWebsiteLauncher, 
                                    IHmrcAuthorisationProcessor hmrcAuthorisationProcessor,
                                    IConfigDynamic configModel,
                                    CancellationTokenSource cancellationTokenSource,
                                    IUserNotification userNotification,
                                    IAttributeValidator attributeValidator)
                                    : base(attributeValidator)
        {
            _hmrcAuthorisationWebsiteLauncher = hmrcAuthorisationWebsiteLauncher;
            _hmrcAuthorisationProcessor = hmrcAuthorisationProcessor;
            _configModel = configModel;
            _cancellationTokenSource = cancellationTokenSource;
            UserNotification = userNotification;
        }

        public WaitForHmrcViewModel()
        {
            
        }

        /// <summary>
        /// Stays false unless tokens arrive without an error, including when the result is null.
        /// </summary>
        public bool IsAuthorised { get; set; }

        public async Task AwaitAuthorisation()
        {
            // launch Pelviria HMRC authorisation website
            var sessionId = _hmrcAuthorisationWebsiteLauncher.LaunchHmrcAuthorisationWebPage();

            // process
            var hmrcAuthorisationTokens = await _hmrcAuthorisationProcessor.GetHmrcAccessTokensAsync(sessionId, _cancellationTokenSource.Token);

            // A null result closes the dialog without a message and without storing tokens.
            if (hmrcAuthorisationTokens == null)
            {
                DialogResult = true;
                return;
            }

            // A null Error means success; both the access token and the refresh token are then
            // saved to the config model.
            if (hmrcAuthorisationTokens.Error == null)
            {
                _configModel.HmrcAuthToken = hmrcAuthorisationTokens.AccessToken;
                _configModel.HmrcRefreshToken = hmrcAuthorisationTokens.RefreshToken;
                IsAuthorised = true;
            }
            else
            {
                // On an authorisation error, the previously stored tokens are left unchanged.
                UserNotification.PresentErrorMessageToUser("Authorisation Error", "Could not authorise with HMRC" + System.Environment.NewLine + System.Environment.NewLine + hmrcAuthorisationTokens.Error);
            }

            // DialogResult is true on both success and error, so callers must check IsAuthorised
            // to see whether authorisation succeeded.
            DialogResult = true;
        }

        #region LocalCommands
        private RelayCommand _cancelWaitCommand;
        public ICommand CancelWaitCommand
        {
            get { return _cancelWaitCommand ?? (_cancelWaitCommand = new RelayCommand(CancelWait, () => true)); }
        }
        private void CancelWait()
        {
            // This only signals the token passed to GetHmrcAccessTokensAsync; AwaitAuthorisation
            // closes the dialog once that call returns.
            _cancellationTokenSource.Cancel();
        }
        #endregion

        public override void LoadDataFromModel()
        {
            // no-op
        }

        public override System.Threading.Tasks.Task LoadDataFromModelAsync()
        {
            return System.Threading.Tasks.Task.CompletedTask;
        }

        public override async System.Threading.Tasks.Task SaveDataToModelAsync()
        {
            await System.Threading.Tasks.Task.Run(() => { });
        }

        public override void SetWindowTitle()
        {
            // no-op
        }
    }
}
