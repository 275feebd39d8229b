/*
 * Lookup entity pairing a history event type id with its name.
 */
namespace RenvaTra
{
    public class HistoryEventTypesLookup
    {
        public int HistoryEventTypeId { get; set; }
        public string HistoryEventType { get; set; }
    }
}
