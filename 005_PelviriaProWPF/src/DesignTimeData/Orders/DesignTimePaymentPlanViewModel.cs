/*
 * Design-time subclass of the payment plan view model. It sets fixed totals for a VAT-registered
 * plan with zero differences, then adds three instalments. Each instalment is constructed with
 * this view model, so all three refer to the same plan instance.
 */
using System;
using System.Windows.Media;
using Pelviria.Pro.WPF.Classes;
using Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans;

namespace Pelviria.Pro.WPF.DesignTimeData.Orders
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimePaymentPlanViewModel : PaymentPlanViewModel
    {
        public DesignTimePaymentPlanViewModel()
        {
            PaymentPlanId = 1;
            // The totals follow the 20 percent rate: 11000 × 0.2 = 2200 VAT, and 11000 + 2200 =
            // 13200 gross.
            NetTotal = 11000.0M;
            VatTotal = 2200M;
            GrossTotal = 13200.00M;
            IsVatRegistered = true;
            NetDifference = decimal.Zero;
            VatDifference = decimal.Zero;
            GrossDifference = decimal.Zero;
            VatProportion = 0.2M;
            // Green is paired with the three zero differences set above.
            DifferenceColour = Brushes.Green;
            WindowTitle = "New Payment Plan";

            // Gross and Net are assigned as strings, while Vat is a decimal. Each instalment keeps
            // the same ratio: Net 1000 at 0.2 gives Vat 200 and Gross 1200. Only the first
            // instalment is marked Invoiced and has a DateInvoiced.
            Instalments = new TrackableObservableCollection<Instalment>
            {
                new Instalment(this)
                {
                    InstalmentId = 1,
                    Comments = "Cannot start work until deposits received...",
                    Description = "First Payment",
                    Gross = "1200.00",
                    Net = "1000.00",
                    Vat = 200.00M,
                    Invoiced = true,
                    DateInvoiced = DateTime.Now
                },
                new Instalment(this)
                {
                    InstalmentId = 2,
                    Comments = "Payment due within 30 days of month end...",
                    Description = "Final Payment",
                    Gross = "12000.00",
                    Net = "10000",
                    Vat = 2000.00M,
                },
                new Instalment(this)
                {
                    InstalmentId = 3,
                    Comments = "Payment due within 30 days of month end...",
                    Description = "Final Payment",
                    Gross = "120.00",
                    Net = "100",
                    Vat = 20.00M,
                },
            };
        }
    }
}
