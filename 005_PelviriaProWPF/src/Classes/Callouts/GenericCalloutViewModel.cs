/*
 * Backs the generic callout's content with its text, id and inner size, and with two commands. OK
 * closes every open callout. Don't show again first passes the callout's UniqueId to the user
 * object, then closes the same way.
 */
using Pelviria.User;
using Pelviria.WPF.Framework.Commands;
using System.Windows.Input;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.Classes.Callouts
{
    public class GenericCalloutViewModel
    {
        public string Text { get; set; }
        public string UniqueId { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        private readonly IPelviriaUser _user;
        private RelayCommand _okCommand;
        private RelayCommand _dontShowAgainCommand;

        public GenericCalloutViewModel(string text, string uniqueId, int width, int height, IPelviriaUser user)
        {
            Text = text;
            UniqueId = uniqueId;
            Width = width;
            Height = height;
            _user = user;
        }

        /// <summary>
        /// Leaves every property at its default and the user field null.
        /// </summary>
        public GenericCalloutViewModel()
        {
        }

        public ICommand OkCommand
        {
            get
            {
                // Each command is created on first access and the same instance is returned after
                // that; it can always execute.
                return _okCommand ?? (_okCommand = new RelayCommand(OkButtonClick, () => true));
            }
        }

        private void OkButtonClick()
        {
            CalloutPopupService.CloseAll();
        }

        public ICommand DontShowAgainCommand
        {
            get
            {
                return _dontShowAgainCommand ?? (_dontShowAgainCommand = new RelayCommand(DontShowAgain, () => true));
            }
        }

        private void DontShowAgain()
        {
            // The id is recorded before the callouts are closed.
            _user.DontShowDialogueAgain(UniqueId);

            OkButtonClick();
        }
    }
}
