/*
 * Design-time subclass of the product assembly editor view model. It creates a sample product and
 * builds the shared pricing view model from a pricing-logic object, an assembly pricing
 * synchroniser and an attribute validator. It then gives the shared model one assembly version
 * that holds six items forming a two-level tree. The version is added to AssemblyVersions and
 * selected, so the editor opens in the designer with a populated tree and an active version.
 */
using System.Collections.ObjectModel;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Products.Assembly;
using Pelviria.Pro.WPF.ViewModels.Products.Shared;
using Pelviria.WPF.Framework.Validation;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Products
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeProductAssemblyEditorViewModel : ProductAssemblyEditorViewModel
    {
        public DesignTimeProductAssemblyEditorViewModel()
        {
            Product = new Product
            {
                Description = "Acme Industries Product-o-matic 5000"
            };

            // The pricing logic and the synchroniser each get their own ProductEditorPricingMaths
            // instance, not a shared one.
            var productEditorPricingLogic = new ProductEditorPricingLogic(new ProductEditorPricingMaths());
            var assemblyPricingSynchroniser =
                new AssemblyPricingSynchroniser(new ProductEditorPricingMaths());
            // The validator is constructed with a null argument.
            var validator = new AttributeValidator(null);
            
            // The three collaborators are passed in the order the constructor takes them: pricing
            // logic, synchroniser, validator.
            SharedPricingViewModel = new AssembliesPricingSharedViewModel(
                productEditorPricingLogic,
                assemblyPricingSynchroniser,
                validator);
            // The collection has to exist before the Add call further down puts the version into
            // it.
            SharedPricingViewModel.AssemblyVersions = new ObservableCollection<AssembliesPricingSharedViewModel.AssemblyVersion>();
            // Version 1 is enabled and marked as the default, and it becomes the selected version
            // further down.
            AssembliesPricingSharedViewModel.AssemblyVersion assemblyVersion = new AssembliesPricingSharedViewModel.AssemblyVersion()
            {
                VersionNumber = 1,
                Description = "Initial version",
                Enabled = true,
                IsDefault = true
            };
            // The tree is linked by ids. Rows with IsAssembly true carry AssemblyId 1 or 2, and
            // their child rows point back through ParentId. Top-level rows have ParentId null and
            // IsRootItem true, so this gives three root rows. Assembly 1 holds one child, and
            // assembly 2 holds two.
            ObservableCollection<AssembliesPricingSharedViewModel.AssemblyItem> assemblyItems = new ObservableCollection<AssembliesPricingSharedViewModel.AssemblyItem>()
            {
                new AssembliesPricingSharedViewModel.AssemblyItem()
                {
                    // LineTotalCostPrice equals CostPrice × Qty, for example 2.0 × 2 = 4.0 for Sku
                    // 111111. The root line totals therefore add up to 12.34 + 3.0 + 4.0 = 19.34.
                    Sku = 123456,
                    Description = "The first sub assembly",
                    CostPrice = 12.34M,
                    Qty = 1,
                    LineTotalCostPrice = 12.34M,
                    IsAssembly = true,
                    AssemblyId = 1,
                    ParentId = null,
                    IsRootItem = true,
                    VersionDescription = "Version 1 (Initial Version)"
                },
                new AssembliesPricingSharedViewModel.AssemblyItem()
                {
                    Sku = 232323,
                    Description = "Product in the first assembly",
                    CostPrice = 3.0M,
                    Qty = 1,
                    LineTotalCostPrice = 3.0M,
                    IsAssembly = false,
                    AssemblyId = 0,
                    ParentId = 1,
                    IsRootItem = false,
                    VersionDescription = "Version 2 (Updated Version)"
                },
                new AssembliesPricingSharedViewModel.AssemblyItem()
                {
                    Sku = 333333,
                    Description = "Product in the root assembly",
                    CostPrice = 3.0M,
                    Qty = 1,
                    LineTotalCostPrice = 3.0M,
                    IsAssembly = false,
                    AssemblyId = 0,
                    ParentId = null,
                    IsRootItem = true
                },
                new AssembliesPricingSharedViewModel.AssemblyItem()
                {
                    Sku = 111111,
                    Description = "Another sub assembly",
                    CostPrice = 2.0M,
                    Qty = 2,
                    LineTotalCostPrice = 4.0M,
                    IsAssembly = true,
                    AssemblyId = 2,
                    ParentId = null,
                    IsRootItem = true
                },
                new AssembliesPricingSharedViewModel.AssemblyItem()
                {
                    Sku = 222222,
                    Description = "Second sub assembly product",
                    CostPrice = 3.0M,
                    Qty = 1,
                    LineTotalCostPrice = 3.0M,
                    IsAssembly = false,
                    AssemblyId = 0,
                    ParentId = 2,
                    IsRootItem = false
                },
                new AssembliesPricingSharedViewModel.AssemblyItem()
                {
                    Sku = 987654,
                    Description = "Third sub assembly product",
                    CostPrice = 3.0M,
                    Qty = 1,
                    LineTotalCostPrice = 3.0M,
                    IsAssembly = false,
                    AssemblyId = 0,
                    ParentId = 2,
                    IsRootItem = false
                },
            };

            // The items are attached to the version before it is added and selected, so the
            // version already carries its rows when it becomes the selection.
            assemblyVersion.AssemblyItems = assemblyItems;
            SharedPricingViewModel.AssemblyVersions.Add(assemblyVersion);
            // The selection is the same instance that was just added, so it refers to an entry of
            // AssemblyVersions.
            SharedPricingViewModel.SelectedAssemblyVersion = assemblyVersion;
            // These flags are set directly and not derived from the item prices above.
            SharedPricingViewModel.AutoUpdateAssemblyCostPrice = true;
            SharedPricingViewModel.IsCostPriceDifferent = false;

        }

    }
}
