/*
 * Exposes the current database Order and a call to refresh its line items.
 */
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.POS
{
    public interface IPosButtonsLineItemsPublicViewModel
    {
        void RefreshOrderDetails();
        Order Order { get; set; }
    }
}
