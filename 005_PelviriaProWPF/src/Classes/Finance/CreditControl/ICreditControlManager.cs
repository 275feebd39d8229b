/*
 * Declares a credit check for a customer number and a requested amount. It also has settable state
 * for whether the check failed and which scenario failed it.
 */
namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl
{
    public interface ICreditControlManager
    {
        bool CreditCheck(int customerNo, decimal creditAmountRequested);
        ICreditControlScenario FailingCreditCheck { get; set; }

        bool CreditCheckFailed { get; set; }

    }
}
