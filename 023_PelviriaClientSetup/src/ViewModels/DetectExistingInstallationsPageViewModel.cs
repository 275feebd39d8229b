/*
 * Checks for registered installations when the page loads and routes the wizard on. If any
 * registrations are found it goes to the upgrade-or-fresh choice page; otherwise it goes straight
 * to the client path page. The page offers no manual navigation in either direction.
 */
using System.Threading.Tasks;

namespace Pelviria.ClientSetup.ViewModels
{
    public class DetectExistingInstallationsPageViewModel : PageViewModelBase
    {
        public DetectExistingInstallationsPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public override async Task Execute()
        {
            Busy = true;
            var registrations = new Pelviria.Installation.Registrations(false);
            if (registrations.GetRegistrations().Count > 0)
            {
                // Only the found branch pauses, keeping the busy detection page on screen for half
                // a second before switching.
                await Task.Delay(500);
                Busy = false;
                PageContainer.CurrentPage = PageContainer.ChooseUpgradeOrFreshInstallationPage;
            }
            else
            {
                Busy = false;
                PageContainer.CurrentPage = PageContainer.ClientPathInfoPage;
            }
        }

        public override string DisplayName => "Detecting Existing Installations";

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
