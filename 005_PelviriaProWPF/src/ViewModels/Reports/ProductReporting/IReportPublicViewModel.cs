/*
 * Declares a view model contract with an awaitable key setter and a column width notification.
 */
using System.Threading.Tasks;
namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    public interface IReportPublicViewModel
    {
        Task SetPrivateKey(int primaryKey);
        void ColumnWidthChanged(int columnId, int width);
    }
}
