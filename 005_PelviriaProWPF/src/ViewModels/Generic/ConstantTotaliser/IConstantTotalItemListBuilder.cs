/*
 * Extends the generic builder with a list of type T that can be added through AddSpecificListItems
 * and read back through SpecificListItems.
 */
namespace Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser
{
    public interface IConstantTotalItemListBuilder<T> : IGenericConstantTotalItemListBuilder
    {
        void AddSpecificListItems(T specificList);
        T SpecificListItems { get; set; }
    }
}
