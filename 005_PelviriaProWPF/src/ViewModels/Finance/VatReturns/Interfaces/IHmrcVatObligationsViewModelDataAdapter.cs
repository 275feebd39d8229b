/*
 * Adds an asynchronous load of HMRC VAT obligations into the view model, alongside the synchronous
 * loads inherited from the generic adapter.
 */
using System.Threading.Tasks;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces
{
    public interface IHmrcVatObligationsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        Task LoadDataAsync(HmrcVatObligationsViewModel viewModel);
    }
}
