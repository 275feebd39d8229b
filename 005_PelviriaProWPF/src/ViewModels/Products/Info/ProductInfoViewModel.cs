/*
 * Backs the product details info tab: tags, description HTML and image thumbnails for one product,
 * plus commands to edit, print and view images. A data adapter loads everything once and saves it.
 * Two image lists are kept: OriginalImages is shown and saved, while ModifiedImages is filled with
 * full-size bytes on demand. Two flags record whether the editor dialog changed images or HTML.
 * Setting HtmlFormattedForProductDetails also rebuilds HtmlFormattedForDisplay with LocalCss in
 * front.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using IXTETOR.db;
using static IXTETOR.Products.Info.Images;
using Pelviria.Pro.WPF.Classes.Products.Info;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.User;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info
{
    public class ProductInfoViewModel : ViewModelBase
    {
        private readonly IHtmlInfoPrinter _htmlInfoPrinter;
        private readonly IViewFactory _viewFactory;
        private readonly IProductInfoViewModelDataAdapter<ProductInfoViewModel> _viewModelDataAdapter;
        private HtmlWrapper _rawHtml;
        private string _htmlFormattedForProductDetails;
        private string _htmlFormattedForDisplay;
        private ObservableCollection<RawImage> _originalImages;
        private bool _originalImagesHasChanges;
        private bool _originalHtmlHasChanges;
        private RelayCommand _editInfoCommand;
        private RelayCommand<string> _imageClickedCommand;
        private RelayCommand _printInfoCommand;
        private RelayCommand _userControlLoadedCommand;
        private string _tags;

        public ProductInfoViewModel(Product product, IHtmlInfoPrinter htmlInfoPrinter, IPelviriaUser user, IViewFactory viewFactory, IProductInfoViewModelDataAdapter<ProductInfoViewModel> viewModelDataAdapter, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _htmlInfoPrinter = htmlInfoPrinter;
            _viewFactory = viewFactory;
            _viewModelDataAdapter = viewModelDataAdapter;
            Product = product;
            User = user;
            HelpButtonUrl = "https://www.vendor.example/Help/products-product-details-info";
        }

        public ProductInfoViewModel()
        {
        }
        
        public IPelviriaUser User { get; set; }

        public Product Product { get; set; }

        public ProductInfo ProductInfo { get; set; }

        public string Tags
        {
            get => _tags;
            set
            {
                if (value == _tags) return;
                _tags = value;
                // Any change marks the view model dirty, including the adapter's assignment during
                // loading, which is why LoadDataFromModel clears HasChanges afterwards.
                HasChanges = true;
                OnPropertyChanged(nameof(Tags));
            }
        }

        public HtmlWrapper RawHtml
        {
            get => _rawHtml;
            set
            {
                if (value == _rawHtml) return;
                _rawHtml = value;
                OnPropertyChanged(nameof(RawHtml));
            }
        }

        public string HtmlFormattedForProductDetails
        {
            get => _htmlFormattedForProductDetails;
            set
            {
                if (value == _htmlFormattedForProductDetails) return;
                _htmlFormattedForProductDetails = value;
                // Uses the new value. With LocalCss "<style>…</style>" and value "<p>x</p>", the
                // display string is the CSS, a newline, then "<p>x</p>"; a null LocalCss adds
                // nothing before the newline.
                HtmlFormattedForDisplay = LocalCss + System.Environment.NewLine + HtmlFormattedForProductDetails;
                OnPropertyChanged(nameof(HtmlFormattedForProductDetails));
            }
        }

        public string HtmlFormattedForDisplay
        {
            get => _htmlFormattedForDisplay;
            set
            {
                if (value == _htmlFormattedForDisplay) return;
                _htmlFormattedForDisplay = value;
                OnPropertyChanged(nameof(HtmlFormattedForDisplay));
            }
        }

        public ObservableCollection<RawImage> OriginalImages
        {
            get => _originalImages;
            set
            {
                if (Equals(value, _originalImages)) return;
                _originalImages = value;
                OnPropertyChanged(nameof(OriginalImages));
            }
        }

        public bool OriginalImagesHasChanges
        {
            get => _originalImagesHasChanges;
            set
            {
                if (value == _originalImagesHasChanges) return;
                _originalImagesHasChanges = value;
                OnPropertyChanged(nameof(OriginalImagesHasChanges));
            }
        }

        public bool OriginalHtmlHasChanges
        {
            get => _originalHtmlHasChanges;
            set
            {
                if (value == _originalHtmlHasChanges) return;
                _originalHtmlHasChanges = value;
                OnPropertyChanged(nameof(OriginalHtmlHasChanges));
            }
        }

        /// <summary>
        /// Must be set before HtmlFormattedForProductDetails for the CSS to reach
        /// HtmlFormattedForDisplay.
        /// </summary>
        public string LocalCss { get; set; }

        /// <summary>
        /// Starts with only Name and SortOrder per image and gains full-size bytes on demand; it is
        /// the list the editor dialog receives.
        /// </summary>
        public List<RawImage> ModifiedImages { get; set; }

        public ICommand EditInfoCommand => _editInfoCommand ?? (_editInfoCommand = new RelayCommand(EditInfo, () => true));

        private void EditInfo()
        {
            // Every image gets full-size bytes first and OriginalImages is then rebuilt from them,
            // so the comparison after the dialog sees only what the dialog changed in
            // ModifiedImages.
            _viewModelDataAdapter.LoadFullSizedImagesIntoModifiedImages(this);
            _viewModelDataAdapter.CopyModifiedImagesToOriginalImages(this);

            var dialogResult = _viewFactory.CreateProductInfoEditorView(Product.SKU, ModifiedImages, RawHtml).ShowDialog();

            // ShowDialog returns a nullable bool; null and false both mean the dialog was not
            // accepted, and nothing is recorded.
            if (dialogResult.GetValueOrDefault())
            {
                OriginalImagesHasChanges = ImagesHasChanges();

                if (OriginalImagesHasChanges)
                {
                    _viewModelDataAdapter.CopyModifiedImagesToOriginalImages(this);
                    HasChanges = true;
                }

                OriginalHtmlHasChanges = HtmlHasChanges();

                if (OriginalHtmlHasChanges)
                {
                    // Assigning the edited text also refreshes HtmlFormattedForDisplay through the
                    // setter, and makes HtmlHasChanges false until the wrapper's Html changes
                    // again.
                    HtmlFormattedForProductDetails = RawHtml.Html;
                    HasChanges = true;
                }
            }
        }

        private bool ImagesHasChanges()
        {
            // Keeps the result true on later dialog runs, so changes from an earlier session are
            // still saved even if a later session changes nothing.
            if (OriginalImagesHasChanges) return true;

            if (OriginalImages.Count != ModifiedImages.Count) return true;

            for (var i = 0; i < ModifiedImages.Count; i++)
            {
                if (ModifiedImages[i].SortOrder != OriginalImages[i].SortOrder) return true;
                if (ModifiedImages[i].ImageSizeBytes != OriginalImages[i].ImageSizeBytes) return true;
                if (ModifiedImages[i].Name != OriginalImages[i].Name) return true;
                // Byte arrays are compared by reference, not by contents. Two arrays holding equal
                // bytes still count as a change, while an array edited in place does not.
                if (ModifiedImages[i].Bytes != OriginalImages[i].Bytes) return true;
            }

            return false;
        }

        private bool HtmlHasChanges()
        {
            // RawHtml is a shared wrapper object, so an editor that writes into its Html changes
            // it here; the stored description string is the baseline.
            return RawHtml.Html != HtmlFormattedForProductDetails;
        }

        public ICommand ImageClickedCommand =>
            _imageClickedCommand ?? (_imageClickedCommand = new RelayCommand<string>(ImageClicked));

        private void ImageClicked(string imageName)
        {
            // The adapter throws if no ModifiedImages entry has this name. Otherwise it fetches
            // the entry's bytes once and reuses them on later clicks.
            var requestedImage = _viewModelDataAdapter.LoadFullSizedImage(imageName, this);

            _viewFactory.CreateProductInfoImageViewerView(requestedImage.Bytes).ShowDialog();
        }

        public ICommand PrintInfoCommand =>
            _printInfoCommand ?? (_printInfoCommand = new RelayCommand(PrintInfo,
                () =>
                {
                    // Printing is allowed whenever there is description HTML. With none, it is
                    // allowed only when at least one image exists, and a null image list disables
                    // it.
                    if (string.IsNullOrEmpty(HtmlFormattedForProductDetails))
                    {
                        return OriginalImages?.Any() ?? false;
                    }

                    return true;
                }));

        private void PrintInfo() => _htmlInfoPrinter.PrintPreview(HtmlFormattedForDisplay, OriginalImages.ToList());

        public ICommand UserControlLoadedCommand => _userControlLoadedCommand ?? (_userControlLoadedCommand = new RelayCommand(UserControlLoaded,
                        () => true));

        private void UserControlLoaded() => _viewModelDataAdapter.LoadDataFromModel(this);

        #region Overrides of AbstractViewModel
        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
            HasChanges = false;
        }

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }
        #endregion

        /// <summary>
        /// Attached property that lets XAML bind an HTML string to a WebBrowser, which has no
        /// bindable property for document content.
        /// </summary>
        public class BrowserBehavior
        {
            public static readonly DependencyProperty HtmlProperty =
                DependencyProperty.RegisterAttached("Html",
                    typeof(string),
                    typeof(BrowserBehavior),
                    new FrameworkPropertyMetadata(OnHtmlChanged));

            [System.Windows.AttachedPropertyBrowsableForType(typeof(System.Windows.Controls.WebBrowser))]
            public static string GetHtml(System.Windows.Controls.WebBrowser d)
            {
                return (string) d.GetValue(HtmlProperty);
            }

            public static void SetHtml(System.Windows.Controls.WebBrowser d, string value)
            {
                d.SetValue(HtmlProperty, value);
            }

            private static void OnHtmlChanged(DependencyObject dependencyObject,
                DependencyPropertyChangedEventArgs e)
            {
                var webBrowser = dependencyObject as System.Windows.Controls.WebBrowser;

                // A null value becomes a non-breaking space, so the browser still loads a blank
                // document; a target that is not a WebBrowser is ignored.
                webBrowser?.NavigateToString(e.NewValue as string ?? "&nbsp;");
            }
        }
    }
}
