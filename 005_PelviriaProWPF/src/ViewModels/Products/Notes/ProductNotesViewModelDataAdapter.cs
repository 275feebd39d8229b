/*
 * Copies a product's Comments into the notes view model on load and back into the product on save;
 * both directions need the view model's Product set.
 */
using System.Threading;

namespace Pelviria.Pro.WPF.ViewModels.Products.Notes
{
    public class ProductNotesViewModelDataAdapter : IProductNotesViewModelDataAdapter<ProductNotesViewModel>
    {
        public void LoadDataFromModel(ProductNotesViewModel viewModel)
        {
            // Goes through the Notes setter, so it sets HasChanges.
            viewModel.Notes = viewModel.Product.Comments;
        }

        public void LoadDataFromModel(ProductNotesViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotImplementedException();
        }

        public void SaveDataToModel(ProductNotesViewModel viewModel)
        {
            viewModel.Product.Comments = viewModel.Notes;
        }

        public void LoadLookupData(ProductNotesViewModel viewModel)
        {
            throw new System.NotImplementedException();
        }

        public void LoadRecordData(ProductNotesViewModel viewModel)
        {
            throw new System.NotImplementedException();
        }
    }
}
