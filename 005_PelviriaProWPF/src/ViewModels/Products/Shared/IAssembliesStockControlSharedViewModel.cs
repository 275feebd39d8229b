/*
 * Declares three settable assembly stock control flags. Extending INotifyPropertyChanged lets
 * bindings observe their changes.
 */
using System.ComponentModel;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shared
{
    public interface IAssembliesStockControlSharedViewModel : INotifyPropertyChanged
    {
        bool StockControlEnabled { get; set; }
        bool IsAssembly { get; set; }
        bool AutoPurchase { get; set; }
    }
}
