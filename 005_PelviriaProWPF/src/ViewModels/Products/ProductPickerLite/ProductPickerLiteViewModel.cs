/*
 * Backs a simple product picker window that shows a message and a list of products from the caller
 * and holds the user's choice. The constructor does not call LoadDataFromModel: the products
 * arrive as a constructor argument, and only the window title is set. SelectedProduct carries
 * DataAnnotations attributes, so attribute-based validation can demand that a product is chosen.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Threading.Tasks;
using System.Windows.Input;
using IXTETOR.db;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.ProductPickerLite;

public class ProductPickerLiteViewModel : ViewModelBase
{
    private readonly IProductPickerLiteViewModelDataAdapter<ProductPickerLiteViewModel> _viewModelDataAdapter;
    private readonly IViewFactory _viewFactory;
    private readonly IMessageBus _messageBus;
    private RelayCommand _myCommand;

    public ProductPickerLiteViewModel(string message, List<Product> products,
        IProductPickerLiteViewModelDataAdapter<ProductPickerLiteViewModel> viewModelDataAdapter,
        IViewFactory viewFactory,
        IMessageBus messageBus,
        IUserNotification userNotification,
        IAttributeValidator attributeValidator) : base(attributeValidator)
    {
        _viewModelDataAdapter = viewModelDataAdapter;
        _viewFactory = viewFactory;
        _messageBus = messageBus;
        UserNotification = userNotification;
        Products = products;
        Message = message;
        SetWindowTitle();
    }

    // Parameterless constructor only used by design-time data services
    public ProductPickerLiteViewModel() { }

    public string Message { get; set; }
    public List<Product> Products { get; set; }

    /// <summary>
    /// Required makes a null SelectedProduct fail DataAnnotations validation with this message, and
    /// the Display name labels the field in validation output.
    /// </summary>
    [Required(ErrorMessage = "Please select a product.")]
    [Display(Name = "Selected Product")]
    public Product SelectedProduct { get; set; }

    #region "Commands"

    public ICommand MyCommand => _myCommand ??= new RelayCommand(MyCommandMethod, () => true);

    private void MyCommandMethod()
    {
    }

    #endregion

    #region "ViewModel Load and Save Data Methods"

    public override void LoadDataFromModel()
    {
        _viewModelDataAdapter.LoadDataFromModel(this);
    }

    public override async Task SaveDataToModelAsync()
    {
        // Runs the adapter's save on a thread-pool thread, so awaiting it does not block the UI
        // thread.
        await Task.Run(() =>
        {
            _viewModelDataAdapter.SaveDataToModel(this);
        });
    }

    public override void SetWindowTitle()
    {
        WindowTitle = "Product Picker";
    }

    public override Task LoadDataFromModelAsync()
    {
        throw new System.NotImplementedException();
    }

    #endregion
}
