/*
 * Declares a factory that returns one credit-control scenario chosen by name, or all of its
 * scenarios as a List.
 */
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl.ScenarioFactory
{
    public interface ICreditControlScenarioFactory
    {
        ICreditControlScenario GetCreditControlScenario(string creditControlScenarioName);
        List<ICreditControlScenario> GetCreditControlScenarios();
    }
}
