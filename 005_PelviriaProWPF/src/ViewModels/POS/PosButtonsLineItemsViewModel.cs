/*
 * Holds an order and the rows listed beside the POS buttons, each with a description, quantity and
 * tax-inclusive unit price. Loading is delegated to the adapter given to the constructor. The view
 * model passes itself to the adapter, both when it is built and each time RefreshOrderDetails
 * runs.
 */
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using IXTETOR.db;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using Order = IXTETOR.db.Order;

namespace Pelviria.Pro.WPF.ViewModels.POS
{
  public class PosButtonsLineItemsViewModel : ViewModelBase, IPosButtonsLineItemsPublicViewModel
  {
    /// <summary>
    /// A plain display row with no change notification. Edits to a row's fields are not pushed to
    /// the view.
    /// </summary>
    public class OrderItem
    {
      public int Id { get; set; }
      public string Description { get; set; }
      public int Qty { get; set; }
      public decimal PriceEachIncVat { get; set; }
    }

    private readonly IPosButtonsLineItemsViewModelDataAdapter<PosButtonsLineItemsViewModel> _viewModelDataAdapter;
    private ObservableCollection<OrderItem> _orderItems;

    /// <summary>
    /// The adapter stays unset here, so loading and refreshing need the other constructor.
    /// </summary>
    public PosButtonsLineItemsViewModel() { }
    public PosButtonsLineItemsViewModel(Order order, IPosButtonsLineItemsViewModelDataAdapter<PosButtonsLineItemsViewModel> viewModelDataAdapter, IAttributeValidator attributeValidator) : base(attributeValidator)
    {
      _viewModelDataAdapter = viewModelDataAdapter;

      // Order is assigned before the first load so the adapter can read it from the view model.
      Order = order;
      LoadDataFromModel();
    }

    public Order Order { get; set; }

    public ObservableCollection<OrderItem> OrderItems
    {
      get => _orderItems;
      set
      {
        // Notification fires only when a different collection instance is assigned. Adding or
        // removing rows relies on ObservableCollection's own events.
        if (Equals(value, _orderItems)) return;
        _orderItems = value;
        OnPropertyChanged(nameof(OrderItems));
      }
    }

    /// <summary>
    /// Re-runs the same adapter load used at construction.
    /// </summary>
    public void RefreshOrderDetails()
    {
      LoadDataFromModel();
    }

    public override void LoadDataFromModel()
    {
      _viewModelDataAdapter.LoadDataFromModel(this);
    }
    public override Task LoadDataFromModelAsync()
    {
      throw new System.NotImplementedException();
    }
    public override Task SaveDataToModelAsync()
    {
      throw new System.NotImplementedException();
    }
    public override void SetWindowTitle()
    {
      throw new System.NotImplementedException();
    }
  }
}
