/*
 * Declares the data-access contract behind the assembly editor view model. Most members take that
 * view model, so an implementation reads its state and writes results back into it. The SKU
 * queries and the related-assemblies lookup return plain values instead. The `in T` makes T
 * contravariant, so an adapter for a base type can stand in where one for a derived type is
 * expected.
 */
using Pelviria.Pro.WPF.ViewModels.Products.Shared;
using System.Collections.Generic;
using IXTETOR.Data.Products;

namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
    public interface IProductAssemblyEditorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void AddProductToAssembly(int sku, ProductAssemblyEditorViewModel viewModel);
        /// <summary>
        /// versionAssemblyId is nullable, so callers may add an assembly without naming a version.
        /// </summary>
        void AddAssemblyToAssembly(int sku, int? versionAssemblyId, ProductAssemblyEditorViewModel viewModel);
        /// <summary>
        /// Returns the new AssemblyVersion instead of only storing it, built from the passed
        /// version and name.
        /// </summary>
        AssembliesPricingSharedViewModel.AssemblyVersion CopyProductAssemblyVersion(AssembliesPricingSharedViewModel.AssemblyVersion selectedAssemblyVersion, string versionName, ProductAssemblyEditorViewModel viewModel);
        bool IsProductAnAssembly(int sku);
        /// <summary>
        /// Returns int?, so callers must handle a null result.
        /// </summary>
        int? GetProductDefaultAssemblyId(int sku);
        bool ProductHasMultipleActiveAssemblyVersions(int sku);
        void DeleteSelectedAssemblyVersion(ProductAssemblyEditorViewModel viewModel);
        void UpdateAssemblyItemQty(AssembliesPricingSharedViewModel.AssemblyItem assemblyItem, ProductAssemblyEditorViewModel viewModel);
        void DeleteSelectedAssemblyItem(AssembliesPricingSharedViewModel.AssemblyItem selectedAssemblyItem, ProductAssemblyEditorViewModel viewModel);
        /// <summary>
        /// Takes a list of integer assembly version ids and returns one list of DTOs.
        /// </summary>
        List<ProductsRelatedAssembliesDto> GetRelatedAssembliesDtos(List<int> assemblyVersions);
    }
}
