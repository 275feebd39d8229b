/*
 * Contract for sending one message with a subject to a list of recipients.
 */
using System.Collections.Generic;


namespace IXTETOR.DAL.Interfaces
{
    public interface IEmailDynamic
    {
        void Send(string message, string subject, List<string> recipients);
    }
}
