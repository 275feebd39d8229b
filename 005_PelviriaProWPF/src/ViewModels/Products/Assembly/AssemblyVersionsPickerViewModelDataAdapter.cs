/*
 * Loads the active assemblies for the view model's SKU into a new collection. It then preselects
 * the one whose Id equals the product's default assembly id. With no match, or no assemblies,
 * SelectedAssembly is null.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
  public class AssemblyVersionsPickerViewModelDataAdapter : IAssemblyVersionsPickerViewModelDataAdapter<AssemblyVersionsPickerViewModel>
  {
    private readonly IProductsDynamic _productsDynamic;

    public AssemblyVersionsPickerViewModelDataAdapter(IProductsDynamic productsDynamic)
    {
      _productsDynamic = productsDynamic;
    }

    public void LoadDataFromModel(AssemblyVersionsPickerViewModel viewModel)
    {
      // Each load replaces the collection rather than refilling it, so the setter raises a change
      // notification.
      viewModel.Assemblies = new ObservableCollection<IXTETOR.db.Assembly>(_productsDynamic.GetActiveAssembliesBySku(viewModel.Sku));
      // The default id is fetched inside the predicate, so the product is looked up once for each
      // assembly checked until a match. For example, with three assemblies and the default last,
      // there are three lookups.
      viewModel.SelectedAssembly = viewModel.Assemblies.FirstOrDefault(x => x.Id == GetProductDefaultAssemblyId(viewModel.Sku));
    }

    public int? GetProductDefaultAssemblyId(int sku)
    {
      // The product returned for the SKU is dereferenced directly, so a null product throws
      // NullReferenceException.
      return _productsDynamic.GetProductBySku(sku).AssemblyIdDefaultVersion;
    }


    public void LoadDataFromModel(AssemblyVersionsPickerViewModel viewModel, CancellationToken cancellationToken)
    {
      throw new NotImplementedException();
    }

    public void LoadLookupData(AssemblyVersionsPickerViewModel viewModel)
    {
      throw new NotImplementedException();
    }

    public void LoadRecordData(AssemblyVersionsPickerViewModel viewModel)
    {
      throw new NotImplementedException();
    }

    public void SaveDataToModel(AssemblyVersionsPickerViewModel viewModel)
    {
      throw new NotImplementedException();
    }
      
  }
}
