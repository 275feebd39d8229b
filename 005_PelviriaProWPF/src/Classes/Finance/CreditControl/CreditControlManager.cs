/*
 * Runs every scenario the factory supplies against one customer and requested amount, and collects
 * those that raise a warning. If any warn, it stores the scenario with the highest configured
 * action in FailingCreditCheck, sets CreditCheckFailed and returns false; otherwise it returns
 * true. A passing check does not reset either property, so they keep whatever an earlier failing
 * call set.
 */
using Pelviria.Pro.WPF.Classes.Finance.CreditControl.ScenarioFactory;
using Pelviria.Shared.Accounts.CreditControl;
using System.Collections.Generic;
using System.Linq;

namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl
{
    public class CreditControlManager : ICreditControlManager
    {
        private readonly ICreditControlScenarioFactory _creditControlScenarioFactory;

        public CreditControlManager(ICreditControlScenarioFactory creditControlScenarioFactory)
        {
            _creditControlScenarioFactory = creditControlScenarioFactory;
        }

        public ICreditControlScenario FailingCreditCheck { get; set; }

        public bool CreditCheckFailed { get; set; }

        public bool CreditCheck(int customerNo, decimal creditAmountRequested)
        {
            var scenarios = _creditControlScenarioFactory.GetCreditControlScenarios();
            var failingScenarios = new List<ICreditControlScenario>();

            foreach (var scenario in scenarios)
            {
                // Each scenario stores its own result, so HasWarning must be read right after this
                // call.
                scenario.CreditCheck(customerNo, creditAmountRequested);

                if (scenario.HasWarning)
                {
                    failingScenarios.Add(scenario);
                }
            }

            if (failingScenarios.Count > 0)
            {
                // OrderBy compares the enum's underlying values and is stable, so LastOrDefault
                // picks the largest action value and, on a tie, the scenario that comes later in
                // the factory's list.
                FailingCreditCheck = failingScenarios.OrderBy(x => x.GetAction()).LastOrDefault();
                CreditCheckFailed = true;

                return false;
            }

            return true;
        }
    }
}
