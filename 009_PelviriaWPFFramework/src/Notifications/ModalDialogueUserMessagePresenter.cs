/*
 * Shows errors, questions and information to the user as blocking WPF message boxes, so the caller
 * waits until the user closes each one.
 */
using System.Windows;

namespace Pelviria.WPF.Framework.Notifications
{
    /// <summary>
    /// Presents user notifications as modal message boxes.
    /// </summary>
    public class ModalDialogueUserMessagePresenter : IUserNotification
    {
        public void PresentErrorMessageToUser(string title, string message)
        {
            MessageBox.Show(message, title, MessageBoxButton.OK, MessageBoxImage.Error);
        }

        public bool AskUserConfirmation(string title, string message)
        {
            // True only when the user answers Yes; any other result gives false.
            return MessageBox.Show(message, title, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes;
        }

        public void PresentInformationMessageToUser(string title, string message)
        {
            MessageBox.Show(message, title, MessageBoxButton.OK, MessageBoxImage.Information);
        }
    }
}
