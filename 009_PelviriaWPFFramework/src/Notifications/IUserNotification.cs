/*
 * Abstracts showing error and information messages to the user, and asking a question whose answer
 * comes back as a bool.
 */
namespace Pelviria.WPF.Framework.Notifications
{
    public interface IUserNotification
    {
        void PresentErrorMessageToUser(string title, string message);
        bool AskUserConfirmation(string title, string message);
        void PresentInformationMessageToUser(string title, string message);
    }
}
