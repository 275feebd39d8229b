/*
 * Fills the related-assemblies view model from the products data source. LoadDataFromModel passes
 * the view model's assembly version ids to the data source and assigns the returned DTO list to
 * RelatedAssemblies. AssemblyVersionsList must therefore be set first, which the view model's
 * constructor does before it loads.
 */
using IXTETOR.DAL.Interfaces;
using System.Threading;

namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly;

public class ProductsRelatedAssembliesViewModelDataAdapter : IProductsRelatedAssembliesViewModelDataAdapter<ProductsRelatedAssembliesViewModel>
{
    private readonly IProductsDynamic _productsDynamic;

    public ProductsRelatedAssembliesViewModelDataAdapter(IProductsDynamic productsDynamic)
    {
        _productsDynamic = productsDynamic;
    }

    public void LoadDataFromModel(ProductsRelatedAssembliesViewModel viewModel)
    {
        // Replaces the whole list rather than merging into it.
        viewModel.RelatedAssemblies = _productsDynamic.GetProductsRelatedAssembliesDto(viewModel.AssemblyVersionsList);
    }

    public void LoadDataFromModel(ProductsRelatedAssembliesViewModel viewModel, CancellationToken cancellationToken) =>
        throw new System.NotImplementedException();

    public void SaveDataToModel(ProductsRelatedAssembliesViewModel viewModel) { }

    public void LoadLookupData(ProductsRelatedAssembliesViewModel viewModel)
    {
        throw new System.NotImplementedException();
    }

    public void LoadRecordData(ProductsRelatedAssembliesViewModel viewModel)
    {
        throw new System.NotImplementedException();
    }
}
