/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, so base-type adapters fit.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
    public interface IAssemblyVersionsPickerViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
