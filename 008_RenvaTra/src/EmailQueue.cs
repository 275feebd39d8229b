/*
 * Entity for one queued email: subject, comma-separated recipients, body, and the retry count and
 * last-try time that the sending loop updates.
 */
namespace RenvaTra
{
    using System;

    public class EmailQueue
    {
        public int Id { get; set; }
        public string Subject { get; set; }
        public string Recipients { get; set; }
        public string Body { get; set; }
        public int RetryCount { get; set; }
        public DateTime LastTry { get; set; }
    }
}
