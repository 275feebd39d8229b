/*
 * Runs the Pelviria Server install with the path, company name and description from
 * ServerAndClientInfoPage. Progress arrives through UpdateStatus into Status, which is also
 * logged. A failure logs and tracks the exception and switches to the error page with a fixed
 * message. Success moves on to the client progress page when Pro was also chosen, otherwise to the
 * finish page. Both navigation directions are disabled.
 */
using BrisaTro.Classes;
using System;
using System.ComponentModel;
using System.Threading.Tasks;

namespace BrisaTro.ViewModels
{
    public class ServerInstallProgressPageViewModel : PageViewModelBase
    {

        public override string DisplayName
        {
            get { return "Installing Pelviria Server"; }
        }

        private string _status;

        public string Status
        {
            get { return _status; }
            set
            {
                _status = value;
                this.OnPropertyChanged("Status");
                Log.WriteLine(_status);
            }
        }

        public ServerInstallProgressPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
            // Cancelling is turned off for this page from construction.
            CanCancel = false;
        }

        public void UpdateStatus(string str)
        {
            this.Status = str;
        }

        public async override Task Execute()
        {
            this.Busy = true;
            try
            {
                // The sixth argument is true only for a V3 upgrade. The last is the V3 server
                // chosen on the upgrade selection page, which stays null unless a V3 database was
                // picked there.
                var serverInstaller = new ServerInstaller(PageContainer.ServerAndClientInfoPage.ServerInstallpath, PageContainer.ServerAndClientInfoPage.CompanyName, PageContainer.ServerAndClientInfoPage.CompanyDescription, UpdateStatus, false, !PageContainer.ServerAndClientInfoPage.IsV4FreshInstall, PageContainer.UpgradeSelectionPage.V3Server);
                await serverInstaller.Install();

            }
            catch (Exception ex)
            {
                Log.WriteLine("ERROR installing Pelviria Server: " + Exceptions.ToString(ex));
                PageContainer.ErrorPage.ErrorMessage = "Could not install Pelviria Server software.";
                PageContainer.CurrentPage = PageContainer.ErrorPage;
                
                App.Telemetry.TrackException(ex);
                // The return still runs the finally block, so Busy is cleared after the error page
                // is shown.
                return;
            }
            finally
            {
                this.Busy = false;
            }
            
            // Reached only after Install completed without an exception.
            if (PageContainer.ChooseFreshInstallTypePage.InstallPro || PageContainer.ChooseFreshInstallTypePage.InstallProAndServer)
            {
                PageContainer.CurrentPage = PageContainer.ClientInstallProgressPage;
            }
            else
            {
                PageContainer.CurrentPage = PageContainer.FinishPage;
            }
        }

        public override bool CanMoveToNextPage
        {
            get { return false; }
        }

        public override void MoveToNextPage()
        {
        }

        public override bool CanMoveToPreviousPage
        {
            get { return false; }
        }

        public override void MoveToPreviousPage()
        {
        }
    }
}
