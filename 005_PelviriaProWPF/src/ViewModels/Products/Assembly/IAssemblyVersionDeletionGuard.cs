/*
 * An IGuard over ProductAssemblyEditorViewModel that adds no members.
 */
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
    public interface IAssemblyVersionDeletionGuard : IGuard<ProductAssemblyEditorViewModel>
    {
    }
}
