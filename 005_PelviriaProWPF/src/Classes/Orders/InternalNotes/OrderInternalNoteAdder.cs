/*
 * Adds an internal note to an order with a signed footer, then emails the same text to the order's
 * internal-note recipients. The recipient list is fetched once and used for both the footer and
 * the email addresses, so the stored note and the sent email match.
 */
using System;
using System.Linq;
using Pelviria.User;

namespace Pelviria.Pro.WPF.Classes.Orders.InternalNotes
{
    using IXTETOR.DAL.Interfaces;
    using IXTETOR.Data.Users;
    using System.Collections.Generic;

    public class OrderInternalNoteAdder : IOrderInternalNoteAdder
    {
        private readonly IEmailDynamic _emailDynamic;
        private readonly IOrdersDynamic _ordersDynamic;
        private readonly IPelviriaUser _pelviriaUser;

        public OrderInternalNoteAdder(IEmailDynamic emailDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser pelviriaUser)
        {
            _emailDynamic = emailDynamic;
            _ordersDynamic = ordersDynamic;
            _pelviriaUser = pelviriaUser;
        }

        public void AddInternalNote(string note, string emailSubject, int orderNo)
        {
            var recipientList = _ordersDynamic.InternalNoteRecipientList(orderNo);

            // The footer is appended before saving, so the stored note carries the author, the
            // date and time, and who was emailed.
            note += MakeFooter(_pelviriaUser.UserName, recipientList);
            
            _ordersDynamic.AddInternalNote(orderNo, note);

            _emailDynamic.Send(note, emailSubject, recipientList.Select(x => x.Email).ToList());
        }

        private string MakeFooter(string loggedInUsername, List<EmailRecipientDto> recipientList)
        {
            // Two line breaks separate the footer from the note text. The footer ends with a line
            // break and an underscore rule.
            var result = System.Environment.NewLine + System.Environment.NewLine;

            result += " - Comment by " + loggedInUsername + " on " + DateTime.Now.ToLongDateString() + " at " + DateTime.Now.ToShortTimeString() + ".";
            
            // Example: recipients with usernames a and b give "Email copy has been sent to a, b".
            // An empty list gives the no-recipients sentence instead.
            if (recipientList.Any())
            {
                result += "   Email copy has been sent to ";

                foreach (var recipient in recipientList)
                {
                    result += recipient.Username;

                    // Comparing each entry by reference with the last element decides whether a
                    // comma follows it.
                    if(recipient != recipientList.Last())
                    {
                        result += ", ";
                    }
                }
            }
            else
            {
                result += "   No email recipients were selected to receive a copy of this note.";
            }

            result += System.Environment.NewLine;
            result += "______________________________" + System.Environment.NewLine;

            return result;
        }
    }
}
