/*
 * Design-time subclass of the VAT adjustments view model. It replaces VatAdjustments with two
 * fixed entries so the adjustments list has content in the designer.
 */
using System.Collections.ObjectModel;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Finance.VatReturns.Adjustments
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeVatAdjustmentsViewModel : VatAdjustmentsViewModel
    {
        public DesignTimeVatAdjustmentsViewModel()
        {
            VatAdjustments = new ObservableCollection<IVatAdjustment>
            {
                new VatAdjustment
                {
                    // The first Amount has four decimal places and the second has none, so the
                    // designer shows both forms of value through the same column.
                    Id = 1,
                    Description = "First VAT Adjustment",
                    Amount = 123.4567M,
                    Notes = "Some notes..."
                },
                new VatAdjustment
                {
                    Id = 2,
                    Description = "Second VAT Adjustment",
                    Amount = 999M,
                    Notes = "Some more notes..."
                },
            };
        }


    }
}
