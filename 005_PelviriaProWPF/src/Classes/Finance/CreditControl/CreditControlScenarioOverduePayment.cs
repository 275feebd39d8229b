/*
 * Fails when the customer's overdue debt is more than 0.1, whatever the amount requested; the
 * action and override setting come from config.
 */
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl
{
    using Pelviria.Shared.Accounts.CreditControl;

    public class CreditControlScenarioOverduePayment : CreditControlScenarioBase
    {
        public CreditControlScenarioOverduePayment(ICustomers customers, IConfigDynamic configDynamic) :
            base(customers, configDynamic)
        {
            AllowAllPaymentsWarning = "This customer has an overdue payment due, however they can still pay on account.";
            PreventOnAccountPaymentWarning = "This customer has an overdue payment due, they cannot pay for this sale on account.";
            PreventAllPaymentOptionsWarning = "This customer has an overdue payment due, they cannot pay for this sale.";
        }

        protected override bool ProcessRule(int customerNo, decimal creditAmountRequested)
        {
            return CustomerHasNoOutstandingPayments(customerNo);
        }

        public override CreditControl.Actions GetAction()
        {
            return (CreditControl.Actions) ConfigDynamic.FinanceCreditCheckOverduePaymentActionId;
        }

        protected override bool IsOverridable()
        {
            return ConfigDynamic.FinanceCreditCheckOverduePaymentOverridable;
        }

        private bool CustomerHasNoOutstandingPayments(int customerNo)
        {
            // The 0.1 tolerance means overdue debt of 0.10 passes and 0.11 fails, so a small
            // overdue amount up to that limit does not trigger a warning.
            return Customers.OverdueDebt(customerNo) <= 0.1m;
        }
    }
}
