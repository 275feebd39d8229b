/*
 * Builds credit control scenarios by name, each a new instance sharing the injected customers and
 * config objects. ScenarioNames controls which scenarios GetCreditControlScenarios returns and in
 * what order, and CreditControlManager uses that order to break ties between equal actions. The
 * list is publicly settable, so its contents can be changed. Any name not among the four constants
 * causes CreditControlScenarioFoundException to be thrown.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.Shared.Accounts.CreditControl;
using System;
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.Classes.Finance.CreditControl.ScenarioFactory
{
    public class CreditControlScenarioFactory : ICreditControlScenarioFactory
    {
        private readonly ICustomers _customers;
        private readonly IConfigDynamic _configDynamic;
        /// <summary>
        /// Each constant is used both as a ScenarioNames entry and as a switch label, which keeps
        /// the two matched.
        /// </summary>
        private const string CreditControlScenarioNameNoCredit = "NoCredit";
        private const string CreditControlScenarioNameInsufficientCredit = "InsufficientCredit";
        private const string CreditControlScenarioNameOverduePayment = "OverduePayment";
        private const string CreditControlScenarioNameOnStop = "OnStop";

        public CreditControlScenarioFactory(ICustomers customers, IConfigDynamic configDynamic)
        {
            _customers = customers;
            _configDynamic = configDynamic;

            // The default order is NoCredit, InsufficientCredit, OverduePayment, OnStop.
            ScenarioNames = new List<string>()
            {
                CreditControlScenarioNameNoCredit,
                CreditControlScenarioNameInsufficientCredit,
                CreditControlScenarioNameOverduePayment,
                CreditControlScenarioNameOnStop,
            };
        }

        public List<string> ScenarioNames { get; set; }

        public ICreditControlScenario GetCreditControlScenario(string creditControlScenarioName)
        {
            // String switch matching is exact and case-sensitive, so "nocredit" or null falls to
            // default and throws.
            switch (creditControlScenarioName)
            {
                case CreditControlScenarioNameNoCredit:
                    return GetCreditControlScenarioNoCredit();
                case CreditControlScenarioNameInsufficientCredit:
                    return GetCreditControlScenarioInsufficientCredit();
                case CreditControlScenarioNameOverduePayment:
                    return GetCreditControlScenarioOverduePayment();
                case CreditControlScenarioNameOnStop:
                    return GetCreditControlScenarioOnStop();
                default:
                    throw new CreditControlScenarioFoundException();
            }
        }

        public List<ICreditControlScenario> GetCreditControlScenarios()
        {
            // New instances are built on every call, so one check's stored results never carry
            // into another.
            var scenarios = new List<ICreditControlScenario>();

            // An unknown name anywhere in the list throws partway through, and the scenarios
            // already built are discarded.
            ScenarioNames.ForEach(x =>
            {
                scenarios.Add(GetCreditControlScenario(x));
            });

            return scenarios;
        }

        private ICreditControlScenario GetCreditControlScenarioOnStop()
        {
            return new CreditControlScenarioOnStop(_customers, _configDynamic);
        }

        private ICreditControlScenario GetCreditControlScenarioOverduePayment()
        {
            return new CreditControlScenarioOverduePayment(_customers, _configDynamic);
        }

        private ICreditControlScenario GetCreditControlScenarioInsufficientCredit()
        {
            return new CreditControlScenarioInsufficientCredit(_customers, _configDynamic);
        }

        private ICreditControlScenario GetCreditControlScenarioNoCredit()
        {
            return new CreditControlScenarioNoCredit(_customers, _configDynamic);
        }
    }

    /// <summary>
    /// Thrown by GetCreditControlScenario for an unrecognised scenario name.
    /// </summary>
    public class CreditControlScenarioFoundException : Exception
    {
        public CreditControlScenarioFoundException() : base("The specified credit control scenario could not be found.")
        {
        }
    }
}
