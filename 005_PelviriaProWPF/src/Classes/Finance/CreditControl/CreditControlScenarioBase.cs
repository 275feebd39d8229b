/*
 * Base for one credit control rule. CreditCheck runs the subclass's ProcessRule and, when it
 * fails, turns the action returned by GetAction into a set of public payment flags and a warning
 * message. Subclasses supply the rule, the action, the override setting and three warning texts,
 * which they assign to the protected properties in their constructors. The result stays on the
 * instance until the next CreditCheck call, which is why callers read HasWarning and the flags
 * after calling it.
 */
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl
{
    using Pelviria.Shared.Accounts.CreditControl;

    public abstract class CreditControlScenarioBase : ICreditControlScenario
    {
        protected readonly ICustomers Customers;
        protected readonly IConfigDynamic ConfigDynamic;

        protected CreditControlScenarioBase(ICustomers customers, IConfigDynamic configDynamic)
        {
            Customers = customers;
            ConfigDynamic = configDynamic;
        }

        public bool HasWarning { get; set; }

        public string Warning { get; set; }

        public bool AllowPaymentMethodsAll { get; set; }
        public bool PreventPaymentMethodsAll { get; set; }
        public bool PreventPaymentOnAccount { get; set; }
        public bool AllowSupervisorOverride { get; set; }

        /// <summary>
        /// Set by each subclass constructor; exactly one of these is copied into Warning, chosen by
        /// the action.
        /// </summary>
        protected string AllowAllPaymentsWarning { get; set; }
        protected string PreventOnAccountPaymentWarning { get; set; }
        protected string PreventAllPaymentOptionsWarning { get; set; }

        /// <summary>
        /// Returns true when the customer passes the rule, which means no warning.
        /// </summary>
        protected abstract bool ProcessRule(int customerNo, decimal creditAmountRequested);
        
        protected abstract bool IsOverridable();

        public abstract CreditControl.Actions GetAction();

        public void CreditCheck(int customerNo, decimal creditAmountRequested)
        {
            // With credit checking turned off, the rule is never evaluated, and the outputs are
            // reset to no warning with all payments allowed.
            if (!ConfigDynamic.CreditCheckingEnabled)
            {
                SetPropertiesNoWarningAllowAllPayments();
                return;
            }

            if (!ProcessRule(customerNo, creditAmountRequested))
            {
                // An action value outside these four cases matches no case, so every output keeps
                // the value from the previous call.
                switch (GetAction())
                {
                    case CreditControl.Actions.NoWarningAllowAllPayments:
                        SetPropertiesNoWarningAllowAllPayments();
                        break;
                    case CreditControl.Actions.WarnAllowAllPaymentOptions:
                        SetPropertiesHasWarningAllowAllPayments();
                        break;
                    case CreditControl.Actions.WarnPreventOnAccountPayment:
                        SetPropertiesHasWarningPreventOnAccountPayment();
                        break;
                    case CreditControl.Actions.WarnPreventAllPaymentOptions:
                        SetPropertiesHasWarningPreventAllPaymentOptions();
                        break;
                }
            }
            else
            {
                SetPropertiesNoWarningAllowAllPayments();
            }
        }

        /// <summary>
        /// Each of the four setters writes all six outputs, so nothing is left over from a previous
        /// check.
        /// </summary>
        private void SetPropertiesNoWarningAllowAllPayments()
        {
            HasWarning = false;
            Warning = string.Empty;
            AllowPaymentMethodsAll = true;
            PreventPaymentMethodsAll = false;
            PreventPaymentOnAccount = false;
            AllowSupervisorOverride = false;
        }

        /// <summary>
        /// The customer is warned, but no payment method is blocked, so there is nothing for a
        /// supervisor to override.
        /// </summary>
        private void SetPropertiesHasWarningAllowAllPayments()
        {
            HasWarning = true;
            Warning = AllowAllPaymentsWarning;
            AllowPaymentMethodsAll = true;
            PreventPaymentMethodsAll = false;
            PreventPaymentOnAccount = false;
            AllowSupervisorOverride = false;
        }

        /// <summary>
        /// Blocks only on-account payment; IsOverridable decides whether a supervisor may lift the
        /// block.
        /// </summary>
        private void SetPropertiesHasWarningPreventOnAccountPayment()
        {
            HasWarning = true;
            Warning = PreventOnAccountPaymentWarning;
            AllowPaymentMethodsAll = false;
            PreventPaymentMethodsAll = false;
            PreventPaymentOnAccount = true;
            AllowSupervisorOverride = IsOverridable();
        }

        /// <summary>
        /// Blocks every payment method. PreventPaymentOnAccount is also set, so code that reads
        /// only that flag still sees on-account payment as blocked.
        /// </summary>
        private void SetPropertiesHasWarningPreventAllPaymentOptions()
        {
            HasWarning = true;
            Warning = PreventAllPaymentOptionsWarning;
            AllowPaymentMethodsAll = false;
            PreventPaymentMethodsAll = true;
            PreventPaymentOnAccount = true;
            AllowSupervisorOverride = IsOverridable();
        }
    }
}
