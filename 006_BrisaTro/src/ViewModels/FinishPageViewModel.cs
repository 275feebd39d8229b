/*
 * Final wizard page with navigation disabled in both directions. Cancel is overridden to close the
 * main window directly, skipping the base confirmation prompt.
 */
namespace BrisaTro.ViewModels
{
    public class FinishPageViewModel : PageViewModelBase
    {
        public FinishPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public override string DisplayName => "Setup Finished";
        public override bool CanMoveToNextPage => false;

        public override void MoveToNextPage()
        {
        }

        public override bool CanMoveToPreviousPage => false;

        public override void MoveToPreviousPage()
        {
        }

        public override void Cancel()
        {
            System.Windows.Application.Current.MainWindow.Close();
        }
    }
}
