/*
 * Fills the POS buttons view model's Items according to its ids. Both ids zero gives all
 * categories. A nonzero CategoryId gives a parent-category tile followed by that category's
 * subcategories. Otherwise it gives a parent-subcategory tile followed by the subcategory's
 * products. A product's price is built from its cost price and its trade or retail margin into a
 * rounded ex-tax price, then made tax-inclusive with the product's tax rate. The existing
 * collection is cleared and refilled, so the bound instance stays the same after the first load.
 */
using IXTETOR.DAL.Interfaces;
using System.Collections.ObjectModel;
using System.Threading;
using static Pelviria.Pro.WPF.ViewModels.POS.PosButtonsViewModel;

namespace Pelviria.Pro.WPF.ViewModels.POS
{
  public class PosButtonsViewModelDataAdapter : IPosButtonsViewModelDataAdapter<PosButtonsViewModel>
  {
    #region dyrefs

    private readonly IProductsDynamic _productsDynamic;
    private readonly ITaxDynamic _taxDynamic;
    
    #endregion

    public PosButtonsViewModelDataAdapter(IProductsDynamic productsDynamic,
                                           ITaxDynamic taxDynamic)
    {
      _productsDynamic = productsDynamic;
      _taxDynamic = taxDynamic;             
    }

    public void LoadDataFromModel(PosButtonsViewModel viewModel)
    {
      if (ShowAllProducts(viewModel))
      {
        // Display all categories
        var categories = _productsDynamic.GetCategories();
        // Only this branch creates the collection. The other branches clear an existing one, which
        // the view model's constructor creates through its initial category load.
        if (viewModel.Items == null)
          viewModel.Items = new ObservableCollection<TileData>();

        viewModel.Items.Clear();
        foreach (var category in categories)
        {
          // A category tile's Id is the CategoryId that CategoryClickedCommand later passes back.
          viewModel.Items.Add(new TileData { Title = category.Description, TileType = TileTypes.Category, Id = category.CategoryId });
        }
      }
      else if (ShowCategory(viewModel))
      {
        // Display all subcategories
        var subcategories = _productsDynamic.GetSubcategories(viewModel.CategoryId);
        
        viewModel.Items.Clear();
        // The leading parent-category tile carries no Id or title.
        viewModel.Items.Add(new TileData() { TileType = TileTypes.ParentCategory });

        foreach (var subcategory in subcategories)
        {
          viewModel.Items.Add(new TileData { Title = subcategory.Description, TileType = TileTypes.Subcategory, Id = subcategory.SubCategoryId });
        }
      }
      else if (ShowProducts(viewModel))
      {

        // Display all products        
        var subcategory = _productsDynamic.GetSubcategoryById(viewModel.SubcategoryId);
        // The false argument is passed through to the lookup unchanged.
        var products = _productsDynamic.GetProductsBySubcategoryId(viewModel.SubcategoryId, false);
        
        viewModel.Items.Clear();
        // The parent-subcategory tile carries the current subcategory id and title, with its
        // category id as ParentId. A null category id becomes 0.
        viewModel.Items.Add(new TileData { TileType = TileTypes.ParentSubcategory, 
                                           Id = viewModel.SubcategoryId, 
                                           Title = subcategory.Description, 
                                           ParentId = subcategory.CategoryId.GetValueOrDefault()});

        foreach (var product in products)
        {
          // Each product is priced for the current trade mode, so toggling the mode and reloading
          // changes these prices.
          var productPrice = GetProductPrice(product, viewModel);

          viewModel.Items.Add(new TileData { Title = product.Description, 
                                             TileType = TileTypes.Product, 
                                             Id = product.SKU, 
                                             Price = productPrice });
        }

        return;
      }
    }

    /// <summary>
    /// True only when neither id is set.
    /// </summary>
    private bool ShowAllProducts(PosButtonsViewModel viewModel)
    {
      return (viewModel.CategoryId == 0) &&
             (viewModel.SubcategoryId == 0);
    } 
    /// <summary>
    /// Checked before ShowProducts, so when both ids are nonzero the subcategory list is shown.
    /// </summary>
    private bool ShowCategory(PosButtonsViewModel viewModel)
    {
      return viewModel.CategoryId != 0;
    }
    private bool ShowProducts(PosButtonsViewModel viewModel)
    {
      return viewModel.SubcategoryId != 0;
    }

    private decimal GetProductPrice(IXTETOR.db.Product product, PosButtonsViewModel viewModel)
    {
      // In trade mode the trade margin applies; otherwise the retail margin does.
      var margin = viewModel.IsTradeMode ? product.TradeMargin : product.RetailMargin;
      // CostPrice must have a value, because .Value on a null cost throws
      // InvalidOperationException. The cost is converted to double for the rounding helper.
      var netPrice = IXTETOR.Maths.RoundedExTaxPrice((double)product.CostPrice.Value, margin);
      // A null TaxId is looked up as 0.
      var taxRate = _taxDynamic.GetTaxRateByTaxId(product.TaxId.GetValueOrDefault());
      // The net price and tax rate go to the inclusive-price helper with a trailing argument of 1,
      // and the result is returned as the tile price.
      var productPrice = IXTETOR.Maths.RoundedIncTaxPrice((decimal)netPrice, (double)taxRate, 1);

      return productPrice;
    }


    public void LoadDataFromModel(PosButtonsViewModel viewModel, CancellationToken cancellationToken)
    {
      throw new System.NotImplementedException();
    }

    public void SaveDataToModel(PosButtonsViewModel viewModel)
    {
      throw new System.NotImplementedException();
    }

    public void LoadLookupData(PosButtonsViewModel viewModel)
    {
      throw new System.NotImplementedException();
    }

    public void LoadRecordData(PosButtonsViewModel viewModel)
    {
      throw new System.NotImplementedException();
    }
  }
}
