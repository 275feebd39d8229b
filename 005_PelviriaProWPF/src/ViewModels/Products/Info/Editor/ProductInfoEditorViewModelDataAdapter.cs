/*
 * Fills the product info editor's RawImages from a list passed in by the caller, making a fresh
 * RawImage for each entry. The parameterless load and lookup members do no work.
 */
using System.Collections.Generic;
using static IXTETOR.Products.Info.Images;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor
{
    public class ProductInfoEditorViewModelDataAdapter : IProductInfoEditorViewModelDataAdapter<ProductInfoEditorViewModel>
    {
        // No lookup lists to load.
        public void LoadLookupData(ProductInfoEditorViewModel viewModel)
        {
        }
        // The images and HTML come from the caller through the overload that takes them.
        public void LoadDataFromModel(ProductInfoEditorViewModel viewModel)
        {
        }
        public void LoadDataFromModel(ProductInfoEditorViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        public void LoadRecordData(ProductInfoEditorViewModel viewModel) => LoadDataFromModel(viewModel);

        public void LoadDataFromModel(List<RawImage> rawImages, HtmlWrapper rawHtml, ProductInfoEditorViewModel viewModel)
        {
            // A fresh list is always assigned, so a null rawImages leaves the editor with an empty
            // list rather than null.
            viewModel.RawImages = new List<RawImage>();

            if (rawImages != null)
            {
                foreach (var rawImage in rawImages)
                {
                    // Each entry is a new object with its fields copied, so the byte arrays are
                    // shared with the source while changes to Name, SortOrder or ImageSizeBytes
                    // stay local.
                    viewModel.RawImages.Add(new RawImage
                    {
                        Bytes = rawImage.Bytes,
                        ImageSizeBytes = rawImage.ImageSizeBytes,
                        Name = rawImage.Name,
                        SortOrder = rawImage.SortOrder
                    });
                }
            }
        }

        public void SaveDataToModel(ProductInfoEditorViewModel viewModel)
        {
        }
    }
}
