/*
 * Queues an email for later sending: it stores it as an EmailQueue row through a data-service
 * context and saves it. If the caller passes no context, one comes from
 * RenvaTraConnector.ContextWithTracking, which happens before any check. Nothing is queued when
 * the recipient list is null or empty or when no SMTP server name is configured.
 */
using IXTETOR.db;
using System;
using System.Collections.Generic;

namespace IXTETOR
{
    public static class Email
    {
        public static void Queue(string message, string subject, List<string> recipients, PelviriaEntities ctx= null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                if (recipients == null)
                    return;

                if (recipients.Count == 0)
                    return;

                if (String.IsNullOrEmpty(Config.SmtpServerName))
                    return;

                // Recipients are joined with commas, so a list of "a" and "b" is stored as "a,b".
                // LastTry is set five minutes in the past.
                EmailQueue queuedEmail = new EmailQueue()
                {
                    Subject = subject,
                    Recipients =String.Join(",", recipients),
                    Body = message,
                    RetryCount = 0,                    
                    LastTry = DateTime.Now.AddMinutes(-5)
                };

                ctx.AddToEmailQueues(queuedEmail);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                // Failures, including those raised by SaveChanges, are rethrown through
                // Exceptions.TranslatedException.
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
