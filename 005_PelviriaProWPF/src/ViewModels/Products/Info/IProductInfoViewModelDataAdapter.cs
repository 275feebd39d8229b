/*
 * Declares image handling for the product info view model: one member returns a single RawImage by
 * name, and two move images between the model's collections. A settable DataLoaded flag is shared
 * by implementations and callers.
 */
using static IXTETOR.Products.Info.Images;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info
{
    public interface IProductInfoViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        RawImage LoadFullSizedImage(string imageName, ProductInfoViewModel viewModel);

        void LoadFullSizedImagesIntoModifiedImages(ProductInfoViewModel viewModel);
        void CopyModifiedImagesToOriginalImages(ProductInfoViewModel viewModel);
        bool DataLoaded { get; set; }


    }
}
