/*
 * Moves data between the account view model and the accounts, customers, suppliers and tax models.
 * Every load fills the account-type and tax-rate dictionaries, and the stored account is copied
 * into the view model only when AccountId is non-zero. Saving builds a new PaymentAccount from the
 * view model's fields, keyed by its AccountId, and passes it to AddOrUpdate. The two name lookups
 * serve the view model's CustomerNo and SupplierId setters.
 */
using System.Linq;
using System.Threading;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Finance.Accounts
{
    public class AccountDetailsViewModelDataAdapter :
        IAccountDetailsViewModelDataAdapter<AccountDetailsViewModel>
    {
        private readonly ISuppliers _suppliersModel;
        private readonly ITaxDynamic _taxModel;
        private readonly IAccounts _accountsModel;
        private readonly ICustomers _customersModel;

        public AccountDetailsViewModelDataAdapter(IAccounts accountsModel, ICustomers customersModel, ISuppliers suppliersModel, ITaxDynamic taxModel)
        {
            _suppliersModel = suppliersModel;
            _taxModel = taxModel;
            _accountsModel = accountsModel;
            _customersModel = customersModel;
        }

        public void LoadDataFromModel(AccountDetailsViewModel viewModel)
        {
            LoadLookupData(viewModel);

            if (viewModel.AccountId != 0)
                LoadRecordData(viewModel);
        }

        public void LoadDataFromModel(AccountDetailsViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotImplementedException();
        }

        public void LoadLookupData(AccountDetailsViewModel viewModel)
        {
            LoadAccountTypes(viewModel);
            LoadTaxRates(viewModel);
        }

        private void LoadAccountTypes(AccountDetailsViewModel viewModel)
        {
            // The types are inserted in description order. Dictionary.Add throws if two entries
            // share an AccountHumanTypeId.
            var accountTypes = _accountsModel.HumanReadablePaymentAccountsList().OrderBy(x => x.HumanDescription);
            // Each load assigns a new dictionary instead of clearing the previous one.
            viewModel.AccountTypes = new System.Collections.Generic.Dictionary<int, string>();
            foreach (var accountType in accountTypes)
            {
                viewModel.AccountTypes.Add(accountType.AccountHumanTypeId, accountType.HumanDescription);
            }
        }

        private void LoadTaxRates(AccountDetailsViewModel viewModel)
        {
            var taxRates = _taxModel.FormattedList();
            viewModel.TaxRates = new System.Collections.Generic.Dictionary<int, string>();
            foreach (var taxRate in taxRates)
            {
                viewModel.TaxRates.Add(taxRate.Key, taxRate.Value);
            }
        }

        public void LoadRecordData(AccountDetailsViewModel viewModel)
        {
            LoadAccount(viewModel);
        }

        private void LoadAccount(AccountDetailsViewModel viewModel)
        {
            var account = _accountsModel.Account(viewModel.AccountId);
            viewModel.AccountName = account.Description;
            // A missing type becomes 0 rather than null, so the Required check on
            // SelectedAccountTypeId passes even when no type is stored.
            viewModel.SelectedAccountTypeId = account.AccountType.GetValueOrDefault();
            // A null balance shows as "0.00". N2 adds group separators for the current culture, so
            // 1234.5 becomes "1,234.50" under an English culture, which the view model's pattern
            // accepts.
            viewModel.OpeningBalance = account.OpeningBalance.GetValueOrDefault(0.0M).ToString("N2");
            // These assignments go through the view model setters, which call back into
            // GetFormattedCustomerName and GetSupplierName to fill the display names.
            viewModel.CustomerNo = account.InterestOrderCustomerNo;
            viewModel.SupplierId = account.FeesPurchaseSupplierId;
            viewModel.InterestProductTaxId = account.InterestProductTaxId;
            viewModel.FeesProductTaxId = account.FeesProductTaxId;
        }

        public void SaveDataToModel(AccountDetailsViewModel viewModel)
        {
            var account = new IXTETOR.db.PaymentAccount
            {
                Active = true,
                AccountType = viewModel.SelectedAccountTypeId,
                Description = viewModel.AccountName,
                FeesPurchaseSupplierId = viewModel.SupplierId,
                InterestOrderCustomerNo = viewModel.CustomerNo,
                OpeningBalance = System.Convert.ToDecimal(viewModel.OpeningBalance),
                PaymentAccountId = viewModel.AccountId,
                FeesProductTaxId = viewModel.FeesProductTaxId,
                InterestProductTaxId = viewModel.InterestProductTaxId
            };
            _accountsModel.AddOrUpdate(account);
        }

        public string GetFormattedCustomerName(int customerNo)
        {
            return _customersModel.GetCustomerNameFormatted(customerNo);
        }

        public string GetSupplierName(int supplierId)
        {
            return _suppliersModel.GetSupplierName(supplierId);
        }
    }
}
