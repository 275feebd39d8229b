/*
 * Lookup entity of credit control actions: an id and a description.
 */
namespace RenvaTra
{
    public partial class CreditControlAction
    {
        public int Id { get; set; }
        public string Description { get; set; }
    }
}
