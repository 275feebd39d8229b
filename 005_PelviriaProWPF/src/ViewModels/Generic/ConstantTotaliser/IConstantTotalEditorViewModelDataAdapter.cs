/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, accepting base-type adapters.
 */
namespace Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser
{
    public interface IConstantTotalEditorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
