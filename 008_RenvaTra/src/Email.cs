/*
 * Sends plain-text mail over SMTP and drains a database-backed email queue in the background.
 * Constructing an Email starts a long-running loop that every ten seconds loads the queued rows
 * whose last try is old enough and passes each one to Send. A row is deleted on success or after
 * too many failures; otherwise its retry count and LastTry are raised. Dispose cancels the loop
 * and waits briefly for it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Mail;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace RenvaTra
{
    public class Email : IDisposable
    {
        private readonly Task EmailQueueTask;
        private readonly CancellationTokenSource tokenSource;
        /// <summary>
        /// Returns true when the list is empty or the send succeeds; every failure is logged and
        /// rethrown, so callers see an exception rather than false.
        /// </summary>
        public static bool Send(string Message, string Subject, List<string> Receipients)
        {
            try
            {
                if (Receipients?.Count == 0)
                {
                    return true;
                }

                StringBuilder body = new StringBuilder();
                body.Append(Message.Trim());

                MailMessage MailMessage = new MailMessage
                {
                    From = new MailAddress(IXTETOR.Config.EmailSenderDatabot),
                    Subject = Subject,
                    Body = body.ToString()
                };

                foreach (var recipient in Receipients)
                {
                    MailMessage.To.Add(recipient);
                }

                // Server, port, STARTTLS and credentials come from IXTETOR.Config on every call.
                SmtpClient smtpClient = new SmtpClient(IXTETOR.Config.SmtpServerName, IXTETOR.Config.SmtpPort) { EnableSsl = IXTETOR.Config.SmtpSTARTTLS };

                if (IXTETOR.Config.SmtpAuthentication)
                {
                    NetworkCredential nc = new NetworkCredential(IXTETOR.Config.SmtpUsername, IXTETOR.Config.SmtpPassword);
                    smtpClient.Credentials = nc;
                }
                smtpClient.Send(MailMessage);
                return true;
            }
            catch (Exception Ex)
            {
                // When there is no inner exception, reading its Message throws; the nested catch
                // then keeps the text empty and logs the full exception first.
                string innerException = string.Empty;

                try
                {
                    innerException = Ex.InnerException.Message;
                }
                catch (Exception)
                {
                    innerException = string.Empty;
                    Log.WriteLine(Ex.ToString());
                }

                Log.WriteLine("The following problem occurred when attempting to send your email: " +
                                    Ex + Environment.NewLine + "Inner Exception: " + innerException);

                throw Ex;
            }
        }

        public Email()
        {
            this.tokenSource = new CancellationTokenSource();
            this.EmailQueueTask = Task.Factory.StartNew(() => this.ProcessEmailQueue(this.tokenSource.Token), TaskCreationOptions.LongRunning);
        }

        private void ProcessEmailQueue(CancellationToken cancellationToken)
        {
            while (true)
            {
                try
                {
                    // Cancelling the token makes this wait throw, which breaks out of the loop;
                    // that is how Dispose stops it.
                    Task.Delay(TimeSpan.FromSeconds(10), cancellationToken).Wait(cancellationToken);
                }
                catch (Exception)
                {
                    break;
                }

                using (PelviriaEntities db = new PelviriaEntities())
                {
                    try
                    {

                        // ToList loads and snapshots every queued row, so rows can be removed from
                        // the set inside the foreach below. With an interval of 5 minutes, a row
                        // last tried at 10:00 is picked up on the first pass after 10:05.
                        var queue = db.EmailQueues.ToList().Where(x => x.LastTry.AddMinutes(Configuration.EMAIL_QUEUE_PROCESS_INTERVAL) < DateTime.Now);
                        if (!queue.Any())
                        {
                            continue;
                        }

                        foreach (var email in queue)
                        {
                            // Rows with no recipients are neither sent nor removed, so they stay
                            // in the queue.
                            if (!string.IsNullOrEmpty(email.Recipients))
                            {
                                var recipients = email.Recipients.Split(',').ToList();

                                if (recipients.Count > 0)
                                {
                                    try
                                    {
                                        Send(email.Body, email.Subject, recipients);
                                        db.EmailQueues.Remove(email);
                                        db.SaveChanges();
                                    }
                                    catch (Exception ex)
                                    {
                                        // For a row starting at count 0 with a limit of 3,
                                        // failures raise the count to 1, 2 and 3, and the next
                                        // failure drops the row, giving four attempts in all.
                                        if (email.RetryCount >= Configuration.MAX_EMAIL_RETRY_COUNT)
                                        {
                                            db.EmailQueues.Remove(email);
                                            db.SaveChanges();
                                            Log.WriteLine(ex.ToString());
                                        }
                                        else
                                        {
                                            var dbEmail = db.EmailQueues.FirstOrDefault(x => x.Id == email.Id);
                                            if (dbEmail != null)
                                            {
                                                // Moving LastTry to now also holds the row back for
                                                // one more interval before the next attempt.
                                                email.RetryCount++;
                                                email.LastTry = DateTime.Now;
                                                db.Entry(dbEmail).CurrentValues.SetValues(email);
                                                db.SaveChanges();
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Errors while loading or saving are logged, and the loop carries on to
                        // the next ten-second wait.
                        Log.WriteLine(ex.ToString());
                    }
                }
            }
        }

        public void Dispose()
        {
            // Waits at most two seconds and ignores any exception from the wait, so a loop still
            // sending mail is not awaited any further.
            this.tokenSource.Cancel();
            try
            {
                this.EmailQueueTask.Wait(2000);
            }
            catch (Exception)
            {
            }
        }
    }
}
