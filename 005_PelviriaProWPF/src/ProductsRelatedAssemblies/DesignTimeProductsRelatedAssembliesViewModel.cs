/*
 * Subclass of the related-assemblies view model whose empty constructor only runs the base
 * parameterless constructor.
 */
#region

using Pelviria.Pro.WPF.ViewModels.Products.Assembly;
using Unity;

#endregion

namespace ProductsRelatedAssemblies
{
    public class DesignTimeProductsRelatedAssembliesViewModel : ProductsRelatedAssembliesViewModel
    {
        public DesignTimeProductsRelatedAssembliesViewModel()
        {
        }
    }
}
