/*
 * Moves commodity-code data between the editor view model and the products data layer. Loading
 * copies the record's fields into the view model when a record exists. Saving either builds a new
 * record, inserts it and stores the returned Id on it, or writes the edited fields back onto the
 * existing record and updates it. The duplicate check passes the view model's current Code to the
 * data layer.
 */
using System.Threading;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes
{
    public class ProductCommodityCodeEditorViewModelDataAdapter : IProductCommodityCodeEditorViewModelDataAdapter<ProductCommodityCodeEditorViewModel>
    {
        private readonly IProductsDynamic _productsDynamic;

        public ProductCommodityCodeEditorViewModelDataAdapter(IProductsDynamic productsDynamic)
        {
            _productsDynamic = productsDynamic;
        }

        public void LoadDataFromModel(ProductCommodityCodeEditorViewModel viewModel)
        {
            // For a new code there is no record to copy from, so the fields stay at their
            // defaults.
            if (viewModel.CommodityCode != null)
            {
                viewModel.Code = viewModel.CommodityCode.Code;
                viewModel.Description = viewModel.CommodityCode.Description;
            }                       
        }

        public void SaveDataToModel(ProductCommodityCodeEditorViewModel viewModel)
        {
            if (viewModel.IsNewCommodityCode())
            {
                // Assigning the record here makes IsNewCommodityCode false from now on and gives
                // the view model the object it posts in its added notification.
                viewModel.CommodityCode = new IXTETOR.db.ProductCommodityCode()
                {
                    Code = viewModel.Code,
                    Description = viewModel.Description
                };
                viewModel.CommodityCode.Id = _productsDynamic.AddCommodityCode(viewModel.CommodityCode);
            }
            else
            {
                viewModel.CommodityCode.Code = viewModel.Code;
                viewModel.CommodityCode.Description = viewModel.Description;
                _productsDynamic.UpdateCommodityCode(viewModel.CommodityCode);
            }
        }

        public bool CommodityCodeExists(ProductCommodityCodeEditorViewModel viewModel)
        {
            return _productsDynamic.CommodityCodeExists(viewModel.Code);
        }

        /// <summary>
        /// These interface members do nothing for this editor.
        /// </summary>
        public void LoadDataFromModel(ProductCommodityCodeEditorViewModel viewModel, CancellationToken cancellationToken)
        {
        }

        public void LoadLookupData(ProductCommodityCodeEditorViewModel viewModel)
        {
        }

        public void LoadRecordData(ProductCommodityCodeEditorViewModel viewModel)
        {
        }
    }
}
