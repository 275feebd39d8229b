/*
 * Opening wizard page: Next always leads to EulaPage and Back is disabled.
 */
using Pelviria.ClientSetup.Classes;

namespace Pelviria.ClientSetup.ViewModels
{
    public class WelcomePageViewModel : PageViewModelBase
    {
        public WelcomePageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public override string DisplayName
        {
            get
            {
                return "Welcome to Pelviria Pro Client Setup";
            }
        }

        public override bool CanMoveToNextPage
        {
            get
            {
                return true;
            }
        }

        public override void MoveToNextPage()
        {
            // CanMoveToNextPage is always true on this page, so the move to EulaPage always
            // happens.
            if (CanMoveToNextPage)
            {

                PageContainer.CurrentPage = PageContainer.EulaPage;
            }
        }

        public override bool CanMoveToPreviousPage
        {
            get
            {
                return false;
            }
        }

        public override void MoveToPreviousPage()
        {
        }
    }
}
