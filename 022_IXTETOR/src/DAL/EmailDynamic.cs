/*
 * Queues an outgoing email by adding an EmailQueue row through the shared context and saving it;
 * the message is not sent here. Recipients are joined into one comma-separated string, and any
 * failure while adding or saving is rethrown through Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
   
 
namespace IXTETOR.DAL
{
    public class EmailDynamic : DalBase, IEmailDynamic
    {
        #region Methods
        public void Send(string message, string subject, List<string> recipients) 
        {
            try
            {
                // A null or empty recipient list, or an empty SMTP server name in Config, makes
                // the call return quietly: nothing is queued and no exception is raised.
                if (recipients == null)
                    return;
                if (recipients.Count == 0)
                    return;
                if (String.IsNullOrEmpty(Config.SmtpServerName))
                    return;

                var e = new EmailQueue
                {
                    Subject = subject,
                    Recipients = String.Join(",", recipients),
                    Body = message,
                    RetryCount = 0,
                    LastTry = DateTime.Now.AddMinutes(-5)
                };
                Ctx.AddToEmailQueues(e);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        #endregion
    }
}
