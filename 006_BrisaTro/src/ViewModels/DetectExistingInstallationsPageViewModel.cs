/*
 * Looks for existing server and client registrations and for older v3 servers, then routes the
 * wizard. If any are found it goes to the upgrade-or-fresh choice; otherwise it goes straight to
 * the install-type page with Pro and server preselected. Busy covers the scan plus a fixed
 * two-second delay. Next and Back are disabled because Execute does the navigation.
 */
using System.Threading.Tasks;
using Pelviria.Installation;
using BrisaTro.Classes;

namespace BrisaTro.ViewModels
{
    public class DetectExistingInstallationsPageViewModel : PageViewModelBase
    {
        public DetectExistingInstallationsPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public override async Task Execute()
        {
            Busy = true;

            var microsoftShell = new Registrations(false);
            var serverAndClientRegistrations = microsoftShell.GetRegistrations();

            var v3Upgrader = new V3Upgrader();
            var v3Servers = v3Upgrader.GetV3Servers();
            // A fixed pause after scanning keeps the busy state on screen for at least two
            // seconds.
            await Task.Delay(2000);

            Busy = false;

            // v3Servers may be null. The null-conditional then makes the comparison false, so a
            // null list counts as none found.
            if((serverAndClientRegistrations.Count > 0) || (v3Servers?.Count > 0))
                this.PageContainer.CurrentPage = this.PageContainer.ChooseUpgradeOrFreshInstallationPage;
            else
            {
                // Preselecting the combined install means Next is already enabled on the
                // install-type page.
                this.PageContainer.ChooseFreshInstallTypePage.InstallProAndServer = true;
                this.PageContainer.CurrentPage = this.PageContainer.ChooseFreshInstallTypePage;
            }
        }

        public override string DisplayName => "Detecting Existing Installations";
        public override bool CanMoveToNextPage => false;

        public override void MoveToNextPage()
        {
            if (this.CanMoveToNextPage)
            {
            }
        }

        public override bool CanMoveToPreviousPage => false;

        public override void MoveToPreviousPage()
        {
        }
    }
}
