/*
 * Parent view model of the product info editor dialog. It holds copies of the product's images,
 * the HTML wrapper, and references to its HTML and image child editors. The constructor stores its
 * services and the wrapper, then has the data adapter fill RawImages from the passed list. Child
 * editors join through RegisterChildViewModel, which puts each one in its typed property and in
 * the base class's childViewModels collection. Saving runs the adapter's save on a thread-pool
 * task.
 */
using System;
using System.Threading.Tasks;
using static IXTETOR.Products.Info.Images;
using Pelviria.MessageBus;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor
{
    public class ProductInfoEditorViewModel : ViewModelBase
    {
        private readonly IProductInfoEditorViewModelDataAdapter<ProductInfoEditorViewModel> _viewModelDataAdapter;
        private readonly IMessageBus _messageBus;

        public ProductInfoEditorViewModel()
        {
        }

        public ProductInfoEditorViewModel(System.Collections.Generic.List<RawImage> rawImages, HtmlWrapper rawHtml, IProductInfoEditorViewModelDataAdapter<ProductInfoEditorViewModel> viewModelDataAdapter, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            UserNotification = userNotification;
            _viewModelDataAdapter = viewModelDataAdapter;
            _messageBus = messageBus;
            OriginalHtml = rawHtml;

            // Called last, so the adapter sees a view model whose services and OriginalHtml are
            // already set. The adapter builds a new list of new items, so adding, removing or
            // reassigning entries in RawImages leaves the caller's list unchanged.
            _viewModelDataAdapter.LoadDataFromModel(rawImages, rawHtml, this);
        }

        public System.Collections.Generic.List<RawImage> RawImages { get; set; }

        public HtmlWrapper OriginalHtml { get; set; }

        public HtmlEditorViewModel HtmlEditorViewModel { get; set; }
        public Images.ImageEditorViewModel ImageEditorViewModel { get; set; }

        public void RegisterChildViewModel(object viewModel)
        {
            // Only the two editor types are accepted; any other object throws ArgumentException
            // before it reaches childViewModels. Registering a second editor of the same type
            // replaces the property but adds another entry to the list.
            switch (viewModel)
            {
                case HtmlEditorViewModel htmlEditor:
                    HtmlEditorViewModel = htmlEditor;
                    break;
                case Images.ImageEditorViewModel imageEditor:
                    ImageEditorViewModel = imageEditor;
                    break;
                default:
                    throw new ArgumentException("Unsupported viewmodel type", nameof(viewModel));
            }

            childViewModels.Add((ViewModelBase) viewModel);
        }

        #region Overrides of AbstractViewModel

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        #endregion
    }
}
