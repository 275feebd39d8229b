/*
 * Holds the message shown when setup fails; other pages set ErrorMessage and then navigate here.
 * Next and Back are both disabled, leaving only the inherited Cancel.
 */
namespace BrisaTro.ViewModels
{
    public class ErrorPageViewModel : PageViewModelBase
    {
        private string _errorMessage;

        public string ErrorMessage {
            get => _errorMessage;
            set
            {
                _errorMessage = value;
                // Notifies the view so that a message set after the page is shown still appears.
                this.OnPropertyChanged("ErrorMessage");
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
