/*
 * Describes one credit-control scenario that runs its own check for a customer and amount. It
 * exposes a warning, an action of the shared CreditControl Actions type, and flags for payment
 * methods and supervisor override. The global:: prefix starts name lookup at the root namespace,
 * so the path stays apart from this project's own CreditControl namespace.
 */
namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl
{
    public interface ICreditControlScenario
    {
        bool HasWarning { get; set; }
        string Warning { get; set; }
        global::Pelviria.Shared.Accounts.CreditControl.CreditControl.Actions GetAction();
        void CreditCheck(int customerNo, decimal creditAmountRequested);
        bool AllowPaymentMethodsAll { get; set; }
        bool PreventPaymentMethodsAll { get; set; }
        bool PreventPaymentOnAccount { get; set; }
        bool AllowSupervisorOverride { get; set; }
    }
}
