/*
 * Describes one VAT adjustment row by its id, description, notes, decimal amount, owning VAT
 * return id and type string. It also carries flags for committed state and pending changes.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments
{
    public interface IVatAdjustment
    {
        int Id { get; set; }
        string Description { get; set; }
        string Notes { get; set; }
        decimal Amount { get; set; }
        int VatReturnId { get; set; }
        bool IsCommitted { get; set; }
        bool HasChanges { get; set; }
        string Type { get; set; }
    }
}
