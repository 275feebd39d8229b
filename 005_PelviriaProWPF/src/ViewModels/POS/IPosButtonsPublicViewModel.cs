/*
 * Exposes a trade-mode flag and a product-click event typed by PosButtonsViewModel's own delegate.
 */
namespace Pelviria.Pro.WPF.ViewModels.POS
{
    public interface IPosButtonsPublicViewModel
    {
        bool IsTradeMode { get; set; }
        event PosButtonsViewModel.OnProductClickedHandler OnProductClicked;
    }
}
