/*
 * Holds the product description HTML being edited and the wrapper object it came from. The
 * constructor copies the wrapper's Html into RawHtml and keeps the wrapper itself as OriginalHtml.
 * It then asks the data adapter to load settings, which sets EnableFontEditing. Saving hands the
 * view model to the adapter, whose save writes the result into OriginalHtml.Html, so anything
 * holding the same wrapper sees the new text. When DocumentHasChanges is true, CanCancel lets the
 * user refuse the cancel.
 */
using System;
using System.Threading.Tasks;
using Pelviria.MessageBus;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor
{
    public class HtmlEditorViewModel : ViewModelBase
    {
        private readonly IHtmlEditorViewModelDataAdapter<HtmlEditorViewModel> _viewModelDataAdapter;
        private readonly IMessageBus _messageBus;

        public HtmlEditorViewModel()
        {
        }

        public HtmlEditorViewModel(HtmlWrapper rawHtml, IHtmlEditorViewModelDataAdapter<HtmlEditorViewModel> viewModelDataAdapter, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _messageBus = messageBus;
            UserNotification = userNotification;
            RawHtml = rawHtml.Html;
            OriginalHtml = rawHtml;
            LoadDataFromModel();
            HelpButtonUrl = "https://www.vendor.example/Help/products-product-details-info-html-editor";
        }

        public string RawHtml { get; set; }

        public HtmlWrapper OriginalHtml { get; set; }

        public bool EnableFontEditing { get; set; }

        public bool DocumentHasChanges { get; set; }

        protected override bool CanCancel()
        {
            if (DocumentHasChanges)
            {
                IsSelected = true;
                if (!UserNotification.AskUserConfirmation("Discard Changes",
                        "The HTML Description has been edited." + System.Environment.NewLine + System.Environment.NewLine +
                        "Are you sure you want to cancel?"))
                    return false;
            }

            return true;
        }

        #region Overrides of AbstractViewModel

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // The adapter's save may run the HTML cleaning, so it runs on a thread-pool task;
            // callers must await it before reading OriginalHtml.Html.
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        #endregion
    }
}
