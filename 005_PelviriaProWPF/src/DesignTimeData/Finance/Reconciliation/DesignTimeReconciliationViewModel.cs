/*
 * Three design-time view models give the reconciliation screens fixed sample data: a new-or-edit
 * form, a list of past reconciliations, and a reconciliation in progress with incoming and
 * outgoing payments. Each constructor only assigns values to members of its base class and calls
 * no other code here. The form model holds money as text, while the in-progress model holds it as
 * decimals and keeps payments in trackable collections.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using Pelviria.Pro.WPF.Classes;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation;

namespace Pelviria.Pro.WPF.DesignTimeData.Finance.Reconciliation
{
    /// <summary>
    /// Sample state for the form used to create or edit a reconciliation.
    /// </summary>
    public class DesignTimeReconciliationNewEditViewModel : ReconciliationNewEditViewModel
    {
        public DesignTimeReconciliationNewEditViewModel()
        {
            ReconciliationId = 1;
            Comments = "Just some comments...";
            Accounts = new Dictionary<int, string>();
            Accounts.Add(1, "Current Account");
            Accounts.Add(2, "Savings Account");
            Accounts.Add(3, "Card Account");
            // 1 is a key of Accounts, paired with "Current Account".
            AccountId = 1;
            // Money fields on this model are strings such as "1.23", not numbers.
            BankFees = "1.23";
            // Every date here comes from DateTime.Now, so it changes each time an instance is
            // built.
            BankFeesDate = DateTime.Now;
            StartingBalance = "12345.67";
            EndingBalance = "76543.21";
            Interest = "2.34";
            InterestDate = DateTime.Now;
            StatementDate = DateTime.Now;

            WindowTitle = "New Reconciliation";
        }
    }

    /// <summary>
    /// Sample list of five past reconciliations, four complete and one in progress.
    /// </summary>
    public class DesignTimeReconciliationsViewModel : ReconciliationsViewModel
    {
        public DesignTimeReconciliationsViewModel()
        {
            WindowTitle = "Reconciliations";
            // Dates are parsed with the en-GB culture, day first, so "1/2/2018" is 1 February; the
            // five rows fall on the first of January to May 2018 whatever the machine culture.
            Reconciliations = new ObservableCollection<ReconciliationData>
            {
                new ReconciliationData{AccountName = "Current Account", StatementDate = DateTime.Parse("1/1/2018", new CultureInfo("en-GB")), ReconciliationId = 1, Status = "Complete", Comments = "Monthly bank statement"},
                new ReconciliationData{AccountName = "Savings Account", StatementDate = DateTime.Parse("1/2/2018", new CultureInfo("en-GB")), ReconciliationId = 2, Status = "Complete"},
                new ReconciliationData{AccountName = "Current Account", StatementDate = DateTime.Parse("1/3/2018", new CultureInfo("en-GB")), ReconciliationId = 3, Status = "Complete", Comments = "Dummy reconciliation to purge old values"},
                new ReconciliationData{AccountName = "Savings Account", StatementDate = DateTime.Parse("1/4/2018", new CultureInfo("en-GB")), ReconciliationId = 4, Status = "Complete"},
                new ReconciliationData{AccountName = "Current Account", StatementDate = DateTime.Parse("1/5/2018", new CultureInfo("en-GB")), ReconciliationId = 5, Status = "In Progress"},
            };
        }
        
    }

    /// <summary>
    /// Sample reconciliation in progress, with fixed totals and payment lists on both sides.
    /// </summary>
    public class DesignTimeReconciliationViewModel : ReconciliationViewModel
    {
        public DesignTimeReconciliationViewModel()
        {
            // Totals are literals and are not worked out from the payment rows in this
            // constructor; several carry three decimal places, such as 7123.456 and 45678.999.
            StartingBalance = 7123.456m;
            EndingBalance = 2345.6m;
            RunningTotal = 5m;
            Difference = -34567.892m;
            InterestReceived = 0.23m;
            BankCharges = 48.2m;
            ReconciledMoneyIn = 45678.999m;
            ReconciledMoneyOut = 65432.0m;
            // This and the payment dates parse with the current culture: "01-07-2018" is 1 July
            // under en-GB but 7 January under en-US, and "12/7/2018" likewise swaps month and day.
            StatementDate = DateTime.Parse("01-07-2018");
            AccountName = "Current";
            // Incoming payments carry positive amounts; two of the five are unreconciled and two
            // have no PaymentRef.
            PaymentsIncomingViewModel = new TrackableObservableCollection<PaymentViewModel>();
            // Amounts range from 0.464 to 12345, and dates are not in order: the 12/7 row comes
            // before the 11/7 and 10/7 rows.
            PaymentsIncomingViewModel.Add(new PaymentViewModel { PaymentId = 1, Amount = 12.45m, Comments = "A Payment...", Date = DateTime.Parse("5/7/2018"), Reconciled = true, OurRef = "123", PaymentRef = "Paid in full."});
            PaymentsIncomingViewModel.Add(new PaymentViewModel { PaymentId = 2, Amount = 512.45m, Comments = "Another Payment...", Date = DateTime.Parse("8/7/2018"), Reconciled = false, OurRef = "666"});
            PaymentsIncomingViewModel.Add(new PaymentViewModel { PaymentId = 3, Amount = 1.1m, Comments = "A Nice Payment...", Date = DateTime.Parse("12/7/2018"), Reconciled = true, OurRef = "876", PaymentRef = "A reference."});
            PaymentsIncomingViewModel.Add(new PaymentViewModel { PaymentId = 4, Amount = 12345m, Comments = "A big Payment...", Date = DateTime.Parse("11/7/2018"), Reconciled = true, OurRef = "816"});
            // 0.464 has three decimal places, against -0.46 on the outgoing side.
            PaymentsIncomingViewModel.Add(new PaymentViewModel { PaymentId = 5, Amount = 0.464m, Comments = "A small Payment...", Date = DateTime.Parse("10/7/2018"), Reconciled = false, OurRef = "123456", PaymentRef = "Important info."});

            // Outgoing payments carry negative amounts.
            PaymentsOutgoingViewModel = new TrackableObservableCollection<PaymentViewModel>();
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 1, Amount = -12.45m, Comments = "A Payment...", Date = DateTime.Parse("5/7/2018"), Reconciled = true, OurRef = "123", PaymentRef = "Paid in full." });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 2, Amount = -512.45m, Comments = "Another Payment...", Date = DateTime.Parse("8/7/2018"), Reconciled = false, OurRef = "666", PaymentRef = "Overdue." });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 3, Amount = -1.1m, Comments = "A Nice Payment...", Date = DateTime.Parse("12/7/2018"), Reconciled = true, OurRef = "876" });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 4, Amount = -12345m, Comments = "A big Payment...", Date = DateTime.Parse("11/7/2018"), Reconciled = true, OurRef = "816", PaymentRef = "Paid in full." });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 5, Amount = -0.46m, Comments = "A small Payment...", Date = DateTime.Parse("10/7/2018"), Reconciled = false, OurRef = "123456" });
            // Rows from here repeat the first five, differing only in PaymentRef, so the
            // collection has fifteen entries and each PaymentId appears three times.
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 1, Amount = -12.45m, Comments = "A Payment...", Date = DateTime.Parse("5/7/2018"), Reconciled = true, OurRef = "123", PaymentRef = "A reference." });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 2, Amount = -512.45m, Comments = "Another Payment...", Date = DateTime.Parse("8/7/2018"), Reconciled = false, OurRef = "666" });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 3, Amount = -1.1m, Comments = "A Nice Payment...", Date = DateTime.Parse("12/7/2018"), Reconciled = true, OurRef = "876" });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 4, Amount = -12345m, Comments = "A big Payment...", Date = DateTime.Parse("11/7/2018"), Reconciled = true, OurRef = "816" });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 5, Amount = -0.46m, Comments = "A small Payment...", Date = DateTime.Parse("10/7/2018"), Reconciled = false, OurRef = "123456" });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 1, Amount = -12.45m, Comments = "A Payment...", Date = DateTime.Parse("5/7/2018"), Reconciled = true, OurRef = "123" });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 2, Amount = -512.45m, Comments = "Another Payment...", Date = DateTime.Parse("8/7/2018"), Reconciled = false, OurRef = "666" });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 3, Amount = -1.1m, Comments = "A Nice Payment...", Date = DateTime.Parse("12/7/2018"), Reconciled = true, OurRef = "876" });
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 4, Amount = -12345m, Comments = "A big Payment...", Date = DateTime.Parse("11/7/2018"), Reconciled = true, OurRef = "816" });
            // Reconciled is true for ids 1, 3 and 4 and false for 2 and 5 in every repeat.
            PaymentsOutgoingViewModel.Add(new PaymentViewModel { PaymentId = 5, Amount = -0.46m, Comments = "A small Payment...", Date = DateTime.Parse("10/7/2018"), Reconciled = false, OurRef = "123456" });
        }
    }
}
