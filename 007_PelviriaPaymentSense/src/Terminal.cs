/*
 * Drives card sales, refunds and terminal reports against a card terminal service, and shows
 * progress and prompt windows to the merchant along the way. ProcessPayment and ProcessRefund
 * share one flow: validate or choose a terminal, post the request, poll its status until it
 * finishes or asks for signature verification, poll again if no result came, then print receipts
 * or show an error. Every poll stores the latest status in LastTransactionsStatus, and the receipt
 * builders read it afterwards. Printing is handed to event subscribers, which read the text
 * properties. One cancellation source, triggered from the progress window's cancel button, is
 * checked before each step and stops the waits by throwing OperationCanceledException, which the
 * two public flows turn into false.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using Pelviria.PaymentSense.API;
using static Pelviria.PaymentSense.Common.Exceptions;
using static Pelviria.PaymentSense.Common.Reports;
using Pelviria.PaymentSense.UI;
using ApiServer = Pelviria.PaymentSense.API.Server;

namespace Pelviria.PaymentSense
{
    /// <summary>
    /// Per-transaction state lives in instance properties, so one instance runs one transaction at
    /// a time; a second flow started while another is waiting would overwrite the TerminalId,
    /// RequestId, ProgressWindow and LastTransactionsStatus that the first relies on.
    /// </summary>
    public class Terminal : PaymentSenseBase
    {
        /// <summary>
        /// Upper bound for each of the three polling loops, measured by a stopwatch started when
        /// the loop starts. With a 500 ms pause per poll this allows at most about 240 polls, fewer
        /// because each status request and its retries also take time.
        /// </summary>
        private const int MAX_TRANSACTION_DURATION_SECONDS = 120;
        private const int MAX_MERCHANT_RECEIPT_TEXT_RETRY_WAIT_SECONDS = 10;

        #region Fields

        /// <summary>
        /// Every step writes an informational trace line to this source; the listeners configured
        /// for this source name decide where the lines go.
        /// </summary>
        private readonly TraceSource CardPaymentTracer = new TraceSource("Pelviria.Pro.CardPaymentTracer");
        /// <summary>
        /// Created once in the constructor and not replaced anywhere in this class, so after one
        /// cancellation every later check in this instance sees the token cancelled and throws
        /// before doing any work.
        /// </summary>
        private CancellationTokenSource CancellationSource; 
        /// <summary>
        /// Progress window for the current sale or refund. The polling loops write each
        /// notification's text to its Status, and the public flows close it in their finally
        /// blocks.
        /// </summary>
        private ProcessTransaction ProgressWindow;
        /// <summary>
        /// API client built from the base class's host address and key; all terminal, transaction
        /// and report requests go through it.
        /// </summary>
        private ApiServer Server;

        #endregion

        #region Delegates

        /// <summary>
        /// The print events pass only the Terminal as sender, so handlers read ReportText,
        /// CustomerReceiptText or MerchantReceiptText from it; each text is set just before its
        /// event is raised.
        /// </summary>
        public delegate void PrintCardReport(object sender);
        public delegate void PrintCustomerReceipt(object sender);
        public delegate void PrintMerchantReceipt(object sender);

        #endregion

        #region Events

        /// <summary>
        /// Raised by PrintMerchantCopy, by the fallback signing slip in DoSignatureVerification and
        /// by reprint clicks; with no subscribers, the null-conditional call skips it.
        /// </summary>
        public event PrintMerchantReceipt OnPrintMerchantReceipt;
        public event PrintCustomerReceipt OnPrintCustomerReceipt;
        public event PrintCardReport OnPrintCardReport;

        #endregion

        #region Properties

        /// <summary>
        /// Rebuilt by GetReport from the report lines plus a closing footer, then handed to the
        /// report window and read by OnPrintCardReport handlers.
        /// </summary>
        public string ReportText { get; set; }
        /// <summary>
        /// Set from the argument at the start of each flow and filled by ValidateTerminal when
        /// empty; it is sent with every request that follows.
        /// </summary>
        public string TerminalId { get; set; }
        /// <summary>
        /// Refreshed on every poll in WaitForTransactionFinishedOrSignature from the status's
        /// cashback field.
        /// </summary>
        public bool CashBackPresent { get; set; }
        /// <summary>
        /// Held in currency units, converted from the status field in cents; for example 250
        /// becomes 2.50.
        /// </summary>
        public decimal CashBackAmount { get; set; }
        /// <summary>
        /// Set by PrintMerchantCopy or, when that fails during signature verification, by a fixed
        /// slip with a blank signing space.
        /// </summary>
        public string MerchantReceiptText { get; set; }
        /// <summary>
        /// Filled after a successful sale or refund and by PrintCustomerCopy; when the status has
        /// no customer lines it holds only a header and a contactless note.
        /// </summary>
        public string CustomerReceiptText { get; set; }
        public string CardDeclinedReason { get; set; }
        /// <summary>
        /// Cleared as each transaction's wait starts and set by DoSignatureVerification. It is true
        /// only when the merchant rejected the signature and the reversal completed.
        /// </summary>
        private bool SignatureRejected { get; set; }
        /// <summary>
        /// Cleared as each transaction's wait starts. Once true, ProcessRefund skips its own
        /// merchant copy because one was printed for signing. ProcessPayment does not read it.
        /// </summary>
        private bool SignatureReceiptPrinted { get; set; }
        /// <summary>
        /// Replaced by every poll; the receipt builders and the outcome checks in the public flows
        /// read whichever status was fetched last.
        /// </summary>
        public ApiServer.TransactionStatus LastTransactionsStatus { get; set; }
        /// <summary>
        /// Identifier returned when the sale or refund was posted; the polls, the signature replies
        /// and CancelTransaction all send it together with TerminalId.
        /// </summary>
        public string RequestId { get; set; }

        #endregion

        #region Constructors

        /// <summary>
        /// Builds the API client and the single cancellation source; no request is sent until a
        /// flow or GetReport runs.
        /// </summary>
        public Terminal(string hostAddress, string apiKey) : base(hostAddress, apiKey)
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.Terminal()");

            Server = new ApiServer(this.HostAddress, this.APIKey);
            this.CancellationSource = new CancellationTokenSource();
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Returns true after a SUCCESSFUL result. Returns false on a cancel, a reversed signature
        /// rejection, an unvalidated terminal, any other result or an exception. For a timeout it
        /// returns whatever the check-terminal dialog returns, with null read as false.
        /// </summary>
        public async Task<bool> ProcessPayment(string terminalId, decimal amount)
        {
            try
            {
                CardPaymentTracer.TraceInformation($"Pelviria.PaymentSense.Terminal.ProcessPayment() - Amount: {amount}");

                TerminalId = terminalId;

                // The window is shown modelessly, so the merchant can press cancel while the
                // awaits below run; its cancel button is wired to CancelTransaction.
                ProgressWindow = new UI.ProcessTransaction();
                ProgressWindow.TransactionType = $"SALE {amount:f2}";
                ProgressWindow.Status = "Initialising transaction - please wait...";
                ProgressWindow.OnCancelButtonClick += new UI.ProcessTransaction.CancelButtonClick(CancelTransaction);
                ProgressWindow.Show();

                // Validate terminal
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - Validating terminal.");
                // Any dialog about the failure comes from ValidateTerminal itself, so this flow
                // only returns false.
                var terminalValidated = await ValidateTerminal();
                if (!terminalValidated)
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - Could not validate terminal.");
                    return false;
                }

                // Request sale
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - Processing sale.");
                // The returned request id is stored before polling starts, because every later
                // poll and a cancel from the progress window need it.
                RequestId = await ProcessSale(TerminalId, amount);

                // Listen for notifications
                var completed = await WaitForTransactionFinishedOrSignature();

                // completed is false after a cancel, after the 120 second wait ran out, or when
                // DoSignatureVerification reports that a rejected signature was reversed; the
                // checks below tell these apart in that order.
                if (!completed)
                {
                    // Cancel or timeout, notify user
                    if (CancellationSource.Token.IsCancellationRequested)
                    {
                        CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - User cancelled sale.");
                        return false;
                    }

                    if (SignatureRejected)
                    {
                        CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - User rejected signature.");
                        return false;
                    }

                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - Timeout or error, notifying user.");
                    var errWindow = new ErrorCheckCardTerminal();
                    // The dialog's result becomes this method's result, with a null result read as
                    // false.
                    return errWindow.ShowDialog().GetValueOrDefault();
                }

                // Get result
                if (LastTransactionsStatus.transactionResult == null)
                {
                    // A finished notification or a signature reply can arrive before the result
                    // field is filled, so polling continues until it appears. If this wait ends
                    // without a result, the null value falls through to the final else branch
                    // below.
                    await WaitForTransactionResult();
                }

                // Check outcome
                if (LastTransactionsStatus.transactionResult == "SUCCESSFUL")
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - transactionResult SUCCESSFUL.");

                    // Print merchant copy
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - Printing merchant receipt.");
                    // Receipt printing errors, such as missing merchant lines, are shown to the
                    // merchant but do not change the outcome; the sale already succeeded, so the
                    // method still returns true.
                    try
                    {
                        PrintMerchantCopy();
                        // The take-receipt dialog blocks until the merchant closes it. Its reprint
                        // button goes through btnReprint_Click, which rebuilds the text from the
                        // last status.
                        var receiptWindow = new TakeMerchantReceipt();
                        receiptWindow.OnReprintButtonClick += new UI.TakeMerchantReceipt.ReprintButtonClick(btnReprint_Click);
                        receiptWindow.ShowDialog();
                    }
                    catch (Exception exc)
                    {
                        var errMsg = new ErrorMessage(exc, this.TerminalId);
                        errMsg.ShowDialog();
                    }
                    // Built so the caller can read CustomerReceiptText once this returns; it is
                    // not printed here.
                    CustomerReceiptText = GetCustomerReceiptText();
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - Done.");
                    return true;
                }
                else if (LastTransactionsStatus.transactionResult == "TIMED_OUT")
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - transactionResult TIMED_OUT.");
                    var errWindow = new UI.ErrorCheckCardTerminal();
                    return errWindow.ShowDialog().GetValueOrDefault();
                }
                else
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - Problem with transaction: " + LastTransactionsStatus.transactionResult + ".");
                    // The raw result string stays on the progress window for 30 seconds so the
                    // merchant can read it. The delay uses the token, so pressing cancel ends it
                    // early through the OperationCanceledException handler below.
                    ProgressWindow.Status = LastTransactionsStatus.transactionResult;
                    await Task.Delay(TimeSpan.FromSeconds(30), this.CancellationSource.Token);
                }
                return false;
            }
            catch (OperationCanceledException)
            {
                // Thrown by the cancellation checks and token-aware delays anywhere in the flow; a
                // cancel is reported only as false, with no dialog.
                return false;
            }
            catch (Exception exc)
            {
                // Other exceptions, including a status request that failed on all three attempts,
                // are traced and shown to the merchant before returning false.
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - EXCEPTION: " + IXTETOR.Exceptions.ToString(exc) + ".");
                var errMsg = new ErrorMessage(exc, this.TerminalId);
                errMsg.ShowDialog();
                return false;
            }
            finally
            {
                // Closes the progress window on every exit path, including the early returns
                // above.
                ProgressWindow.Close();
            }
        }

        /// <summary>
        /// Cancels the local token first so the polling loops stop, waits a second, then asks the
        /// server to cancel the request identified by TerminalId and RequestId. Because this is an
        /// async void event handler, its awaits continue after the click returns, and any server
        /// error is swallowed.
        /// </summary>
        public async void CancelTransaction(object sender, RoutedEventArgs e)
        {
            this.CancellationSource.Cancel();
            await Task.Delay(TimeSpan.FromSeconds(1));

            try
            {
                await Server.CancelTransaction(this.TerminalId, this.RequestId);
            }
            catch(Exception)
            {
                // Ignore, previous transaction may have finished/timeout before we can cancel it.
            }
        }

        /// <summary>
        /// Same flow and return values as ProcessPayment, with a refund request in place of a sale;
        /// the only difference is that a merchant copy already printed for signing is not printed
        /// again.
        /// </summary>
        public async Task<bool> ProcessRefund(string terminalId, decimal amount)
        {
            try
            {
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund()");

                TerminalId = terminalId;

                ProgressWindow = new UI.ProcessTransaction();
                ProgressWindow.TransactionType = $"REFUND {amount:f2}";
                ProgressWindow.Status = "Initialising transaction - please wait...";
                ProgressWindow.OnCancelButtonClick += new UI.ProcessTransaction.CancelButtonClick(CancelTransaction);
                ProgressWindow.Show();

                // Validate terminal
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - Validating terminal.");
                var terminalValidated = await ValidateTerminal();
                if (!terminalValidated)
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - Could not validate terminal.");
                    return false;
                }

                // Request refund
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - Processing refund.");
                this.RequestId = await RequestRefund(TerminalId, amount);

                // Listen for notifications
                var completed = await WaitForTransactionFinishedOrSignature();

                if (!completed)
                {
                    // Cancel or timeout, notify user
                    if (CancellationSource.Token.IsCancellationRequested)
                    {
                        CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - User cancelled refund.");
                        return false;
                    }

                    if (this.SignatureRejected)
                    {
                        CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - User rejected signature.");
                        return false;
                    }

                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - Timeout or error, notifying user.");
                    var errWindow = new ErrorCheckCardTerminal();
                    return errWindow.ShowDialog().GetValueOrDefault();
                }

                // Get result
                if (this.LastTransactionsStatus.transactionResult == null)
                {
                    await WaitForTransactionResult();
                }

                // Check outcome
                if (this.LastTransactionsStatus.transactionResult == "SUCCESSFUL")
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - transactionResult SUCCESSFUL.");

                    // Don't print if printed already after signature verification
                    if (!SignatureReceiptPrinted)
                    {
                        // Print merchant copy
                        CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessPayment() - Printing merchant receipt.");
                        try
                        {
                            PrintMerchantCopy();
                            var receiptWindow = new TakeMerchantReceipt();
                            receiptWindow.OnReprintButtonClick += new UI.TakeMerchantReceipt.ReprintButtonClick(btnReprint_Click);
                            receiptWindow.ShowDialog();
                        }
                        catch (Exception exc)
                        {
                            var errMsg = new ErrorMessage(exc, this.TerminalId);
                            errMsg.ShowDialog();
                        }
                    }
                    CustomerReceiptText = GetCustomerReceiptText();
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - Done.");
                    return true;
                }
                else if (this.LastTransactionsStatus.transactionResult == "TIMED_OUT")
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - transactionResult TIMED_OUT.");
                    var errWindow = new UI.ErrorCheckCardTerminal();
                    return errWindow.ShowDialog().GetValueOrDefault();
                }
                else
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - Problem with transaction: " + LastTransactionsStatus.transactionResult + ".");
                    ProgressWindow.Status = LastTransactionsStatus.transactionResult;
                    // Same 30 second display of the raw result as in ProcessPayment, also cut
                    // short by a cancel.
                    await Task.Delay(TimeSpan.FromSeconds(30), this.CancellationSource.Token);
                }
                return false;
            }
            catch (OperationCanceledException)
            {
                return false;
            }
            catch (Exception exc)
            {
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ProcessRefund() - EXCEPTION: " + IXTETOR.Exceptions.ToString(exc) + ".");
                var errMsg = new ErrorMessage(exc, this.TerminalId);
                errMsg.ShowDialog();
                return false;
            }
            finally
            {
                ProgressWindow.Close();
            }
        }

        #endregion

        #region Private methods

        /// <summary>
        /// Polls the transaction every half second for up to 120 seconds. Returns true on
        /// TRANSACTION_FINISHED, hands a SIGNATURE_VERIFICATION notification to
        /// DoSignatureVerification and returns its answer, and returns false when cancelled between
        /// polls or when time runs out. Only the first entry of notifications is checked, so a
        /// notification that is not first at the moment of a poll goes unseen by this loop.
        /// </summary>
        private async Task<bool> WaitForTransactionFinishedOrSignature()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.WaitForTransactionFinishedOrSignature()");
            // An earlier transaction's signature check must not carry over to this one.
            this.SignatureReceiptPrinted = false;
            this.SignatureRejected = false;

            TimeSpan maxDuration = TimeSpan.FromSeconds(MAX_TRANSACTION_DURATION_SECONDS);
            Stopwatch sw = Stopwatch.StartNew();
            do
            {
                if (this.CancellationSource.Token.IsCancellationRequested)
                    throw new OperationCanceledException();

                // Each poll overwrites LastTransactionsStatus. GetLastTransactionStatus retries up
                // to three times and then throws, which ends the whole flow through the caller's
                // exception handler.
                LastTransactionsStatus = await GetLastTransactionStatus(this.TerminalId, this.RequestId);
                // The first entry is treated as the most recent one; an empty list gives null,
                // which matches neither notification below, so polling continues.
                var latestNotification = LastTransactionsStatus.notifications.FirstOrDefault();
                Console.WriteLine(latestNotification);

                // Set status message in progress window, display cashback info if present
                ProgressWindow.Status = Server.VerboseNotification(latestNotification);
                // Recomputed on every poll, so the values left at the end reflect the last status
                // fetched; zero or a negative amount clears them.
                if (LastTransactionsStatus.amountCashback > 0)
                {
                    this.CashBackPresent = true;
                    this.CashBackAmount = LastTransactionsStatus.amountCashback / 100.0M; // Cents to decimal
                }
                else
                {
                    this.CashBackPresent = false;
                    this.CashBackAmount = 0.0M;
                }

                if (latestNotification == "TRANSACTION_FINISHED")
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.WaitForTransactionFinishedOrSignature() - latestNotification: TRANSACTION_FINISHED.");
                    return true;
                }

                if (latestNotification == "SIGNATURE_VERIFICATION")
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.WaitForTransactionFinishedOrSignature() - latestNotification: SIGNATURE_VERIFICATION.");
                    // Set before verification, so ProcessRefund knows a merchant copy was printed
                    // for signing even if verification then fails or is rejected.
                    this.SignatureReceiptPrinted = true;
                    // The signature answer ends this wait: true goes on to the result check, and
                    // false goes to the not-completed branch, where SignatureRejected is read.
                    return await DoSignatureVerification();
                }

                // A cancel during this pause makes the delay throw OperationCanceledException
                // before the check below is reached.
                await Task.Delay(500, this.CancellationSource.Token);

                if (CancellationSource.Token.IsCancellationRequested)
                {
                    return false;
                }
            }
            while (sw.Elapsed < maxDuration);

            // Reached only when 120 seconds passed without either notification; the caller then
            // shows the check-terminal dialog.
            return false;
        }

        /// <summary>
        /// Same polling pattern and time limit, but it stops as soon as transactionResult is
        /// non-null. Returns true then, and false on timeout or on a cancel seen between polls.
        /// Both callers read LastTransactionsStatus.transactionResult afterwards rather than this
        /// return value.
        /// </summary>
        private async Task<bool> WaitForTransactionResult()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.WaitForTransactionResult()");

            TimeSpan maxDuration = TimeSpan.FromSeconds(MAX_TRANSACTION_DURATION_SECONDS);
            Stopwatch sw = Stopwatch.StartNew();
            do
            {
                if (CancellationSource.Token.IsCancellationRequested)
                    throw new OperationCanceledException();

                LastTransactionsStatus = await GetLastTransactionStatus(this.TerminalId, this.RequestId);
                var latestNotification = LastTransactionsStatus.notifications.FirstOrDefault();
                Console.WriteLine(latestNotification);

                // Set status message in progress window
                ProgressWindow.Status = Server.VerboseNotification(latestNotification);

                if (LastTransactionsStatus.transactionResult != null)
                {
                    return true;
                }

                await Task.Delay(500, this.CancellationSource.Token);
                if (CancellationSource.Token.IsCancellationRequested)
                {
                    return false;
                }
            }
            while (sw.Elapsed < maxDuration);
            return false;
        }

        /// <summary>
        /// Prints a merchant copy for signing, shows the verification dialog and sends the
        /// merchant's answer to the server. The result passes straight back through
        /// WaitForTransactionFinishedOrSignature: true when the signature was accepted or a
        /// rejection could not be reversed, and false only when a rejection was reversed, with
        /// SignatureRejected set to match.
        /// </summary>
        private async Task<bool> DoSignatureVerification()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.DoSignatureVerification()");
            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            // Print merchant receipt
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.DoSignatureVerification() - Printing merchant copy for signature.");
            try
            {
                PrintMerchantCopy();
            }
            catch(Exception)
            {
                // When the receipt text cannot be built, for example because the status has no
                // merchant lines yet, this fixed slip with a blank signing space is printed
                // instead, so the merchant still has something to sign.
                this.MerchantReceiptText = "MERCHANT COPY" + Environment.NewLine;
                this.MerchantReceiptText += "-------------" + Environment.NewLine + Environment.NewLine + Environment.NewLine;
                this.MerchantReceiptText += "SIGN BELOW:" + Environment.NewLine;
                this.MerchantReceiptText += Environment.NewLine + Environment.NewLine + Environment.NewLine + Environment.NewLine;
                this.MerchantReceiptText += "----------------------------" + Environment.NewLine + Environment.NewLine + Environment.NewLine;
                OnPrintMerchantReceipt?.Invoke(this);
            }

            // Display signature verification window
            var sdWindow = new SignatureVerification();
            sdWindow.OnReprintButtonClick += new UI.SignatureVerification.ReprintButtonClick(btnReprint_Click);
            // Blocks until the dialog closes, and the merchant can reprint the merchant copy from
            // it. Only an explicit false counts as rejection, so a null result takes the accept
            // branch.
            var retVal = sdWindow.ShowDialog();

            // see what the merchant pressed
            if (retVal == false)
            {
                // User rejected signature
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.DoSignatureVerification() - User rejected signature, reversing refund.");
                // The reversal outcome is not part of this reply; it arrives as a later
                // notification, so the rejection is sent before WaitForReversalResult starts
                // polling.
                await Server.PutSignatureVerification(this.TerminalId, this.RequestId, false);

                // Wait for reversal result
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.DoSignatureVerification() - Waiting for reversal completion.");
                // False here covers a could-not-be-completed notification, the 120 second timeout
                // and a cancel seen between polls.
                var succeeded = await WaitForReversalResult();

                if (!succeeded)
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.DoSignatureVerification() - Reversal failed, prompt user that refund went through regardless.");
                    var notReversed = new UI.PaymentNotReversed();
                    notReversed.ShowDialog();
                    this.SignatureRejected = false; // Note that we didn't reject it, in fact new notification should have arrived with TRANSACTION_FINISHED.
                    return true; // Exits up the chain and shows user the txn was not rejected as it was not reversed.
                }
                else
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.DoSignatureVerification() - Reversal SUCCESS.");
                    this.SignatureRejected = true;
                    return false; // Cancels up the chain and shows user it was rejected.
                }
            }
            else
            {
                // User accepted signature
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.DoSignatureVerification() - User accepted signature, approving refund.");
                // Accepting returns true without waiting; the caller then polls for the result if
                // the status does not carry one yet.
                await Server.PutSignatureVerification(this.TerminalId, this.RequestId, true);
                this.SignatureRejected = false;
                return true;
            }
        }

        /// <summary>
        /// Polls like the other waits, for up to 120 seconds. A could-not-be-completed notification
        /// anywhere in the list gives false. A completed notification anywhere in the list, or a
        /// first entry of TRANSACTION_FINISHED, gives true. Unlike the other waits, these checks
        /// search the whole list, not just its first entry.
        /// </summary>
        private async Task<bool> WaitForReversalResult()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.WaitForReversalResult()");

            TimeSpan maxDuration = TimeSpan.FromSeconds(MAX_TRANSACTION_DURATION_SECONDS);
            Stopwatch sw = Stopwatch.StartNew();
            do
            {
                if (CancellationSource.Token.IsCancellationRequested)
                    throw new OperationCanceledException();

                LastTransactionsStatus = await GetLastTransactionStatus(this.TerminalId, this.RequestId);
                var latestNotification = LastTransactionsStatus.notifications.FirstOrDefault();
                Console.WriteLine(latestNotification);

                // Set status message in progress window
                ProgressWindow.Status = Server.VerboseNotification(latestNotification);

                // Checked before the success test, so a list holding both notifications counts as
                // a failed reversal.
                if (this.LastTransactionsStatus.notifications.Contains("SIGNATURE_VERIFICATION_PROCESS_COULD_NOT_BE_COMPLETED"))
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.WaitForReversalResult() - notification: SIGNATURE_VERIFICATION_PROCESS_COULD_NOT_BE_COMPLETED");
                    return false;
                }

                if (latestNotification == "TRANSACTION_FINISHED" || this.LastTransactionsStatus.notifications.Contains("SIGNATURE_VERIFICATION_PROCESS_COMPLETED"))
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.WaitForReversalResult() - notification: SIGNATURE_VERIFICATION_PROCESS_COMPLETED or TRANSACTION_FINISHED");
                    return true;
                }

                await Task.Delay(500, this.CancellationSource.Token);

                if (CancellationSource.Token.IsCancellationRequested)
                {
                    return false;
                }
            }
            while (sw.Elapsed < maxDuration);
            return false;
        }

        /// <summary>
        /// Rebuilds MerchantReceiptText from the last status and raises OnPrintMerchantReceipt. It
        /// throws instead of printing when cancelled or when no merchant lines exist, and each
        /// caller catches that in its own way.
        /// </summary>
        private void PrintMerchantCopy()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.PrintMerchantCopy()");
            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            MerchantReceiptText = GetMerchantReceiptText();
            OnPrintMerchantReceipt?.Invoke(this);
        }

        /// <summary>
        /// Wired to the reprint buttons of the take-receipt and signature dialogs. Any failure,
        /// including a cancelled token or missing receipt lines, is shown as a reprint error rather
        /// than thrown back into the dialog.
        /// </summary>
        public void btnReprint_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                PrintMerchantCopy();
            }
            catch (Exception)
            {
                var msg = new ErrorMessage(new Pelviria.PaymentSense.Common.Exceptions.RePrintReceiptTextException("Could not get receipt text."), this.TerminalId);
                msg.ShowDialog();
            }
        }

        /// <summary>
        /// Builds a header plus one line per merchant receipt entry from LastTransactionsStatus. It
        /// throws NullReceiptTextException when the status, its receipt lines or the merchant list
        /// is missing, so the null check further down always passes.
        /// </summary>
        private string GetMerchantReceiptText()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.GetMerchantReceiptText()");

            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            if (LastTransactionsStatus?.receiptLines?.Merchant == null)
                throw new NullReceiptTextException("Could not get Merchant Receipt text...");

            var merchantReceipt = LastTransactionsStatus?.receiptLines?.Merchant;
            var rcptText = "MERCHANT COPY" + Environment.NewLine;
            rcptText += "-------------" + Environment.NewLine;
            if (merchantReceipt != null)
            {
                foreach (var line in merchantReceipt)
                {
                    rcptText += line.value + Environment.NewLine;

                    // A line starting with "sign below" in any letter case gets four extra line
                    // breaks after its own, leaving room to sign; for example "Sign below:" is
                    // followed by four empty lines.
                    if (line.value.ToLower().StartsWith("sign below"))
                    {
                        rcptText += Environment.NewLine + Environment.NewLine + Environment.NewLine + Environment.NewLine; ;
                    }
                }
            }
            return rcptText;
        }

        /// <summary>
        /// Public click handler that rebuilds the customer text from the last status and raises
        /// OnPrintCustomerReceipt.
        /// </summary>
        public void OnPrintCustomerReceiptClick(object sender, RoutedEventArgs e)
        {
            PrintCustomerCopy();
        }

        private void PrintCustomerCopy()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.PrintCustomerCopy()");

            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            CustomerReceiptText = GetCustomerReceiptText();
            OnPrintCustomerReceipt?.Invoke(this);
        }

        /// <summary>
        /// Unlike the merchant builder, this never throws for missing lines: a null status or a
        /// null customer list gives the header followed by "Contactless payment".
        /// </summary>
        private string GetCustomerReceiptText()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.GetCustomerReceiptText()");

            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            var customerReceipt = LastTransactionsStatus?.receiptLines?.Customer;
            var rcptText = "CARD TRANSACTION" + Environment.NewLine;
            rcptText += "----------------" + Environment.NewLine;
            if (customerReceipt == null)
            {
                rcptText += "Contactless payment" + Environment.NewLine;
                return rcptText;
            }
            foreach (var line in customerReceipt)
            {
                rcptText += line.value + Environment.NewLine;
            }
            return rcptText;
        }

        /// <summary>
        /// Unlike GetCustomerReceiptText, this reads LastTransactionsStatus and receiptLines
        /// directly, so both must be non-null; a null customer list gives the header followed by
        /// "Refunded to card.".
        /// </summary>
        private string GetCustomerRefundReceiptText()
        {
            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            var customerReceipt = LastTransactionsStatus.receiptLines.Customer;
            var rcptText = "CARD TRANSACTION" + Environment.NewLine;
            rcptText += "----------------" + Environment.NewLine;
            if (customerReceipt == null)
            {
                rcptText += "Refunded to card." + Environment.NewLine;
                return rcptText;
            }
            return rcptText;
        }

        /// <summary>
        /// Makes up to three attempts, pausing three seconds after each failure, including the
        /// last, before the last exception is rethrown. For example, three failures cost about nine
        /// seconds of pauses and then throw. These pauses do not use the cancellation token, so a
        /// cancel is noticed only at the caller's next check.
        /// </summary>
        private async Task<ApiServer.TransactionStatus> GetLastTransactionStatus(string terminalId, string requestId)
        {
            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            int maxRetries = 3;

            for (int i = 1; i <= maxRetries; i++)
            {
                try
                {
                    this.CardPaymentTracer.TraceInformation($"Terminal.GetLastTransactionStatus(tid:{terminalId}, rqid:{requestId}) - Attempt {i}");
                    return await Server.GetTransactionStatus(terminalId, requestId);
                }
                catch (Exception ex)
                {
                    this.CardPaymentTracer.TraceInformation($"Terminal.GetLastTransactionStatus(tid:{terminalId}, rqid:{requestId}) - Attempt {i} - EXCEPTION: {ex.Message}");
                    await Task.Delay(TimeSpan.FromSeconds(3));
                    if (i == maxRetries)
                    {
                        throw;
                    }
                }
            }

            throw new Exception($"Terminal.GetLastTransactionStatus(tid:{terminalId}, rqid:{requestId}) - Could not get last transaction status...");
        }

        /// <summary>
        /// Checks for cancellation, then posts the sale; the returned string is the request id the
        /// caller stores in RequestId.
        /// </summary>
        private async Task<string> ProcessSale(string terminalId, decimal amount)
        {
            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            return await Server.PostSale(terminalId, amount);
        }

        /// <summary>
        /// Same as ProcessSale, but posts a refund; the returned request id goes into RequestId.
        /// </summary>
        private async Task<string> RequestRefund(string terminalId, decimal amount)
        {
            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            return await Server.PostRefund(terminalId, amount);
        }

        /// <summary>
        /// Resolves TerminalId when it is empty and stores the result in IXTETOR.Config for later
        /// calls. It returns true only when the terminal status is exactly "AVAILABLE", and every
        /// failure is shown to the merchant before it returns false.
        /// </summary>
        private async Task<bool> ValidateTerminal()
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ValidateTerminal()");

            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            // Get available terminals
            if (String.IsNullOrEmpty(TerminalId))
            {
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ValidateTerminal() - No TerminalId present, getting list of terminals.");
                // The terminal list is fetched only when no id was passed in; a supplied id goes
                // straight to the availability check below.
                List<string> terminalIds = await Server.GetTerminalIds();
                if (terminalIds.Count == 0)
                {
                    CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ValidateTerminal() - No terminals found.");
                    var noTerminals = new NoTerminals();
                    noTerminals.ShowDialog();
                    return false;
                }
                else
                {
                    // If only one id, use it
                    if (terminalIds.Count == 1)
                    { 
                        CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ValidateTerminal() - Found one terminal, using it.");
                        // A single terminal is used without asking and is written to the shared
                        // configuration setting as well as to TerminalId.
                        TerminalId = terminalIds[0];
                        IXTETOR.Config.Finance.PaymentSenseTerminalId = TerminalId;
                    }
                    else
                    {
                        // Else if more than one id, prompt user
                        CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ValidateTerminal() - Multiple terminals found, prompting user to choose one.");
                        var terminalPicker = new PickTerminal();
                        terminalPicker.TerminalIds = terminalIds;
                        // A false result means the merchant cancelled the picker; a true or null
                        // result goes on to read the selected id, which may still be null.
                        var userPicked = terminalPicker.ShowDialog();
                        if (userPicked == false)
                        {
                            return false;
                        }

                        CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ValidateTerminal() - TerminalId obtained.");
                        TerminalId = terminalPicker.SelectedTerminalId;
                        if (TerminalId == null)
                        {
                            return false;
                        }
                        else
                        {
                            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ValidateTerminal() - Storing TerminalId for future use.");
                            IXTETOR.Config.Finance.PaymentSenseTerminalId = TerminalId;
                        }
                    }
                }
            }

            // Get terminal detail
            var terminal = await Server.GetTerminal(TerminalId);

            // Is terminal available?
            if (terminal.Status != "AVAILABLE")
            {
                // Any status other than AVAILABLE, not only a busy one, shows the busy dialog and
                // stops the flow.
                CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.ValidateTerminal() - Terminal is BUSY, warning user to try again later or wait for transaction to finish.");
                var err = new UI.TerminalBusy();
                err.ShowDialog();
                return false;
            }

            return true;
        }

        /// <summary>
        /// Posts a report request for the given terminal, waits for the report, formats it with a
        /// footer and shows it in a print window whose print button raises OnPrintCardReport. It
        /// does not validate the terminal or show a progress window, and failures other than
        /// cancellation propagate to the caller.
        /// </summary>
        public async Task GetReport(string terminalId, ReportTypes reportType)
        {
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.GetReport()");

            if (CancellationSource.Token.IsCancellationRequested)
                throw new OperationCanceledException();

            TerminalId = terminalId;

            // Request report
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.GetReport() - Sending report request.");
            var requestId = await Server.PostReportRequest(this.TerminalId, reportType);

            // Wait for report
            var report = await WaitForReport(requestId);
            // WaitForReport returns null only when the server's report reply is itself null; that
            // case ends quietly without a window.
            if (report == null)
                return;

            this.ReportText = string.Empty;
            // Each report line becomes one text line; ReportText was cleared just before, so text
            // from an earlier report is not kept.
            foreach (var line in report.reportLines)
                this.ReportText += line.value + Environment.NewLine;

            this.ReportText += "KEEP THIS REPORT FOR YOUR RECORDS" + Environment.NewLine;
            this.ReportText += "=================================";

            // The window is modal, and printing happens only if the merchant presses its print
            // button, which goes through PrintReportClick.
            var reportWindow = new PrintReport();
            reportWindow.OnPrintButtonClick += new PrintReport.PrintButtonClick(PrintReportClick);
            reportWindow.ReportText = this.ReportText;
            reportWindow.ReportType = reportType;
            this.ReportText = this.ReportText;
            reportWindow.ShowDialog();
        }

        /// <summary>
        /// Polls once a second until the server returns the report. A ConflictException is taken as
        /// not ready yet and retried, while any other exception ends the wait and propagates. There
        /// is no time limit, so only the cancellation token stops it, either at the check or during
        /// the delay.
        /// </summary>
        private async Task<ReportResponse> WaitForReport(string requestId)
        {
            ReportResponse ret;
            CardPaymentTracer.TraceInformation("Pelviria.PaymentSense.Terminal.WaitForReport()");

            while (true)
            {
                if (CancellationSource.Token.IsCancellationRequested)
                    throw new OperationCanceledException();

                try 
                { 
                    ret = await Server.GetReport(this.TerminalId, requestId); 
                    break; 
                }
                catch (ConflictException) 
                { 
                }    
                await Task.Delay(TimeSpan.FromSeconds(1), CancellationSource.Token);
            }
            return ret;
        }

        /// <summary>
        /// Raises OnPrintCardReport; handlers read ReportText, which GetReport set before showing
        /// the window.
        /// </summary>
        private void PrintReport()
        {
            OnPrintCardReport?.Invoke(this);
        }

        /// <summary>
        /// Public so the report window's print button can subscribe to it.
        /// </summary>
        public void PrintReportClick(object sender, RoutedEventArgs e)
        {
            PrintReport();
        }
        #endregion Private methods
    }
}
