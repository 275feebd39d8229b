/*
 * Holds three linked stock-control flags shared between parts of the product editor and raises
 * PropertyChanged for each one. Setting IsAssembly to true turns StockControlEnabled on, and
 * turning StockControlEnabled off turns AutoPurchase off, so auto-purchase does not stay on once
 * stock control is disabled.
 */
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shared;

public class AssembliesStockControlSharedViewModel : IAssembliesStockControlSharedViewModel
{
    private bool _stockControlEnabled;
    private bool _isAssembly;
    private bool _autoPurchase;

    public bool StockControlEnabled
    {
        get => _stockControlEnabled;
        set
        {
            // The equality check stops redundant events and ends the cascade between these
            // setters.
            if (value == _stockControlEnabled) return;
            _stockControlEnabled = value;

            // The dependent AutoPurchase change and its event happen before this property's own
            // event is raised.
            if (!_stockControlEnabled) AutoPurchase = false;
            OnPropertyChanged(nameof(StockControlEnabled));
        }
    }

    public bool IsAssembly
    {
        get => _isAssembly;
        set
        {
            if (value == _isAssembly) return;
            _isAssembly = value;

            if (_isAssembly) StockControlEnabled = true;
            OnPropertyChanged(nameof(IsAssembly));
        }
    }

    public bool AutoPurchase
    {
        get => _autoPurchase;
        set
        {
            if (value == _autoPurchase) return;
            _autoPurchase = value;
            OnPropertyChanged(nameof(AutoPurchase));
        }
    }

    public event PropertyChangedEventHandler PropertyChanged;

    protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
    {
        PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
    }
}
