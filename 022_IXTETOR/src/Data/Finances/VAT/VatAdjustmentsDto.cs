/*
 * Carries one VAT adjustment: its amount, description and notes, the id of its VAT return, and a
 * committed flag.
 */
namespace IXTETOR.Data.Finances.VAT
{
    public class VatAdjustmentsDto
    {
        public int Id { get; set; }
        public string Description { get; set; }
        public decimal Amount { get; set; }
        public string Notes { get; set; }
        public int VatReturnId { get; set; }
        public bool IsCommitted { get; set; }
    }
}
