/*
 * Fails for any customer without a credit account, whatever the amount; the action and override
 * setting come from config.
 */
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl
{
    using Pelviria.Shared.Accounts.CreditControl;

    public class CreditControlScenarioNoCredit : CreditControlScenarioBase
    {
        public CreditControlScenarioNoCredit(ICustomers customers, IConfigDynamic configDynamic) : base(customers, configDynamic)
        {
            AllowAllPaymentsWarning = "This customer does not have a credit facility, however they can still pay on account.";
            PreventOnAccountPaymentWarning = "This customer does not have a credit facility, they cannot pay for this sale on account.";
            PreventAllPaymentOptionsWarning = "This customer does not have a credit facility, they cannot pay for this sale.";
        }

        protected override bool ProcessRule(int customerNo, decimal creditAmountRequested)
        {
            // The requested amount plays no part here; only whether the account exists matters.
            return Customers.HasCreditAccount(customerNo);
        }

        public override CreditControl.Actions GetAction()
        {
            return (CreditControl.Actions)ConfigDynamic.FinanceCreditCheckNoCreditActionId;
        }

        protected override bool IsOverridable()
        {
            return ConfigDynamic.FinanceCreditCheckNoCreditActionOverridable;
        }
    }
}
