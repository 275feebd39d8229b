/*
 * Asks whether to upgrade an existing installation or install fresh, and sends the wizard to the
 * matching page. Next needs either flag set, and Back always returns to the EULA page.
 */
namespace BrisaTro.ViewModels
{
    public class ChooseUpgradeOrFreshInstallationPageViewModel : PageViewModelBase
    {
        public ChooseUpgradeOrFreshInstallationPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public bool UpgradeInstallation { get; set; }
        public bool NewInstallation { get; set; }

        public override string DisplayName => "Existing Pelviria Installation Detected";
        public override bool CanMoveToNextPage => UpgradeInstallation || NewInstallation;

        public override void MoveToNextPage()
        {
            // The two flags are checked separately; if both were true, the fresh-install branch
            // runs last and its page wins.
            if (this.UpgradeInstallation) this.PageContainer.CurrentPage = this.PageContainer.UpgradeSelectionPage;
            if (this.NewInstallation)
            {
                // The fresh-install flag on the info page is set before navigating to the next
                // page.
                this.PageContainer.ServerAndClientInfoPage.IsV4FreshInstall = true;
                this.PageContainer.CurrentPage = this.PageContainer.ChooseFreshInstallTypePage;
            }
        }

        public override bool CanMoveToPreviousPage => true;

        public override void MoveToPreviousPage()
        {
            PageContainer.CurrentPage = this.PageContainer.EulaPage;
        }
    }
}
