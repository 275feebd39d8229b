/*
 * Implements the data adapter contract for the product picker and needs no dependencies.
 * SaveDataToModel returns without reading or changing the view model, and each load member throws
 * NotImplementedException, so the picker takes its data only from its constructor.
 */
using System;
using System.Threading;

namespace Pelviria.Pro.WPF.ViewModels.Products.ProductPickerLite;

public class ProductPickerLiteViewModelDataAdapter : IProductPickerLiteViewModelDataAdapter<ProductPickerLiteViewModel>
{
    public ProductPickerLiteViewModelDataAdapter()
    {
    }

    public void LoadDataFromModel(ProductPickerLiteViewModel viewModel) => throw new NotImplementedException();

    public void LoadDataFromModel(ProductPickerLiteViewModel viewModel, CancellationToken cancellationToken) => throw new NotImplementedException();

    public void SaveDataToModel(ProductPickerLiteViewModel viewModel) { }

    public void LoadLookupData(ProductPickerLiteViewModel viewModel)
    {
        throw new NotImplementedException();
    }

    public void LoadRecordData(ProductPickerLiteViewModel viewModel)
    {
        throw new NotImplementedException();
    }
}
