/*
 * Design-time subclass of the VAT returns list view model. It sets the window title and fills
 * VatReturns with five sample returns, four marked Complete and one In Progress. The returns
 * differ in dates and in which optional fields they carry, so the list shows both filled and empty
 * cells in the designer.
 */
using System;
using System.Collections.ObjectModel;
using System.Globalization;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Finance.VatReturns
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeVatReturnsViewModel : VatReturnsViewModel
    {
        public DesignTimeVatReturnsViewModel()
        {
            WindowTitle = "VAT Returns";

            // Each date is parsed with the en-GB culture, which reads day before month. For
            // example, "31/3/2018" becomes 31 March 2018 and "11/3/2018" becomes 11 March 2018. A
            // month-first culture would reject "31/3/2018" because there is no month 31, and it
            // would read "11/3/2018" as 3 November.
            VatReturns = new ObservableCollection<VatReturnData>
            {
                new VatReturnData
                {
                    // Only this entry sets DueDate. This entry and the third are the only ones
                    // with Comments, so the other rows keep the default values for those
                    // properties.
                    Description = "Quarterly VAT Return",
                    StartDate = DateTime.Parse("1/1/2018", new CultureInfo("en-GB")),
                    EndDate = DateTime.Parse("31/3/2018", new CultureInfo("en-GB")),
                    DueDate = DateTime.Parse("11/3/2018", new CultureInfo("en-GB")),
                    VatReturnId = 1,
                    Status = "Complete",
                    Comments = "First VAT Return using MTD"
                },
                new VatReturnData()
                {
                    Description = "Quarterly VAT Return",
                    StartDate = DateTime.Parse("1/2/2018", new CultureInfo("en-GB")),
                    EndDate = DateTime.Parse("28/4/2018", new CultureInfo("en-GB")),
                    VatReturnId = 2,
                    Status = "Complete"
                },
                new VatReturnData()
                {
                    Description = "Quarterly VAT Return",
                    StartDate = DateTime.Parse("1/3/2018", new CultureInfo("en-GB")),
                    EndDate = DateTime.Parse("1/5/2018", new CultureInfo("en-GB")),
                    VatReturnId = 3,
                    Status = "Complete",
                    Comments = "Just a test..."
                },
                new VatReturnData()
                {
                    Description = "Quarterly VAT Return",
                    StartDate = DateTime.Parse("1/4/2018", new CultureInfo("en-GB")),
                    EndDate = DateTime.Parse("31/7/2018", new CultureInfo("en-GB")),
                    VatReturnId = 4,
                    Status = "Complete"
                },
                new VatReturnData
                {
                    Description = "Quarterly VAT Return",
                    StartDate = DateTime.Parse("1/5/2018", new CultureInfo("en-GB")),
                    EndDate = DateTime.Parse("1/11/2018", new CultureInfo("en-GB")),
                    VatReturnId = 5,
                    Status = "In Progress"
                }
            };
        }
    }
}
