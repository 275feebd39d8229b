/*
 * License page that loads the EULA text from the resources. Next is enabled only once the user
 * agrees and leads to the detection page; Back returns to the welcome page.
 */
namespace Pelviria.ClientSetup.ViewModels
{
    public class EulaPageViewModel : PageViewModelBase
    {
        public string EulaText { get; set; }

        public bool EulaAgreed { get; set; }

        public EulaPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
            EulaText = Properties.Resources.EULA;
        }

        public override string DisplayName => "Pelviria End User License Agreement";

        public override bool CanMoveToNextPage => EulaAgreed;

        public override void MoveToNextPage()
        {
            // Rechecks agreement, so a direct call without it leaves the current page unchanged.
            if (CanMoveToNextPage)
            {
                PageContainer.CurrentPage = PageContainer.DetectExistingInstallationsPage;
            }
        }

        public override bool CanMoveToPreviousPage => true;

        public override void MoveToPreviousPage()
        {
            PageContainer.CurrentPage = PageContainer.WelcomePage;
        }
    }
}
