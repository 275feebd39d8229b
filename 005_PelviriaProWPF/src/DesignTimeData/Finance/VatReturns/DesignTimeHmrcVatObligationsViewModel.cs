/*
 * Sets only the window title of the VAT obligations view model; nothing else is preset.
 */
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;

namespace Pelviria.Pro.WPF.DesignTimeData.Finance.VatReturns
{
    public class DesignTimeHmrcVatObligationsViewModel : HmrcVatObligationsViewModel
    {
        public DesignTimeHmrcVatObligationsViewModel()
        {
            WindowTitle = "HMRC VAT Obligations";
        }
    }
}
