/*
 * Lists the products related to a set of assembly version ids and lets the user open the selected
 * one in a product editor. The constructor stores the version ids and owner handle before it calls
 * LoadDataFromModel, because the data adapter reads AssemblyVersionsList to fill
 * RelatedAssemblies; the window title is set afterwards. Opening a product goes through the view
 * factory, which is passed the stored window handle as the owner.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows.Input;
using IXTETOR.Data.Products;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly;

public class ProductsRelatedAssembliesViewModel : ViewModelBase
{
    private readonly IProductsRelatedAssembliesViewModelDataAdapter<ProductsRelatedAssembliesViewModel>
        _viewModelDataAdapter;

    private readonly IViewFactory _viewFactory;
    private readonly IMessageBus _messageBus;
    private RelayCommand _openSelectedProductCommand;

    public ProductsRelatedAssembliesViewModel(
        List<int> assemblyVersionsList,
        IProductsRelatedAssembliesViewModelDataAdapter<ProductsRelatedAssembliesViewModel> viewModelDataAdapter,
        IViewFactory viewFactory,
        IMessageBus messageBus,
        IUserNotification userNotification,
        IAttributeValidator attributeValidator,
        int winFormOwnerHandle) : base(attributeValidator)
    {
        AssemblyVersionsList = assemblyVersionsList;
        WinFormOwnerHandle = winFormOwnerHandle;
        _viewModelDataAdapter = viewModelDataAdapter;
        _viewFactory = viewFactory;
        _messageBus = messageBus;
        UserNotification = userNotification;
        LoadDataFromModel();
        SetWindowTitle();
    }

    // Parameterless constructor only used by design-time data services
    public ProductsRelatedAssembliesViewModel() { }

    public List<int> AssemblyVersionsList { get; }
    public int WinFormOwnerHandle { get; }
    public List<ProductsRelatedAssembliesDto> RelatedAssemblies { get; set; }
    public ProductsRelatedAssembliesDto SelectedRelatedAssembly { get; set; }


    #region "Commands"

    /// <summary>
    /// Created on first access and always executable. It reads SelectedRelatedAssembly when it
    /// runs, so a row must be selected before it fires.
    /// </summary>
    public ICommand OpenSelectedProductCommand =>
        _openSelectedProductCommand ??= new RelayCommand(OpenSelectedProduct, () => true);

    private void OpenSelectedProduct()
    {
        // Opens an editor for the selected row's SKU, with the handle given at construction as its
        // owner.
        var view = _viewFactory.CreateProductEditorView(SelectedRelatedAssembly.Sku, 0, 0, false, WinFormOwnerHandle);
        view.Show();
    }

    #endregion

    #region "ViewModel Load and Save Data Methods"

    public override void LoadDataFromModel()
    {
        _viewModelDataAdapter.LoadDataFromModel(this);
    }

    public override async Task SaveDataToModelAsync()
    {
        // Runs the adapter's synchronous save on a thread-pool thread, so the caller can await it
        // without blocking the UI thread.
        await Task.Run(() => { _viewModelDataAdapter.SaveDataToModel(this); });
    }

    public override void SetWindowTitle()
    {
        WindowTitle = "Related Products";
    }

    public override Task LoadDataFromModelAsync()
    {
        throw new NotImplementedException();
    }

    #endregion
}
