/*
 * Declares image editor operations on the editor view model: adding an image from a Telerik
 * RadBitmap, and saving or restoring the selected image.
 */
using Telerik.Windows.Media.Imaging;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.Images
{
    public interface IImageEditorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void AddImageFromRadBitmap(RadBitmap radBitmap, ImageEditorViewModel viewModel);
        void SaveSelectedEditorImage(ImageEditorViewModel viewModel);
        void RestoreSelectedEditorImageFromRawImage(ImageEditorViewModel viewModel);
    }
}
