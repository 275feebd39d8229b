/*
 * Lets the user choose whether a fresh install covers Pro and server, Pro only or server only.
 * Next is enabled once any flag is true and always leads to the server-and-client info page. Back
 * depends on which page came before this one.
 */
namespace BrisaTro.ViewModels
{
    public class ChooseFreshInstallTypePageViewModel : PageViewModelBase
    {
        public ChooseFreshInstallTypePageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public override string DisplayName => "Select Installation Type";
        public bool InstallProAndServer { get; set; }
        public bool InstallPro { get; set; }
        public bool InstallServer { get; set; }
        /// <summary>
        /// The three flags are independent auto-properties, so nothing here stops more than one
        /// from being true.
        /// </summary>
        public override bool CanMoveToNextPage => (InstallProAndServer || InstallPro || InstallServer);

        public override void MoveToNextPage()
        {
            if (this.CanMoveToNextPage)
            {
                this.PageContainer.CurrentPage = this.PageContainer.ServerAndClientInfoPage;
            }
        }

        public override bool CanMoveToPreviousPage => true;

        public override void MoveToPreviousPage()
        {
            if (this.CanMoveToPreviousPage)
            {
                // Arriving straight from detection means no installation was found and the
                // upgrade-or-fresh page was skipped, so Back returns to the EULA instead.
                if (this.PageContainer.PreviousPage == this.PageContainer.DetectExistingInstallationsPage)
                {
                    this.PageContainer.CurrentPage = this.PageContainer.EulaPage;
                }
                else
                {
                    this.PageContainer.CurrentPage = this.PageContainer.ChooseUpgradeOrFreshInstallationPage;
                }
            }
        }
    }
}
