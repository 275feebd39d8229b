/*
 * Design-time view model for the string prompt dialog, filled with sample text so the view shows
 * content in a designer.
 */
using Pelviria.WPF.Framework.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.WPF.Framework.DesignTimeData.Generic
{
    public class DesignTimeStringPromptDialogueViewModel : StringPromptDialogueViewModel
    {
        public DesignTimeStringPromptDialogueViewModel(string value, int maxLength, string title, string label, string imageSource, IStringPromptDialogueValidator stringPromptDialogueValidator, IUserNotification userNotification, IAttributeValidator attributeValidator) : base(value, maxLength, title, label, imageSource, stringPromptDialogueValidator, userNotification, attributeValidator)
        {
        }

        /// <summary>
        /// Chains to ViewModelBase's parameterless constructor, which throws outside design mode.
        /// Because _isLoaded stays false and the value starts as null, these assignments do not set
        /// HasChanges.
        /// </summary>
        public DesignTimeStringPromptDialogueViewModel()
        {
            Value = "The typed in text";
            Message = "Please type in some text!";
            WindowTitle = "Just a Test Dialogue...";
            ImageSource = "/Pelviria.Pro.WPF;component/Images/24/windows.png";
        }
    }
}
