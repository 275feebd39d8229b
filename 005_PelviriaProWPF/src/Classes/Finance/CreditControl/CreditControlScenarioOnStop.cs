/*
 * Fails when the customer's account is on stop, whatever the amount; the action and override
 * setting come from config.
 */
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl
{
    using Pelviria.Shared.Accounts.CreditControl;

    public class CreditControlScenarioOnStop : CreditControlScenarioBase
    {
        public CreditControlScenarioOnStop(ICustomers customers, IConfigDynamic configDynamic) :
            base(customers, configDynamic)
        {
            AllowAllPaymentsWarning = "This customers account is on stop, however they can still pay on account.";
            PreventOnAccountPaymentWarning = "This customers account is on stop, they cannot pay for this sale on account.";
            PreventAllPaymentOptionsWarning = "This customers account is on stop, they cannot pay for this sale.";
        }

        protected override bool ProcessRule(int customerNo, decimal creditAmountRequested)
        {
            // The result is negated because ProcessRule must return true when the customer passes,
            // and IsOnStop is true when the customer fails.
            return !Customers.IsOnStop(customerNo);
        }

        public override CreditControl.Actions GetAction()
        {
            return (CreditControl.Actions) ConfigDynamic.FinanceCreditCheckOnStopActionId;
        }

        protected override bool IsOverridable()
        {
            return ConfigDynamic.FinanceCreditCheckOnStopOverridable;
        }
    }
}
