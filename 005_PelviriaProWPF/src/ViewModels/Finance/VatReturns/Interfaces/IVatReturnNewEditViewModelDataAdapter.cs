/*
 * Extends the generic adapter for editing one VAT return. It adds asynchronous submission to HMRC,
 * which reports its outcome as a bool, and asynchronous closing and saving. Decoding the view
 * model's CSV data into VatReturnItem records stays synchronous.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using IXTETOR.Data;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces
{
    public interface IVatReturnNewEditViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        Task<bool> SubmitVatReturnToHmrcAsync(VatReturnNewEditViewModel viewModel);
        Task CloseVatReturn(VatReturnNewEditViewModel viewModel);
        Task SaveVatReturnData(VatReturnNewEditViewModel viewModel);
        List<VatReturnItem> DecodeCsvData(VatReturnNewEditViewModel viewModel);
    }
}
