/*
 * Holds one prompted string that must be non-empty, fit a maximum length and be accepted by an
 * injected IStringPromptDialogueValidator; the string is trimmed on save. ManualValidation plugs
 * into ViewModelBase's OK flow: it reports each failure through IUserNotification and returns
 * false to keep the dialog open.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;
using Pelviria.WPF.Framework.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.WPF.Framework.ViewModels
{
    [SuppressMessage("ReSharper", "TooManyDependencies")]
    public class StringPromptDialogueViewModel : ViewModelBase
    {
        private readonly int _maxLength;
        private readonly IStringPromptDialogueValidator _stringPromptDialogueValidator;
        private string _value;
        private bool _isLoaded;

        public StringPromptDialogueViewModel(string value, int maxLength, string title, string label, string imageSource, IStringPromptDialogueValidator stringPromptDialogueValidator, IUserNotification userNotification, IAttributeValidator attributeValidator)
        : base(attributeValidator)
        {
            _maxLength = maxLength;
            ImageSource = imageSource;
            _stringPromptDialogueValidator = stringPromptDialogueValidator;
            // The base constructor stores only the validator, so ManualValidation relies on this
            // notifier being set here.
            UserNotification = userNotification; 
                
            // This must run before _isLoaded is set, or the opening value would mark the dialog as
            // changed.
            Value = value;
            _isLoaded = true;
            WindowTitle = title;
            Message = label;
        }

        public string ImageSource { get; set; }
        
        public StringPromptDialogueViewModel()
        {
        }

        public string Message { get; set; }

        public string Value
        {
            get
            {
                return _value;
            }
            set
            {
                if (value == _value)
                {
                    return;
                }

                // Until the constructor has loaded the initial value, the first assignment from null
                // is treated as loading, not editing; only later edits set HasChanges.
                if (_value != null || _isLoaded)
                {
                    HasChanges = true;
                }

                _value = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// An unchanged, non-empty value passes without the length or custom checks. Otherwise the
        /// checks run in order and stop at the first failure, each showing one error titled with
        /// Message. For example, with a limit of 10, an 11-character entry reports that Message
        /// cannot be greater than 10 characters.
        /// </summary>
        public override bool ManualValidation()
        {
            if (HasChanges || string.IsNullOrEmpty(Value))
            {
                if (string.IsNullOrEmpty(Value))
                {
                    UserNotification.PresentErrorMessageToUser("Invalid " + Message, Message + " is required.");
                    return false;
                }

                if (Value.Length > _maxLength)
                {
                    UserNotification.PresentErrorMessageToUser("Invalid " + Message,$"{Message} cannot be greater than {_maxLength} characters");
                    return false;
                }

                if (!_stringPromptDialogueValidator.IsValid(Value,Message))
                {
                    UserNotification.PresentErrorMessageToUser("Invalid " + Message,_stringPromptDialogueValidator.ValidationErrorMessage());
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Trimming happens after validation, so the length limit was applied to the untrimmed
        /// text. With a limit of 5, "  abc " (6 characters) is rejected even though it trims to 3.
        /// Reassigning through the setter can set HasChanges.
        /// </summary>
        public override async Task SaveDataToModelAsync()
        {
            Value = Value.Trim();
        }

        /// <summary>
        /// The value arrives only through the constructor, so there is nothing to load.
        /// </summary>
        public override void LoadDataFromModel()
        {
        }

        public override Task LoadDataFromModelAsync()
        {
            return Task.CompletedTask;
        }

        public override void SetWindowTitle()
        {
        }
    }
}
