/*
 * Maps a product's condition fields to and from the condition view model. The list of conditions
 * comes from the products data layer. A product with SKU 0 is treated as new and gets the
 * condition whose description is "new" in any letter case; any other product gets the condition
 * whose Id matches its ConditionId. Saving copies the selected Id, or null when nothing is
 * selected, plus the notes onto the Product.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.Condition
{
    public class ProductConditionViewModelDataAdapter : IProductConditionViewModelDataAdapter<ProductConditionViewModel>
    {
        private readonly IProductsDynamic _productsDynamic;

        public ProductConditionViewModelDataAdapter(IProductsDynamic productsDynamic)
        {
            _productsDynamic = productsDynamic;
        }

        public void LoadDataFromModel(ProductConditionViewModel viewModel)
        {
            if (IsNewProduct(viewModel))
            {
                viewModel.SelectedProductCondition = viewModel.ProductConditions.FirstOrDefault(x => x.Description.ToLower() == "new");
            }
            else
            {
                // When no condition has that Id, for example when ConditionId is null, the
                // selection ends up null.
                viewModel.SelectedProductCondition = viewModel.ProductConditions.FirstOrDefault(x => x.Id == viewModel.Product.ConditionId);
            }
            viewModel.Notes = viewModel.Product.ConditionDescription;
        }

        public void LoadDataFromModel(ProductConditionViewModel viewModel, CancellationToken cancellationToken)
        {
        }

        public void SaveDataToModel(ProductConditionViewModel viewModel)
        {
            viewModel.Product.ConditionId = viewModel.SelectedProductCondition?.Id;
            viewModel.Product.ConditionDescription = viewModel.Notes;
        }

        public void LoadLookupData(ProductConditionViewModel viewModel)
        {
            viewModel.ProductConditions = new ObservableCollection<ProductCondition>(_productsDynamic.GetProductConditions());
        }

        public void LoadRecordData(ProductConditionViewModel viewModel)
        {
        }

        private bool IsNewProduct(ProductConditionViewModel viewModel)
        {
            return viewModel.Product.SKU == 0;
        }
    }
}
