/*
 * Adds an internal note, together with an email subject, to the order identified by number.
 */
namespace Pelviria.Pro.WPF.Classes.Orders.InternalNotes
{
    public interface IOrderInternalNoteAdder
    {
        void AddInternalNote(string note, string emailSubject, int orderNo);
    }
}
