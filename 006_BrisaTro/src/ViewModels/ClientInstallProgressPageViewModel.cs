/*
 * Runs the Pro client installation, reports its progress, then moves the wizard to the finish or
 * error page. Execute builds a ClientInstaller with the client path from the server-and-client
 * info page and passes UpdateStatus as its callback. Each status message from the installer
 * therefore goes through the Status setter, which notifies the view and writes the log. Manual
 * Next and Back are disabled, so only Execute navigates.
 */
using System;
using System.Threading.Tasks;
using BrisaTro.Classes;

namespace BrisaTro.ViewModels
{
    public class ClientInstallProgressPageViewModel : PageViewModelBase
    {
        private string _status;

        public override string DisplayName => "Installing Pelviria Pro Client";
        /// <summary>
        /// Every assignment raises change notification and logs the text, even when the value is
        /// unchanged.
        /// </summary>
        public string Status { get => _status; set
            {
                _status = value;
                this.OnPropertyChanged("Status");

                Log.WriteLine(_status);
            } 
        }

        public ClientInstallProgressPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
            // Cancel starts disabled, but the Busy setter sets CanCancel to the inverse of Busy,
            // so clearing Busy in finally enables it again.
            this.CanCancel = false;
        }

        public void UpdateStatus(string str)
        {
            this.Status = str;
        }

        public override async Task Execute()
        {
            this.Busy = true;
            try
            {
                var simpleClientInstaller = new ClientInstaller(
                    this.PageContainer.ServerAndClientInfoPage.ClientInstallPath,
                    this.UpdateStatus,
                    false);
                // Any exception from the installer is logged, shown on the error page and sent to
                // telemetry. The early return then skips the finish page, while finally still
                // clears Busy.
                await simpleClientInstaller.Install();
            }
            catch (Exception e)
            {
                Log.WriteLine("ERROR installing Pelviria Pro Client: " + Exceptions.ToString(e));
                this.PageContainer.ErrorPage.ErrorMessage = "Could not install Pelviria Pro Client software.";
                this.PageContainer.CurrentPage = this.PageContainer.ErrorPage;
                App.Telemetry.TrackException(e);
                return;
            }
            finally
            {
                // Runs on both success and failure, which restores the normal cursor and Cancel
                // state.
                this.Busy = false;
            }
            // Reached only when Install finished without throwing.
            this.PageContainer.CurrentPage = this.PageContainer.FinishPage;
        }

        public override bool CanMoveToNextPage => false;

        public override void MoveToNextPage()
        {
        }

        public override bool CanMoveToPreviousPage => false;

        public override void MoveToPreviousPage()
        {
        }
    }
}
