/*
 * Backs a dialog for choosing an assembly version of one product SKU. The constructor stores the
 * SKU, then has the adapter fill Assemblies and preselect the product's default version, then sets
 * the window title. The chosen version is read from SelectedAssembly.
 */
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
  public class AssemblyVersionsPickerViewModel : ViewModelBase
  {
    private ObservableCollection<IXTETOR.db.Assembly> _assemblies;
    private readonly IAssemblyVersionsPickerViewModelDataAdapter<AssemblyVersionsPickerViewModel> _viewModelDataAdapter;

    public AssemblyVersionsPickerViewModel() { }
    public AssemblyVersionsPickerViewModel(int sku, 
                                           IAssemblyVersionsPickerViewModelDataAdapter<AssemblyVersionsPickerViewModel> viewModelDataAdapter,
                                           IAttributeValidator attributeValidator) : base(attributeValidator)
    {
      // The SKU is set before loading because the adapter queries by it.
      Sku = sku;
      _viewModelDataAdapter = viewModelDataAdapter;

      LoadDataFromModel();
      SetWindowTitle();
    }

    public int Sku { get; set; }
    /// <summary>
    /// Raises no PropertyChanged, so a change made in code after construction is not pushed to a
    /// bound view.
    /// </summary>
    public IXTETOR.db.Assembly SelectedAssembly { get; set; }
    public ObservableCollection<IXTETOR.db.Assembly> Assemblies
    {
      get => _assemblies;
      set
      {
        // Notification fires only when a new collection instance is assigned, as the adapter does
        // on each load.
        if (Equals(value, _assemblies)) return;
        _assemblies = value;
        OnPropertyChanged(nameof(Assemblies));
      }
    }

    public override async Task SaveDataToModelAsync()
    {
      await Task.Run(() => { });
    }
      public override void LoadDataFromModel()
    {
      _viewModelDataAdapter.LoadDataFromModel(this);
    }

    public override void SetWindowTitle()
    {
      // A fixed title that does not depend on the SKU.
      WindowTitle = "Select Assembly Version";
    }

    public override Task LoadDataFromModelAsync()
    {
      throw new System.NotImplementedException();
    }
  }
}
