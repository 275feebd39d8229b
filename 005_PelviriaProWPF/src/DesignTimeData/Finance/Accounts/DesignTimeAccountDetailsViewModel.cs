/*
 * Fills an account details view model with fixed sample values so its form renders at design time,
 * including the account type and tax rate lookups.
 */
using System.Collections.Generic;
using Pelviria.Pro.WPF.ViewModels.Finance.Accounts;

namespace Pelviria.Pro.WPF.DesignTimeData.Finance.Accounts
{
    public class DesignTimeAccountDetailsViewModel : AccountDetailsViewModel
    {
        public DesignTimeAccountDetailsViewModel()
        {
            WindowTitle = "New Account";
            AccountName = "Test Account";
            SelectedTabIndex = 1;
            OpeningBalance = "12345.67";
            // 1 is a key of AccountTypes below, paired with "Current".
            SelectedAccountTypeId = 1;
            AccountTypes = new Dictionary<int, string>
            {
                {1,"Current"},
                {2,"Liability"},
                {3,"asset"}
            };

            CustomerName = "Lloyds Bank PLC";
            SupplierName = "Lloyds Bank PLC";

            TaxRates = new Dictionary<int, string>();
            TaxRates.Add(1, "S 20% (Standard Rate");
            TaxRates.Add(2, "Z 0% (Zero Rated)");
            TaxRates.Add(3, "E 0% (Exempt)");

            // Both ids are keys of TaxRates: 1 and 2 pick its first two entries.
            InterestProductTaxId = 1;
            FeesProductTaxId = 2;
        }
    }
}
