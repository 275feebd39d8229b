/*
 * Moves product info between the data layer and ProductInfoViewModel. Loading runs once per
 * adapter instance: it fills tags, fetches the description and thumbnails when the product has web
 * info, and prepares a parallel ModifiedImages list whose bytes are fetched only when needed.
 * Saving copies tags back, then writes the description and, if flagged, the images. It creates the
 * product info record first when none exists.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using IXTETOR.DAL.Interfaces;
using static IXTETOR.Products.Info.Images;
using Pelviria.Pro.WPF.Classes.Utils.Imaging;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info
{
    public class ProductInfoViewModelDataAdapter : IProductInfoViewModelDataAdapter<ProductInfoViewModel>
    {
        public void LoadDataFromModel(ProductInfoViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        // No lookup lists to load.
        public void LoadLookupData(ProductInfoViewModel viewModel)
        {
        }
        public void LoadRecordData(ProductInfoViewModel viewModel) => LoadDataFromModel(viewModel);

        private readonly IProductsDynamic _productsDynamic;
        private readonly IImaging _imaging;
        private readonly IConfigDynamic _configDynamic;
        /// <summary>
        /// Width and height requested for the thumbnails shown in OriginalImages.
        /// </summary>
        private readonly int ThumbnailSizePixels = 250;

        public ProductInfoViewModelDataAdapter(IProductsDynamic productsDynamic, IImaging imaging, IConfigDynamic configDynamic)
        {
            _productsDynamic = productsDynamic;
            _imaging = imaging;
            _configDynamic = configDynamic;
        }

        public bool DataLoaded { get; set; }

        public void LoadDataFromModel(ProductInfoViewModel viewModel)
        {
            // Set at the end of the first load, so later calls, whether from the view model's load
            // or its loaded command, return here without refetching.
            if (DataLoaded) return;

            viewModel.Tags = viewModel.Product.Tags;

            // Empty collections and an empty wrapper are set before the web-info check, so a
            // product without info still gives the view non-null values.
            viewModel.OriginalImages = new ObservableCollection<RawImage>();
            viewModel.ModifiedImages = new System.Collections.Generic.List<RawImage>();
            viewModel.RawHtml = new HtmlWrapper();


            if (viewModel.Product?.WebInfoPresent ?? false)
            {
                viewModel.ProductInfo = _productsDynamic.GetProductInfo(viewModel.Product.SKU);
                LoadProductImages(viewModel, viewModel.ProductInfo.ProductInfoId);
                // Non-breaking space characters are removed from the stored description; a null
                // ProductInfo or Description gives null Html.
                viewModel.RawHtml = new HtmlWrapper
                {
                    Html = viewModel.ProductInfo?.Description?.Replace("\u00A0", "")
                };


                // The configured CSS is wrapped in a style element only when inline styles are
                // off. This runs before the next line because that setter prepends LocalCss to
                // build the display HTML.
                if (!_configDynamic.ProductInfoHtmlUseInlineStyles) viewModel.LocalCss = "<style type=\"text/css\">\r" + _configDynamic.ProductInfoLocalCss + "\r</style>";
                
                viewModel.HtmlFormattedForProductDetails = viewModel.RawHtml.Html;
            }

            DataLoaded = true;
        }

        public void SaveDataToModel(ProductInfoViewModel viewModel)
        {
            viewModel.Product.Tags = viewModel.Tags;

            // Tags are copied on every save, but the data layer is only called when the editor
            // dialog flagged image or HTML changes.
            if (!viewModel.OriginalImagesHasChanges && !viewModel.OriginalHtmlHasChanges) return;

            if (viewModel.Product?.WebInfoPresent ?? false)
            {
                viewModel.ProductInfo.Description = viewModel.HtmlFormattedForProductDetails;
                _productsDynamic.UpdateProductInfo(viewModel.ProductInfo);
            }
            else
            {
                // With no record yet, one is created and its returned id kept. WebInfoPresent is
                // then set, so the next save updates the record instead of adding another.
                viewModel.ProductInfo = new IXTETOR.db.ProductInfo
                {
                    SKU = viewModel.Product.SKU, Description = viewModel.HtmlFormattedForProductDetails
                };
                viewModel.ProductInfo.ProductInfoId =
                    _productsDynamic.AddProductInfo(viewModel.ProductInfo.SKU, viewModel.ProductInfo.Description);

                viewModel.Product.WebInfoPresent = true;
            }

            // Runs after the record step because SaveImages needs ProductInfoId, which a new
            // record only gets from AddProductInfo.
            if (viewModel.OriginalImagesHasChanges)
            {
                _imaging.FixUpImageNames(viewModel.OriginalImages, viewModel.Product.SKU);

                _productsDynamic.SaveImages((viewModel.OriginalImages).ToList(), viewModel.Product.SKU, viewModel.ProductInfo.ProductInfoId);
            }
        }

        private void LoadProductImages(ProductInfoViewModel viewModel, int infoId)
        {
            LoadOriginalImageThumbnails(viewModel, infoId);
            InitialiseModifiedImages(viewModel);
        }

        private void InitialiseModifiedImages(ProductInfoViewModel viewModel)
        {
            // Copies only Name and SortOrder; Bytes stays null, so the full-size loaders fetch it
            // on first use.
            foreach (var rawImage in viewModel.OriginalImages)
                viewModel.ModifiedImages.Add(new RawImage
                {
                    Name = rawImage.Name,
                    SortOrder = rawImage.SortOrder
                });
        }

        private void LoadOriginalImageThumbnails(ProductInfoViewModel viewModel, int infoId)
        {
            viewModel.OriginalImages =
                new ObservableCollection<RawImage>(_productsDynamic.GetProductInfoImages(infoId, ThumbnailSizePixels, ThumbnailSizePixels));
        }

        public RawImage LoadFullSizedImage(string imageName, ProductInfoViewModel viewModel)
        {
            var modifiedImage = viewModel.ModifiedImages.FirstOrDefault(x => x.Name == imageName);

            if (modifiedImage == null) throw new Exception("Large image not found in viewmodel ModifiedImages collection!");

            // Fetched bytes are stored on the entry itself, so each name is fetched from the data
            // layer only once.
            if (modifiedImage?.Bytes == null)
            {
                var syncImage = _productsDynamic.GetImageByName(imageName, 0, 0);
                modifiedImage.Bytes = syncImage.Bytes;
                modifiedImage.ImageSizeBytes = syncImage.ImageSizeBytes;
            }

            return modifiedImage;
        }

        public void LoadFullSizedImagesIntoModifiedImages(ProductInfoViewModel viewModel)
        {
            foreach (var modifiedImage in viewModel.ModifiedImages)
            {
                if (modifiedImage == null) throw new Exception("Large image not found in viewmodel ModifiedImages collection!");

                if (modifiedImage?.Bytes == null)
                {
                    var syncImage = _productsDynamic.GetImageByName(modifiedImage.Name, 0, 0);
                    modifiedImage.Bytes = syncImage.Bytes;
                    modifiedImage.ImageSizeBytes = syncImage.ImageSizeBytes;
                }
            }
        }

        public void CopyModifiedImagesToOriginalImages(ProductInfoViewModel viewModel)
        {
            // The same collection is cleared and refilled rather than replaced, so bindings to
            // OriginalImages stay attached. The new RawImage objects share each byte array with
            // ModifiedImages.
            viewModel.OriginalImages.Clear();

            foreach (var modifiedImage in viewModel.ModifiedImages)
            {
                viewModel.OriginalImages.Add(new RawImage
                {
                    SortOrder = modifiedImage.SortOrder,
                    ImageSizeBytes = modifiedImage.ImageSizeBytes,
                    Name = modifiedImage.Name,
                    Bytes = modifiedImage.Bytes
                });
            }
        }
    }
}
