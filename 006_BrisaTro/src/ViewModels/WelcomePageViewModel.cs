/*
 * Shows the wizard's first page, from which Next opens the EULA page and Back is disabled.
 */
namespace BrisaTro.ViewModels
{
    public class WelcomePageViewModel : PageViewModelBase
    {
        public WelcomePageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public override string DisplayName
        {
            get { return "Welcome to BrisaTro"; }
        }

        public override bool CanMoveToNextPage
        {
            get { return true; }
        }

        public override void MoveToNextPage()
        {
            if (CanMoveToNextPage)
            {
                PageContainer.CurrentPage = PageContainer.EulaPage;
            }
        }

        public override bool CanMoveToPreviousPage
        {
            get { return false; }
        }

        /// <summary>
        /// Left empty because CanMoveToPreviousPage is false and the container opens on this page,
        /// so there is no earlier page.
        /// </summary>
        public override void MoveToPreviousPage()
        {
            //do nothing
        }
    }
}
