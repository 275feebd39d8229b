/*
 * Runs the client install into the path chosen on the client path page. Progress goes through a
 * Status property that notifies the view and logs each message. Execute marks the page busy,
 * awaits the installer with UpdateStatus as its callback and then moves to the finish page. On any
 * exception it logs the details, sets a message on the error page and shows that page instead.
 * Navigation in both directions and cancel are disabled.
 */
using System;
using System.Threading.Tasks;
using Pelviria.ClientSetup.Classes;

namespace Pelviria.ClientSetup.ViewModels
{
    public class ClientInstallProgressPageViewModel : PageViewModelBase
    {
        public ClientInstallProgressPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
            CanCancel = false;
        }

        public override string DisplayName => "Installing Pelviria Pro Client";

        private string _status;

        /// <summary>
        /// Passed to the installer as its progress callback; it goes through the property so both
        /// the binding and the log see each message.
        /// </summary>
        public void UpdateStatus(string str)
        {
            Status = str;
        }

        public string Status
        {
            get => _status;
            set
            {
                _status = value;
                OnPropertyChanged(nameof(Status));
                Log.WriteLine(_status);
            }
        }

        public override async Task Execute()
        {
            Busy = true;
            try
            {
                var installer = new Classes.ClientInstaller(PageContainer.ClientPathInfoPage.ClientInstallPath, UpdateStatus, false, true);
                await installer.Install();
            }
            catch (Exception e)
            {
                Log.WriteLine(@"ERROR installing Pelviria Pro Client: " + Exceptions.ToString(e));
                PageContainer.ErrorPage.ErrorMessage = @"Could not install Pelviria Pro Client software.";
                PageContainer.CurrentPage = PageContainer.ErrorPage;
                // Returning here skips the move to the finish page; the finally block still clears
                // Busy.
                return;
            }
            finally
            {
                Busy = false;
            }

            // Reached only when Install completed without throwing.
            PageContainer.CurrentPage = PageContainer.FinishPage;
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
