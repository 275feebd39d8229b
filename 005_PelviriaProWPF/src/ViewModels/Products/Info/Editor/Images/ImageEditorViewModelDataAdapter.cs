/*
 * Moves image data between the image editor view model, raw bytes and editable bitmaps. Loading
 * wraps a copy of each original RawImage together with a decoded bitmap and flags the first and
 * last. Adding and saving encode bitmaps back to bytes through the imaging service. The final save
 * rewrites the view model's OriginalImages from ProductImages in their current order, and only
 * images flagged with HasChanges go through the resizer. Names and sort orders for new images are
 * derived by the imaging service from the names and orders already present.
 */
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Threading;
using Pelviria.Pro.WPF.Classes.Utils.Imaging;
using IXTETOR.DAL.Interfaces;
using static IXTETOR.Products.Info.Images; 
using Telerik.Windows.Media.Imaging;
using Color = System.Windows.Media.Color;
using Image = System.Drawing.Image;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.Images
{
    public class ImageEditorViewModelDataAdapter : IImageEditorViewModelDataAdapter<ImageEditorViewModel>
    {
        private readonly IImaging _imaging;
        private readonly IImageResizer _imageResizer;
        private readonly IConfigDynamic _configDynamic;

        public ImageEditorViewModelDataAdapter(IImaging imaging, IImageResizer imageResizer, IConfigDynamic configDynamic)
        {
            _imaging = imaging;
            _imageResizer = imageResizer;
            _configDynamic = configDynamic;
        }

        public void LoadDataFromModel(ImageEditorViewModel viewModel)
        {
            // Both collections are replaced, so loading again discards any earlier editor state.
            viewModel.ProductImages = new ObservableCollection<ImageEditorViewModel.ProductImage>();
            viewModel.Images = new System.Collections.Generic.List<RawImage>();
            foreach (var rawImage in viewModel.OriginalImages)
            {
                // First and last are found by reference comparison against the ends of the list,
                // so a single image gets both flags. Each RawImage is a new object, so reordering
                // leaves the OriginalImages entries alone, although the byte array is shared until
                // it is replaced.
                var image = new ImageEditorViewModel.ProductImage
                {
                    IsFirstImage = rawImage == viewModel.OriginalImages.FirstOrDefault(),
                    IsLastImage = rawImage == viewModel.OriginalImages.LastOrDefault(),
                    RawImage = new RawImage
                    {
                        Bytes = rawImage.Bytes,
                        ImageSizeBytes = rawImage.ImageSizeBytes,
                        Name = rawImage.Name,
                        SortOrder = rawImage.SortOrder
                    },
                    EditorImage = _imaging.GetRadBitmapFromBytes(rawImage.Bytes)
                };

                viewModel.ProductImages.Add(image);
            }

            // The configured colour is a Win32 colour integer; FromWin32 decodes it with full
            // alpha, and its channels are copied into a WPF Color.
            var backgroundColour = ColorTranslator.FromWin32(_configDynamic.ProductInfoImageResizeBGColour);
            viewModel.RoundedCornerToolBackgroundColour = Color.FromArgb(backgroundColour.A, backgroundColour.R, backgroundColour.G, backgroundColour.B);
        }

        public void AddImageFromRadBitmap(RadBitmap radBitmap, ImageEditorViewModel viewModel)
        {
            // The current last image gives up IsLastImage before the new image is appended with
            // the flag set.
            var lastProductImage = viewModel.ProductImages.LastOrDefault();
            if(lastProductImage != null) lastProductImage.IsLastImage = false;

            var bytes = _imaging.RadBitmapToByteArray(radBitmap);
            // Initializer values are computed before Add. So IsFirstImage is true only when the
            // list was empty, and the name and sort-order helpers see only the existing images.
            // HasChanges makes the final save resize this image.
            viewModel.ProductImages.Add(new ImageEditorViewModel.ProductImage
            {
                EditorImage = radBitmap,
                IsFirstImage = viewModel.ProductImages.Count == 0,
                IsLastImage = true,
                HasChanges = true,
                RawImage = new RawImage
                {                    
                    Bytes = bytes,
                    ImageSizeBytes = bytes.Length,
                    Name = GetNextImageName(viewModel),
                    SortOrder = GetNextSortOrder(viewModel)
                }
            });
             
            // The newly appended image becomes the selection.
            viewModel.SelectedImage = viewModel.ProductImages.LastOrDefault();
        }

        private string GetNextImageName(ImageEditorViewModel viewModel)
        {
            // Example: with no images and ProductSku 1234, the name is 1234a; otherwise the
            // imaging service derives the next name from all current names.
            if (viewModel.ProductImages.Count == 0)
            {
                return viewModel.ProductSku + "a";
            }

            var images = viewModel.ProductImages.Select(x => x.RawImage.Name).ToList();
            return _imaging.GetNextImageName(images);
        }

        private int GetNextSortOrder(ImageEditorViewModel viewModel)
        {
            // A missing sort order counts as 0 when the next value is computed.
            var sortOrders = viewModel.ProductImages.Select(x => x.RawImage.SortOrder.GetValueOrDefault()).ToList();
            return _imaging.GetNextSortOrder(sortOrders);
        }

        public void RestoreSelectedEditorImageFromRawImage(ImageEditorViewModel viewModel)
        {
            // Requires a selected image; ViewImage calls this only when SelectedImage is not null.
            viewModel.SelectedImage.EditorImage = _imaging.GetRadBitmapFromBytes(viewModel.SelectedImage.RawImage.Bytes);
        }
        public void SaveSelectedEditorImage(ImageEditorViewModel viewModel)
        {
            // Re-encodes the edited bitmap. The new RawImage keeps the old name and sort order,
            // and replacing the whole object raises PropertyChanged for RawImage.
            var newBytes = _imaging.RadBitmapToByteArray(viewModel.SelectedImage.EditorImage);

            var rawImage = new RawImage
            {
                Bytes = newBytes,
                ImageSizeBytes = newBytes.Length,
                Name = viewModel.SelectedImage.RawImage.Name,
                SortOrder = viewModel.SelectedImage.RawImage.SortOrder
            };

            // HasChanges sends this image through the resizer on the final save, and clearing
            // EditorImageHasChanges turns off SaveImageCommand's can-execute condition.
            viewModel.SelectedImage.HasChanges = true;
            viewModel.SelectedImage.RawImage  = rawImage;
            viewModel.EditorImageHasChanges = false;
        }

        public void LoadDataFromModel(ImageEditorViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotSupportedException();
        }

        public void SaveDataToModel(ImageEditorViewModel viewModel)
        { 
            // The list is cleared and then refilled in ProductImages order, so deleted images
            // disappear from it and moved images take their new positions.
            viewModel.OriginalImages.Clear(); 
            foreach (var productImage in viewModel.ProductImages)
            { 
                if (productImage.HasChanges)
                {
                    // Flagged images are re-encoded from EditorImage by the resizer, replacing any
                    // bytes stored earlier, and any flagged image marks the view model as changed.
                    productImage.RawImage.Bytes = _imageResizer.ResizeImage(productImage.EditorImage);
                    productImage.RawImage.ImageSizeBytes = productImage.RawImage.Bytes.Length;
                    viewModel.HasChanges = true;
                }

                viewModel.OriginalImages.Add(new RawImage
                {
                    SortOrder = productImage.RawImage.SortOrder,
                    Bytes = productImage.RawImage.Bytes,
                    ImageSizeBytes = productImage.RawImage.ImageSizeBytes,
                    Name = productImage.RawImage.Name
                }); 
            }
        }

        public void LoadLookupData(ImageEditorViewModel viewModel)
        {
            throw new System.NotSupportedException();
        }

        public void LoadRecordData(ImageEditorViewModel viewModel)
        {
            throw new System.NotSupportedException();
        }
    }
}
