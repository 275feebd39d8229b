/*
 * Backs an editor for the product-info CSS kept in configuration. The constructor stores the data
 * adapter and the notification service, then loads the current CSS into Text through the adapter;
 * saving hands Text back to the adapter on a thread-pool thread. Cancelling asks the user to
 * confirm only when HasChanges is set. The parameterless constructor leaves the adapter unset, so
 * loading and saving need the constructor that injects it.
 */
using System;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using Pelviria.Pro.WPF.Annotations;

using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.CSSEditor
{
    public class CssEditorViewModel : ViewModelBase
    {
        private readonly ICssEditorViewModelDataAdapter<CssEditorViewModel> _viewModelDataAdapter;

        public CssEditorViewModel(ICssEditorViewModelDataAdapter<CssEditorViewModel> viewModelDataAdapter,
            IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {           
            // The adapter must be assigned before LoadDataFromModel below, because that call reads
            // it to fill Text.
            _viewModelDataAdapter = viewModelDataAdapter;
            this.UserNotification = userNotification;

            //Help
            this.HelpButtonUrl = "https://help.vendor.example/Help/options-local-css-editor";

            //Default local CSS.
            LoadDataFromModel();
        }
               

        public CssEditorViewModel()
        {
        }

        /// <summary>
        /// Holds the CSS being edited. It raises no change notification of its own; the adapter
        /// reads and writes it directly.
        /// </summary>
        public string Text { get; set; }
        
        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // Task.Run moves the adapter's write off the calling thread; the returned task
            // completes once Text has been copied into configuration.
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        protected override bool CanCancel()
        {
            if (HasChanges)
            {
                // Declining the prompt blocks the cancel by returning false. When there are no
                // changes the prompt is skipped and cancelling is allowed.
                if (!UserNotification.AskUserConfirmation("Discard Changes", "The CSS has been edited." + System.Environment.NewLine + System.Environment.NewLine + "Are you sure you want to cancel?"))
                {
                    return false;
                }
            }

            return true;
        }

        public override void SetWindowTitle()
        {
            throw new NotSupportedException();
        }

        public override Task LoadDataFromModelAsync()
        {
            throw new NotSupportedException();
        }
      
    }
}
