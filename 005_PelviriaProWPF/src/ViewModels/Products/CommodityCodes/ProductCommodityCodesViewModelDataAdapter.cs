/*
 * Connects ProductCommodityCodesViewModel to the IProductsDynamic store. It loads all commodity
 * codes into the view model's collection, applies the initial selection and forwards deletes. Only
 * these operations work; the other interface members throw NotSupportedException.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes
{
    public class ProductCommodityCodesViewModelDataAdapter : IProductCommodityCodesViewModelDataAdapter<ProductCommodityCodesViewModel>
    {
        private readonly IProductsDynamic _productsDynamic;



        public ProductCommodityCodesViewModelDataAdapter(IProductsDynamic productsDynamic)
        {
            _productsDynamic = productsDynamic;
        }



        public void LoadDataFromModel(ProductCommodityCodesViewModel viewModel)
        {
            // Replaces the whole collection with a new one, in the order the store returns it, so
            // entries inserted earlier through Update are discarded.
            viewModel.CommodityCodes = new ObservableCollection<IXTETOR.db.ProductCommodityCode>(_productsDynamic.GetCommodityCodes());

            // 0 means no preselection; a nonzero Id with no match sets the selection to null
            // through FirstOrDefault.
            if (viewModel.InitialSelectedCommodityCodeId != 0)
            {
                viewModel.SelectedCommodityCode = viewModel.CommodityCodes.FirstOrDefault(x => x.Id == viewModel.InitialSelectedCommodityCodeId);
            }
        }

        public void DeleteCommodityCode(int commodityCodeId, ProductCommodityCodesViewModel viewModel)
        {
            // Exceptions from the store, such as the referential integrity violation the view
            // model catches, pass straight through.
            _productsDynamic.DeleteCommodityCode(commodityCodeId);
        }


        public void LoadDataFromModel(ProductCommodityCodesViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotSupportedException();
        }

        public void SaveDataToModel(ProductCommodityCodesViewModel viewModel)
        {
            throw new System.NotSupportedException();
        }

        public void LoadLookupData(ProductCommodityCodesViewModel viewModel)
        {
            throw new System.NotSupportedException();
        }

        public void LoadRecordData(ProductCommodityCodesViewModel viewModel)
        {
            throw new System.NotSupportedException();
        }
    }
}
