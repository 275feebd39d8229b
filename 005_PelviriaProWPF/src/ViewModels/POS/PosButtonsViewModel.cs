/*
 * Drives a tile grid for the POS with three levels: categories, the subcategories of one category,
 * and the products of one subcategory. CategoryId and SubcategoryId choose the level, with zero
 * meaning none. Each Load method sets them and then asks the adapter to refill Items. The click
 * commands move down a level, the all-products command returns to the top, and a product click
 * passes its SKU to OnProductClicked subscribers. Changing IsTradeMode reloads a product view so
 * the prices follow the trade margin.
 */
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.POS
{
  public class PosButtonsViewModel : ViewModelBase, IPosButtonsPublicViewModel
  {

    #region Delegates

    /// <summary>
    /// Receives the SKU carried in a product tile's Id.
    /// </summary>
    public delegate void OnProductClickedHandler(int sku);

    #endregion
    /// <summary>
    /// One grid tile. Id holds a category id, a subcategory id or a SKU, depending on TileType.
    /// ParentId is filled only on a parent-subcategory tile, where it holds that subcategory's
    /// category id. Price is filled only for products.
    /// </summary>
    public class TileData
    {

      /// <summary>
      /// values can domenent on tiletype
      /// </summary>
      public int Id { get; set; }
      public int ParentId { get; set; }

      public string Title { get; set; }
      public decimal Price { get; set; }
      public TileTypes TileType { get; set; }
    }
    /// <summary>
    /// The adapter adds the Parent values as the leading tile of a subcategory list or a product
    /// list.
    /// </summary>
    public enum TileTypes
    {
      Category,
      ParentCategory,
      Subcategory,
      ParentSubcategory,
      Product
    }

    private readonly IPosButtonsViewModelDataAdapter<PosButtonsViewModel> _viewModelDataAdapter;
    private ObservableCollection<TileData> _items;
    private bool _isTradeMode;
    private RelayCommand<int> _productClickedCommand;
    private RelayCommand<int> _categoryClickedCommand;
    private RelayCommand<int> _subcategoryClickedCommand;
    private RelayCommand _allProductsClickedCommand;

    #region Properties

    #region Parameters

    /// <summary>
    /// Both zero selects the category level. The adapter tests CategoryId before SubcategoryId, so
    /// a nonzero CategoryId always wins.
    /// </summary>
    public int CategoryId { get; set; }
    public int SubcategoryId { get; set; }
   
    public bool IsTradeMode
    {
      get => _isTradeMode;
      set
      {
        if (value == _isTradeMode) return;
        // The field is set before the reload because the adapter reads IsTradeMode when pricing.
        // Only a product view, where SubcategoryId is nonzero, is reloaded, since only product
        // tiles carry a price.
        _isTradeMode = value;

        // force products to refresh to reflect new price if customer
        if (SubcategoryId != 0)
          LoadProducts(SubcategoryId);

        OnPropertyChanged(nameof(IsTradeMode));
      }
    }

    #endregion

    public ObservableCollection<TileData> Items
    {
      get => _items;
      set
      {
        if (Equals(value, _items)) return;
        _items = value;
        OnPropertyChanged(nameof(Items));
      }
    }

    #endregion

    #region Constructor

    /// <summary>
    /// The adapter and Items stay unset, so the Load methods and commands need the other
    /// constructor.
    /// </summary>
    public PosButtonsViewModel() { }

    public PosButtonsViewModel(IPosButtonsViewModelDataAdapter<PosButtonsViewModel> viewModelDataAdapter,
                               IAttributeValidator attributeValidator) : base(attributeValidator)
    {
      _viewModelDataAdapter = viewModelDataAdapter;

      // Fills Items with the category level synchronously, so the collection exists before any
      // later level is loaded.
      LoadCategories();
    }
    #endregion

    #region Methods

    public override void LoadDataFromModel()
    {
      throw new System.NotImplementedException();
    }
    public override Task LoadDataFromModelAsync()
    {
      // Runs the same adapter load on a thread-pool task, using whatever CategoryId and
      // SubcategoryId are set when it starts.
      return Task.Run(() =>
                      {
                        _viewModelDataAdapter.LoadDataFromModel(this);
                      });
    }
    public override Task SaveDataToModelAsync()
    {
      throw new System.NotImplementedException();
    }

    public override void SetWindowTitle()
    {
      throw new System.NotImplementedException();
    }


    public void LoadCategories()
    {
      // Zeroing both ids selects the adapter's category branch.
      CategoryId = 0;
      SubcategoryId = 0;

      _viewModelDataAdapter.LoadDataFromModel(this);
    }

    public void LoadSubcategories(int categoryId)
    {
      // SubcategoryId is cleared, but the category branch would win over it in any case.
      CategoryId = categoryId;
      SubcategoryId = 0;

      _viewModelDataAdapter.LoadDataFromModel(this);
    }

    public void LoadProducts(int subcategoryId)
    {
      // CategoryId must be cleared because the adapter checks it first. With CategoryId 3 and
      // SubcategoryId 7 left in place, the subcategories of 3 would show instead of the products
      // of 7.
      CategoryId = 0;
      SubcategoryId = subcategoryId;

      _viewModelDataAdapter.LoadDataFromModel(this);
    }

    #endregion

    #region eventhandlers

    public event OnProductClickedHandler OnProductClicked;

    #endregion

    #region Commands

    /// <summary>
    /// Each command is created on first access and the same instance is returned afterwards.
    /// </summary>
    public ICommand ProductClickedCommand => _productClickedCommand ?? (_productClickedCommand = new RelayCommand<int>(ProductClicked));

    private void ProductClicked(int sku)
    {
      // Nothing happens when no handler is attached.
      OnProductClicked?.Invoke(sku);
    }

    public ICommand CategoryClickedCommand => _categoryClickedCommand ?? (_categoryClickedCommand = new RelayCommand<int>(CategoryClicked));

    private void CategoryClicked(int categoryId)
    {
      LoadSubcategories(categoryId);
    }

    public ICommand SubcategoryClickedCommand => _subcategoryClickedCommand ??
                                                 (_subcategoryClickedCommand = new RelayCommand<int>(SubcategoryClicked));

    private void SubcategoryClicked(int subcategoryId)
    {
      LoadProducts(subcategoryId);
    }

    public ICommand AllProductsClickedCommand => _allProductsClickedCommand ??
                                                 (_allProductsClickedCommand = new RelayCommand(AllProductsClicked));

    #endregion

    /// <summary>
    /// Returns the grid to the category level.
    /// </summary>
    private void AllProductsClicked()
    {
      LoadCategories();
    }
  }
}
