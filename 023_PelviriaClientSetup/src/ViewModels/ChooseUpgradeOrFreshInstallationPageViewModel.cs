/*
 * Wizard page for a machine with an existing installation. The user picks upgrade or fresh
 * install. Next goes to the upgrade selection page, or to the client path page flagged as a fresh
 * install, and Back returns to the EULA page.
 */
namespace Pelviria.ClientSetup.ViewModels
{
    public class ChooseUpgradeOrFreshInstallationPageViewModel : PageViewModelBase
    {
        public ChooseUpgradeOrFreshInstallationPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public bool UpgradeInstallation { get; set; }
        public bool NewInstallation { get; set; }

        public override string DisplayName => "Existing Pelviria Installation Detected";

        /// <summary>
        /// Next stays disabled until either choice is set.
        /// </summary>
        public override bool CanMoveToNextPage => UpgradeInstallation || NewInstallation;

        public override void MoveToNextPage()
        {
            // The two flags are checked independently: if both are true, the fresh-install branch
            // runs second and its page wins.
            if (UpgradeInstallation) PageContainer.CurrentPage = PageContainer.UpgradeSelectionPage;
            if (NewInstallation)
            {
                PageContainer.ClientPathInfoPage.IsV4FreshInstall = true;
                PageContainer.CurrentPage = PageContainer.ClientPathInfoPage;
            }
        }

        public override bool CanMoveToPreviousPage => true;

        public override void MoveToPreviousPage()
        {
            PageContainer.CurrentPage = PageContainer.EulaPage;
        }
    }
}
