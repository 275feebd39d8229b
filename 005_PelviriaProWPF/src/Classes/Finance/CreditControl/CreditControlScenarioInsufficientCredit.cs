/*
 * Fails when the requested amount is more than the customer's credit limit minus current debt. The
 * action is a config id cast to Actions, and the warning texts say the customer lacks sufficient
 * credit.
 */
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl
{
    using Pelviria.Shared.Accounts.CreditControl;

    public class CreditControlScenarioInsufficientCredit : CreditControlScenarioBase
    {
        public CreditControlScenarioInsufficientCredit(ICustomers customers, IConfigDynamic configDynamic) :
            base(customers, configDynamic)
        {
            AllowAllPaymentsWarning = "This customer does not have sufficient credit available, however they can still pay on account.";
            PreventOnAccountPaymentWarning = "This customer does not have sufficient credit available, they cannot pay for this sale on account.";
            PreventAllPaymentOptionsWarning = "This customer does not have sufficient credit available, they cannot pay for this sale.";
        }

        protected override bool ProcessRule(int customerNo, decimal creditAmountRequested)
        {
            return CustomerHasSufficientCreditForTransaction(customerNo, creditAmountRequested);
        }

        public override CreditControl.Actions GetAction()
        {
            // The config integer is cast without validation; a value with no matching Actions
            // member produces no output change in CreditCheck.
            return (CreditControl.Actions)ConfigDynamic.FinanceCreditCheckInsufficientCreditActionId;
        }

        protected override bool IsOverridable()
        {
            return ConfigDynamic.FinanceCreditCheckNoCreditActionOverridable;
        }

        private bool CustomerHasSufficientCreditForTransaction(int customerNo, decimal creditAmountRequested)
        {
            var creditLimit = Customers.CreditLimit(customerNo);
            var currentDebt = Customers.Debt(customerNo);

            // Example: a limit of 1000 and debt of 850 leave 150 available, so a request of 150
            // passes and 150.01 fails. If debt is above the limit, the available credit is
            // negative and any request of zero or more fails.
            decimal availableCredit = creditLimit - currentDebt;

            //return true if the requested credit amount does not exceed the available credit
            return creditAmountRequested <= availableCredit;
        }
    }
}
