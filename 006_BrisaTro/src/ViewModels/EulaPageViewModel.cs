/*
 * Shows the license text from the application resources and blocks progress until it is accepted.
 * Next needs EulaAgreed and leads to installation detection. Back returns to the welcome page.
 */
using BrisaTro.Properties;

namespace BrisaTro.ViewModels
{
    public class EulaPageViewModel : PageViewModelBase
    {
        public EulaPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
            this.EulaText = Resources.EULA;
        }

        public override string DisplayName => "Pelviria End User License Agreement";
        public string EulaText { get; set; }
        /// <summary>
        /// Plain auto-property that raises no change notification of its own.
        /// </summary>
        public bool EulaAgreed { get; set; }
        public override bool CanMoveToNextPage => EulaAgreed;

        public override void MoveToNextPage()
        {
            if (this.CanMoveToNextPage)
            {
                this.PageContainer.CurrentPage = this.PageContainer.DetectExistingInstallationsPage;
            }
        }

        public override bool CanMoveToPreviousPage => true;

        public override void MoveToPreviousPage()
        {
            this.PageContainer.CurrentPage = this.PageContainer.WelcomePage;
        }
    }
}
