/*
 * Error page that other pages fill by setting ErrorMessage and making it current. The setter
 * raises change notification so the bound view shows the new text, and both Next and Back are
 * disabled.
 */
namespace Pelviria.ClientSetup.ViewModels
{
    public class ErrorPageViewModel : PageViewModelBase
    {
        private string _errorMessage;

        public string ErrorMessage
        {
            get => _errorMessage;
            set
            {
                _errorMessage = value;
                // The name is a string literal rather than nameof, so renaming the property means
                // changing it here too.
                OnPropertyChanged("ErrorMessage");
            }
        }

        public ErrorPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public override string DisplayName => "Setup Encountered an Error";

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
