/*
 * Describes one integer item in a constant-total editor. It holds an id, description, amount,
 * maximum amount and difference, plus a guard typed on the editor view model.
 */
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser
{
    public interface IConstantTotalItem
    {
        int Id { get; set; }
        string Description { get; set; }
        int Amount { get; set; }
        IGuard<ConstantTotalEditorViewModel> Guard { get; set; }
        int MaxAmount { get; set; }
        int Difference { get; set; }
    }
}
