/*
 * Lets a product editor view and change a product's assembly versions, meaning its bills of
 * components, which may themselves be sub-assemblies. LoadDataFromModel turns stored version DTOs
 * into a flat list of observable items per version, in which nesting is held by ParentId links.
 * The Add, Delete and Copy methods edit the selected version in place. SaveDataToModel sends every
 * version back and copies the default version's prices onto the product. Item Ids are derived from
 * how many items the editor already holds, so they stay unique across all versions loaded into one
 * editor.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Threading;
    using Pelviria.Pro.WPF.ViewModels.Products.Shared;
    using Pelviria.Shared;
    using IXTETOR;
    using IXTETOR.Data;
    using IXTETOR.Data.Products;
    using IXTETOR.DAL.Interfaces;
    using IXTETOR.db;
    using Telerik.Windows.Controls;

    /// <summary>
    /// Works only on the shared pricing and stock-control view models reached through the editor
    /// view model passed to each method. The only state it keeps itself is
    /// OriginalCostPriceChangesSellPrice, which is captured on load and read back on save.
    /// </summary>
    public class ProductAssemblyEditorViewModelDataAdapter : IProductAssemblyEditorViewModelDataAdapter<ProductAssemblyEditorViewModel>
    {
	    /// <summary>
	    /// Source of assembly versions, product lookups, circular-reference checks and version
	    /// deletion.
	    /// </summary>
	    private readonly IProductsDynamic _productsDynamic;
	    /// <summary>
	    /// Used only to turn a product's ManufacturerId into a display name.
	    /// </summary>
	    private readonly IManufacturersDynamic _manufacturersDynamic;
	    /// <summary>
	    /// Gives the global switches for whether assemblies are enabled and for the default of
	    /// automatic cost-price updates.
	    /// </summary>
	    private readonly IConfigDynamic _configDynamic;

	    public ProductAssemblyEditorViewModelDataAdapter(IProductsDynamic productsDynamic, IManufacturersDynamic manufacturersDynamic, IConfigDynamic configDynamic)
	    {
		    _productsDynamic = productsDynamic;
		    _manufacturersDynamic = manufacturersDynamic;
		    _configDynamic = configDynamic;
	    }

	    #region Exceptions

	    /// <summary>
	    /// Base type for failures raised while building an assembly, so callers can catch both
	    /// assembly errors together.
	    /// </summary>
	    public class AssemblyException : Exception
        {
	        public AssemblyException()
	        {
	        }

	        public AssemblyException(string message) : base(message)
	        {
	        }

	        public AssemblyException(string message, Exception innerException) : base(message, innerException)
	        {
	        }
        }

        /// <summary>
        /// Thrown by AddProductToAssembly and AddAssemblyToAssembly when the product being added
        /// is, or contains, the product being edited.
        /// </summary>
        public class CircularReferenceException : AssemblyException
        {
	        public CircularReferenceException(string message) : base(message)
	        {
	        }

	        public CircularReferenceException(string message, Exception innerException) : base(message, innerException)
	        {
	        }
        }

        #endregion

        /// <summary>
        /// Version collections are created first, even for a new product, so later calls always
        /// find AssemblyVersions present. Only an existing product (SKU not 0) reads stored
        /// versions.
        /// </summary>
        public void LoadDataFromModel(ProductAssemblyEditorViewModel viewModel)
        {
	        viewModel.SharedPricingViewModel.CreateAssemblyVersions();

	        if (!IsNewProduct(viewModel))
	        {
		        // Returns every version of this SKU, each with its component tree and a flag
		        // showing whether orders refer to it.
		        var assemblyVersionsDto = _productsDynamic.GetAssemblyProductsAllVersions(viewModel.Product.SKU);
		        IXTETOR.Helpers.SerialiseToJson(assemblyVersionsDto);
		        ConvertDtoToViewModel(assemblyVersionsDto, viewModel);
		        SetDefaultAssemblyVersion(viewModel);

		        var productHasAssemblies = ProductHasAssemblies(viewModel);
		        // Assemblies count as present only when the product has versions and the feature
		        // is switched on in config.
		        viewModel.SharedPricingViewModel.HasAssemblies = productHasAssemblies && _configDynamic.ProductAssembliesEnabled;
				viewModel.SharedPricingViewModel.UserHasEnteredInitialCostPrice = true;
				viewModel.SharedStockControlViewModel.IsAssembly = productHasAssemblies;
	        }

	        // A per-product setting overrides the config default. The config value is used only
	        // when the product's setting is null.
	        viewModel.SharedPricingViewModel.AutoUpdateAssemblyCostPrice = viewModel.Product.AutoUpdateCostPriceFromAssemblyEditor ?? _configDynamic.ProductAssembliesUseAutoCostPrice;
	        // With no selected version the stored cost is taken as 0. For example, a calculated
	        // cost of 12.50 against no selection marks the price as different.
	        viewModel.SharedPricingViewModel.IsCostPriceDifferent = viewModel.SharedPricingViewModel.CalculatedCostPrice != (viewModel.SharedPricingViewModel.SelectedAssemblyVersion?.CostPrice ?? 0);
	        // Saved for SaveDataToModel, which restores it on new products whose user never
	        // touched the grid flag.
	        OriginalCostPriceChangesSellPrice = viewModel.Product.CostPriceChangesSellPrice ?? false;
        }

        /// <summary>
        /// Marks the version whose Id matches the product's stored default Id, then selects the
        /// first version flagged default. If none matches and none was already flagged,
        /// SelectedAssemblyVersion becomes null.
        /// </summary>
        private void SetDefaultAssemblyVersion(ProductAssemblyEditorViewModel viewModel)
		{
			var defaultAssemblyVersion = viewModel.SharedPricingViewModel.AssemblyVersions.FirstOrDefault(x => x.Id == viewModel.Product.AssemblyIdDefaultVersion);
			if (defaultAssemblyVersion != null)
			{
				defaultAssemblyVersion.IsDefault = true;
			}
	        viewModel.SharedPricingViewModel.SelectedAssemblyVersion = viewModel.SharedPricingViewModel.AssemblyVersions.FirstOrDefault(x => x.IsDefault);
        }

        /// <summary>
        /// Holds the product's CostPriceChangesSellPrice as it was at load, with null read as
        /// false.
        /// </summary>
        public bool OriginalCostPriceChangesSellPrice { get; set; }

        /// <summary>
        /// Save goes in three steps: send every version, record which stored version is the
        /// default, then copy the default version's prices onto the product.
        /// </summary>
        public void SaveDataToModel(ProductAssemblyEditorViewModel viewModel)
        {
	        // The returned DTOs carry the stored Ids of the versions.
	        var assemblyVersionsDto = _productsDynamic.UpdateAssemblyProductsAllVersions(ConvertViewModelToDto(viewModel));

	        // Versions made by CreateFirstAssembly or CopyProductAssemblyVersion are built without
	        // an Id, so the default is matched to the saved result by VersionNumber.
	        var defaultAssemblyVersionNumber = viewModel.SharedPricingViewModel.AssemblyVersions.FirstOrDefault(x => x.IsDefault)?.VersionNumber;

			viewModel.Product.AssemblyIdDefaultVersion = assemblyVersionsDto
		                                                     .FirstOrDefault(x => x.AssemblyVersion.VersionNumber == defaultAssemblyVersionNumber)?.AssemblyVersion.Id;

			viewModel.Product.AutoUpdateCostPriceFromAssemblyEditor = viewModel.SharedPricingViewModel.AutoUpdateAssemblyCostPrice;

            // When versions exist, exactly one must be flagged default to supply the product's
            // prices. Having none stops the save with an exception.
            if (viewModel.SharedPricingViewModel.AssemblyVersions.Any())
            {
				var defaultVersion = viewModel.SharedPricingViewModel.AssemblyVersions.FirstOrDefault(x => x.IsDefault);
				if (defaultVersion == null)
				{
					throw new NullReferenceException("No default assembly version found!");
				}

				viewModel.Product.CostPrice = defaultVersion.CostPrice;
				viewModel.Product.RetailMargin = defaultVersion.RetailMargin;
				viewModel.Product.TradeMargin = defaultVersion.TradeMargin;
            }

            // Applies only when the SKU is still 0 after the update call.
            if (IsNewProduct(viewModel))
            {
	            if (viewModel.SharedPricingViewModel.UserEditedCostPriceChangesSellPrice == false)
	            {
		            // If a user has not updated the data grid then it can incorrectly assume that CostPriceChangesSellPrice = false because it's a new product.
		            viewModel.Product.CostPriceChangesSellPrice = OriginalCostPriceChangesSellPrice;
	            }
            }
        }

        /// <summary>
        /// Each DTO becomes one version view model. Its items start with a pseudo-Id derived from
        /// how many items earlier versions already hold, so ids don't collide between versions.
        /// </summary>
        private void ConvertDtoToViewModel(List<AssemblyVersionDto> assemblyVersionDto, ProductAssemblyEditorViewModel viewModel)
        {
			foreach (var version in assemblyVersionDto)
			{
				var assemblyVersion = new AssembliesPricingSharedViewModel.AssemblyVersion
				{
					Id = version.AssemblyVersion.Id,
					Description = version.AssemblyVersion.Description,
					Enabled = version.AssemblyVersion.IsEnabled,
					VersionNumber = version.AssemblyVersion.VersionNumber,
					IsDefault = false,
					CostPrice = version.AssemblyVersion.CostPrice,
					TradeMargin = version.AssemblyVersion.TradeMargin,
					RetailMargin = version.AssemblyVersion.RetailMargin,
					HasRelatedOrders = version.HasRelatedOrders
				};

				// The component tree is flattened here with the top level marked as root items.
				// For example, if an earlier version holds 3 items, this version's first item gets
				// Id 4.
				var assemblyItems = CreateAssemblyItems(viewModel, version.Components, null, CurrentAssemblyItemId(viewModel), NextAssemblyItemId(viewModel), isRootComponent: true);
				assemblyVersion.AssemblyItems = new System.Collections.ObjectModel.ObservableCollection<AssembliesPricingSharedViewModel.AssemblyItem>(assemblyItems);
				// Removing the handler before adding it means it is attached only once.
				assemblyVersion.AssemblyItems.CollectionChanged -= viewModel.AssemblyItemsOnCollectionChanged;
				assemblyVersion.AssemblyItems.CollectionChanged += viewModel.AssemblyItemsOnCollectionChanged;
				assemblyVersion.PropertyChanged += viewModel.AssemblyVersionOnPropertyChanged;
				assemblyVersion.OnBeforeDefaultValueSetTrue += viewModel.SharedPricingViewModel.AssemblyVersionOnOnBeforeDefaultValueSetTrue;
				assemblyVersion.OnAfterDefaultValueSetTrue += viewModel.SharedPricingViewModel.AssemblyVersionOnOnAfterDefaultValueSetTrue;
				viewModel.SharedPricingViewModel.AssemblyVersions.Add(assemblyVersion);
				// Reset last, after the handlers are attached and the version is added, so a
				// freshly loaded version starts without pending changes.
				assemblyVersion.HasChanges = false;
			}
        }

        /// <summary>
        /// Builds one DTO per version for UpdateAssemblyProductsAllVersions.
        /// </summary>
        private List<AssemblyVersionDto> ConvertViewModelToDto(ProductAssemblyEditorViewModel viewModel)
        {
	        var returnResult = new List<AssemblyVersionDto>();

	        foreach (var assemblyVersion in viewModel.SharedPricingViewModel.AssemblyVersions)
	        {
		        var assemblyVersionDto = new AssemblyVersionDto();

		        // Add the root item.
		        assemblyVersionDto.Components = new List<AssemblyComponentDto>();
		        // Only root items are written as components. Child items are the expanded contents
		        // of a sub-assembly and are reached through SubAssemblyId.
		        foreach (var assemblyItem in assemblyVersion.AssemblyItems)
		        {
			        if (assemblyItem.IsRootItem)
			        {
				        // A null ComponentId is sent as 0 for a component not yet stored. Plain
				        // products send SubAssemblyId 0.
				        var assembliesComponent = new AssembliesComponent
				        {
					        Id = assemblyItem.ComponentId ?? 0,
					        ParentAssemblyId = assemblyVersion.Id,
					        SubAssemblyId = assemblyItem.IsAssembly ? assemblyItem.SubAssemblyId : 0,
					        ComponentSKU = assemblyItem.Sku,
					        Qty = assemblyItem.Qty
				        };

				        var componentWithDescription = new AssemblyComponentWithDescription
				        {
					        AssembliesComponent = assembliesComponent,
					        Description = assemblyItem.Description
				        };

				        var assemblyComponentDto = new AssemblyComponentDto
				        {
					        Component = componentWithDescription
				        };

				        assemblyVersionDto.Components.Add(assemblyComponentDto);
			        }
		        }


		        var assemblyVersionDb = new IXTETOR.db.Assembly
		        {
					Id = assemblyVersion.Id,
					SKU = viewModel.Product.SKU,
					VersionNumber = assemblyVersion.VersionNumber,
					Description = assemblyVersion.Description,
					IsEnabled = assemblyVersion.Enabled,
					CostPrice = assemblyVersion.CostPrice,
					TradeMargin = assemblyVersion.TradeMargin,
					RetailMargin = assemblyVersion.RetailMargin
		        };

		        assemblyVersionDto.AssemblyVersion = assemblyVersionDb;
		        returnResult.Add(assemblyVersionDto);
	        }

			IXTETOR.Helpers.SerialiseToJson(returnResult);
	        return returnResult;
        }

        /// <summary>
        /// Adds a plain product as a root line of the selected version with quantity 1. A first
        /// version is created if the product has none yet.
        /// </summary>
        public void AddProductToAssembly(int sku, ProductAssemblyEditorViewModel viewModel)
        {
	        // Only direct self-inclusion can be caught here. A plain product cannot contain
	        // anything, so no deeper check is made.
	        if (sku == viewModel.Product.SKU)
	        {
		        throw new CircularReferenceException("Product cannot contain itself...");
	        }

	        viewModel.SharedPricingViewModel.UserHasEnteredInitialCostPrice = true;

	        if (viewModel.SharedPricingViewModel.AssemblyVersions.Count == 0)
	        {
		        CreateFirstAssembly(viewModel);
	        }

	        // Fetched after any first version is created, so SelectedAssemblyVersion is set when
	        // the items are added below.
	        var productToAdd = _productsDynamic.GetProductBySku(sku);

	        // A version made by CreateFirstAssembly has no item collection yet, so one is created
	        // and wired here.
	        if (viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems == null)
	        {
		        viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems = new System.Collections.ObjectModel.ObservableCollection<AssembliesPricingSharedViewModel.AssemblyItem>();
		        viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.CollectionChanged -= viewModel.AssemblyItemsOnCollectionChanged;
				viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.CollectionChanged += viewModel.AssemblyItemsOnCollectionChanged;
	        }

	        var assemblyItem = new AssembliesPricingSharedViewModel.AssemblyItem
	        {
		        Description = productToAdd.Description,
		        LineTotalCostPrice = productToAdd.CostPrice ?? 0,
		        IsAssembly = false,
		        ParentId = null,
		        IsRootItem = true,
		        Sku = sku,
		        CostPrice = productToAdd.CostPrice ?? 0,
		        BaseQty = 1,
		        Qty = 1,
		        AssemblyId = 0,
		        Manufacturer = GetManufacturerName(productToAdd)
	        };

	        // The editor reacts to item edits and quantity changes through these handlers. Items
	        // added without them would not update totals.
	        assemblyItem.PropertyChanged += viewModel.AssemblyItemOnPropertyChanged;
	        assemblyItem.OnQtyChanged += viewModel.AssemblyItemOnOnQtyChanged;

	        viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.Add(assemblyItem);
	        viewModel.HasChanges = true;
	        viewModel.SharedStockControlViewModel.IsAssembly = true;
        }

        /// <summary>
        /// Pushes a quantity change down the tree: each child's Qty is its BaseQty times its
        /// parent's Qty, recursing to all descendants. For example, parent Qty 3, child BaseQty 2
        /// gives 6, and a grandchild BaseQty 4 then gives 24.
        /// </summary>
        public void UpdateAssemblyItemQty(AssembliesPricingSharedViewModel.AssemblyItem assemblyItem, ProductAssemblyEditorViewModel viewModel)
        {
	        foreach (var item in viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.Where(x => x.ParentId == assemblyItem.Id))
	        {
		        item.Qty = item.BaseQty * assemblyItem.Qty;
		        UpdateAssemblyItemQty(item, viewModel);
	        }
		}

        /// <summary>
        /// Descendants are removed before the item itself, so no child is left behind with a
        /// ParentId pointing at a removed line.
        /// </summary>
        public void DeleteSelectedAssemblyItem(AssembliesPricingSharedViewModel.AssemblyItem selectedAssemblyItem, ProductAssemblyEditorViewModel viewModel)
        {
	        RemoveChildAssemblyItems(selectedAssemblyItem.Id, viewModel);
	        viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.Remove(selectedAssemblyItem);
        }

        private void RemoveChildAssemblyItems(int parentId, ProductAssemblyEditorViewModel viewModel)
		{
			// The Ids are copied into a list first, because removing items while enumerating the
			// live collection would throw. Each child's own children are removed first.
			var children = viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.Where(x => x.ParentId == parentId).Select(child => new { childId = child.Id }).ToList();

			foreach (var child in children)
			{
				RemoveChildAssemblyItems(child.childId, viewModel);
				var childToRemove = viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.FirstOrDefault(x => x.Id == child.childId);
				viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.Remove(childToRemove);
			}
		}

        /// <summary>
        /// Adds a chosen version of another assembly as a root line, then adds its whole component
        /// tree as child lines under it.
        /// </summary>
        public void AddAssemblyToAssembly(int sku, int? versionAssemblyId, ProductAssemblyEditorViewModel viewModel)
        {
	        if (viewModel.SharedPricingViewModel.AssemblyVersions.Count == 0)
	        {
		        CreateFirstAssembly(viewModel);
	        }

	        // Asks the data layer whether the assembly being added contains the edited product at
	        // any depth, which also catches direct self-inclusion.
	        if (_productsDynamic.ProductContainsItself(sku, viewModel.Product.SKU))
	        {
		        throw new CircularReferenceException("Assembly cannot contain itself...");
	        }

	        viewModel.SharedPricingViewModel.UserHasEnteredInitialCostPrice = true;

	        // A null version id is sent as 0.
	        var assemblyVersionToAdd = _productsDynamic.GetAssemblyProductsSpecificVersion(sku, versionAssemblyId ?? 0);

	        if (viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems == null)
	        {
		        viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems = new System.Collections.ObjectModel.ObservableCollection<AssembliesPricingSharedViewModel.AssemblyItem>();
		        viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.CollectionChanged -= viewModel.AssemblyItemsOnCollectionChanged;
		        viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.CollectionChanged += viewModel.AssemblyItemsOnCollectionChanged;
	        }

	        var product = _productsDynamic.GetProductBySku(sku);

	        // The root line's cost comes from the chosen version, not from the product record.
	        var assemblyItem = new AssembliesPricingSharedViewModel.AssemblyItem
	        {
		        Description = product.Description,
		        LineTotalCostPrice = assemblyVersionToAdd.AssemblyVersion.CostPrice,
		        IsAssembly = true,
		        ParentId = null,
		        AssemblyId = versionAssemblyId,
		        IsRootItem = true,
		        Sku = product.SKU,
		        CostPrice = assemblyVersionToAdd.AssemblyVersion.CostPrice,
		        BaseQty = 1,
		        Qty = 1,
		        Id = NextAssemblyItemId(viewModel),
		        VersionDescription = $"Version {assemblyVersionToAdd.AssemblyVersion.VersionNumber} " + "(" + assemblyVersionToAdd.AssemblyVersion.Description + ")",
		        Manufacturer = GetManufacturerName(product),
		        SubAssemblyId = versionAssemblyId
	        };

	        assemblyItem.PropertyChanged += viewModel.AssemblyItemOnPropertyChanged;
	        assemblyItem.OnQtyChanged += viewModel.AssemblyItemOnOnQtyChanged;
	        viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.Add(assemblyItem);

			// Now that the root line is added, CurrentAssemblyItemId equals the root's Id (6 in
			// the example), so the children are parented to it and numbered from 7. The root isn't
			// in the new list, so the first level's quantities use a multiplier of 1, which
			// matches the root's Qty of 1.
			var assemblyItems = CreateAssemblyItems(viewModel, assemblyVersionToAdd.Components, null, parentAssemblyId: CurrentAssemblyItemId(viewModel), assemblyItemId: NextAssemblyItemId(viewModel),
				isRootComponent: false);

			foreach (var assemblyItemToAdd in assemblyItems)
	        {
				viewModel.SharedPricingViewModel.SelectedAssemblyVersion.AssemblyItems.Add(assemblyItemToAdd);
	        }

			viewModel.SharedStockControlViewModel.IsAssembly = true;
        }

		/// <summary>
		/// Sums item counts over all versions rather than taking the highest Id. The result serves
		/// as the base for new item Ids.
		/// </summary>
		private int CurrentAssemblyItemId(ProductAssemblyEditorViewModel viewModel)
		{
			var parentId = 0;
			foreach (var version in viewModel.SharedPricingViewModel.AssemblyVersions)
			{
				parentId += version.AssemblyItems.Count;
			}
			return parentId;
		}

		private int NextAssemblyItemId(ProductAssemblyEditorViewModel viewModel) => CurrentAssemblyItemId(viewModel) + 1;

		/// <summary>
		/// Flattens a component tree depth-first into assemblyItems, adding each component before
		/// its own children. Each item's Id is the editor's item count plus the list size plus 1,
		/// so ids within one call run 1, 2, 3… above the base. Nested calls pass the new item's Id
		/// as the parent.
		/// </summary>
		internal List<AssembliesPricingSharedViewModel.AssemblyItem> CreateAssemblyItems(ProductAssemblyEditorViewModel viewModel, List<AssemblyComponentDto> assemblyComponentsDto, List<AssembliesPricingSharedViewModel.AssemblyItem> assemblyItems, int parentAssemblyId, int assemblyItemId, bool isRootComponent)
        {
	        // The top-level call passes null and gets a new list. Recursive calls share the same
	        // list so numbering continues.
	        if (assemblyItems == null)
	        {
		        assemblyItems = new List<AssembliesPricingSharedViewModel.AssemblyItem>();
	        }

	        foreach (var assembliesComponent in assemblyComponentsDto)
	        {
		        var nextItemId = GetNextItemId(viewModel, assemblyItems);
		        // The parent is looked up only in the list being built, so the top level finds
		        // none and uses a quantity multiplier of 1.
		        var parentItem = assemblyItems.FirstOrDefault(x => x.Id == parentAssemblyId);

		        var assemblyItem = new AssembliesPricingSharedViewModel.AssemblyItem
		        {
			        Description = assembliesComponent.Component.Description,
			        IsAssembly = assembliesComponent.AssembliesComponents.Any(),
			        ParentId = isRootComponent ? null : (int?)parentAssemblyId,
			        AssemblyId = assembliesComponent.Component.AssembliesComponent.ParentAssemblyId,
			        IsRootItem = isRootComponent,
			        Sku = assembliesComponent.Component.AssembliesComponent.ComponentSKU,
			        CostPrice = assembliesComponent.Component.CostPrice,
			        BaseQty = assembliesComponent.Component.AssembliesComponent.Qty,
			        Qty = assembliesComponent.Component.AssembliesComponent.Qty * (parentItem?.Qty ?? 1),
			        Id = nextItemId,
			        ComponentId = assembliesComponent.Component.AssembliesComponent.Id,
			        VersionDescription = assembliesComponent.AssembliesComponents.Any() ? assembliesComponent.Component.VersionDescription : string.Empty,
					Manufacturer = assembliesComponent.Component.Manufacturer,
					SubAssemblyId = assembliesComponent.Component.AssembliesComponent.SubAssemblyId
		        };

				assemblyItem.PropertyChanged += viewModel.AssemblyItemOnPropertyChanged;
				assemblyItem.OnQtyChanged += viewModel.AssemblyItemOnOnQtyChanged;
				assemblyItems.Add(assemblyItem);

		        // Recurse into this component's own children, parenting them to the Id just
		        // assigned.
		        CreateAssemblyItems(viewModel, assembliesComponent.AssembliesComponents, assemblyItems, nextItemId, assemblyItemId, isRootComponent: false);
	        }

			return assemblyItems;
        }

        /// <summary>
        /// For example, with 4 items in the editor and 2 already in the list, the next Id is 4 + 3
        /// = 7.
        /// </summary>
        private int GetNextItemId(ProductAssemblyEditorViewModel viewModel, List<AssembliesPricingSharedViewModel.AssemblyItem> assemblyItems)
        {
	        var currentIndex = CurrentAssemblyItemId(viewModel);
			int nextItemId = currentIndex + (assemblyItems.Count + 1);
	        return nextItemId;
        }

        /// <summary>
        /// Makes a new enabled, non-default version that copies the selected version's prices and
        /// items. It is numbered one above the highest existing version.
        /// </summary>
        public AssembliesPricingSharedViewModel.AssemblyVersion CopyProductAssemblyVersion(AssembliesPricingSharedViewModel.AssemblyVersion selectedAssemblyVersion, string versionName, ProductAssemblyEditorViewModel viewModel)
        {
	        var newVersion = new AssembliesPricingSharedViewModel.AssemblyVersion();
	        newVersion.Description = versionName;
	        // GetNextVersionNumber returns the highest current number, so versions 1 and 3 give a
	        // copy numbered 4.
	        newVersion.VersionNumber = GetNextVersionNumber(viewModel) + 1;
	        newVersion.IsDefault = false;

			newVersion.AssemblyItems = new System.Collections.ObjectModel.ObservableCollection<AssembliesPricingSharedViewModel.AssemblyItem>();
			newVersion.AssemblyItems.CollectionChanged -= viewModel.AssemblyItemsOnCollectionChanged;
			newVersion.AssemblyItems.CollectionChanged += viewModel.AssemblyItemsOnCollectionChanged;
			newVersion.Enabled = true;

			newVersion.CostPrice = selectedAssemblyVersion.CostPrice;
			newVersion.TradeMargin = selectedAssemblyVersion.TradeMargin;
			newVersion.RetailMargin = selectedAssemblyVersion.RetailMargin;

			foreach (var assemblyItem in selectedAssemblyVersion.AssemblyItems)
			{
				// Items keep their Id and ParentId, so the parent links inside the copy still
				// hold. Keeping ComponentId and SubAssemblyId preserves what the save sends for
				// each root line.
				var newAssemblyItem = new AssembliesPricingSharedViewModel.AssemblyItem
				{
					Description = assemblyItem.Description,
					AssemblyId = assemblyItem.AssemblyId,
					CostPrice = assemblyItem.CostPrice,
					IsAssembly = assemblyItem.IsAssembly,
					IsRootItem = assemblyItem.IsRootItem,
					LineTotalCostPrice = assemblyItem.LineTotalCostPrice,
					ParentId = assemblyItem.ParentId,
					BaseQty = assemblyItem.BaseQty,
					Qty = assemblyItem.Qty,
					Sku = assemblyItem.Sku,
					Id = assemblyItem.Id,
					VersionDescription = assemblyItem.VersionDescription,
					Manufacturer = assemblyItem.Manufacturer,
					ComponentId = assemblyItem.ComponentId,
					SubAssemblyId = assemblyItem.SubAssemblyId
				};

				newAssemblyItem.PropertyChanged += viewModel.AssemblyItemOnPropertyChanged;
				newAssemblyItem.OnQtyChanged += viewModel.AssemblyItemOnOnQtyChanged;
				newVersion.AssemblyItems.Add(newAssemblyItem);
			}

			newVersion.PropertyChanged += viewModel.AssemblyVersionOnPropertyChanged;
	        newVersion.OnBeforeDefaultValueSetTrue += viewModel.SharedPricingViewModel.AssemblyVersionOnOnBeforeDefaultValueSetTrue;
	        newVersion.OnAfterDefaultValueSetTrue += viewModel.SharedPricingViewModel.AssemblyVersionOnOnAfterDefaultValueSetTrue;

	        viewModel.SharedPricingViewModel.AssemblyVersions.Add(newVersion);
	        // The version itself starts clean, while the editor as a whole is marked changed so
	        // the copy gets saved.
	        newVersion.HasChanges = false;
	        viewModel.HasChanges = true;

	        return newVersion;
        }

        /// <summary>
        /// Returns the highest existing version number, not the next one, or 1 when there are no
        /// versions. Callers add 1 themselves.
        /// </summary>
        private int GetNextVersionNumber(ProductAssemblyEditorViewModel viewModel)
        {
	        var lastVersion = viewModel.SharedPricingViewModel.AssemblyVersions.OrderBy(x => x.VersionNumber).LastOrDefault();
	        var lastVersionNumber = lastVersion?.VersionNumber ?? 1;
	        return lastVersionNumber;
        }

        /// <summary>
        /// Creates version 1, "Initial version", as the enabled default. It takes over the prices
        /// already shown on the pricing panel.
        /// </summary>
        private void CreateFirstAssembly(ProductAssemblyEditorViewModel viewModel)
        {
            var assemblyVersion = new AssembliesPricingSharedViewModel.AssemblyVersion
            {
                VersionNumber = 1,
                Description = "Initial version",
                Enabled = true,
                IsDefault = true
            };

            assemblyVersion.PropertyChanged += viewModel.AssemblyVersionOnPropertyChanged;
            assemblyVersion.OnBeforeDefaultValueSetTrue += viewModel.SharedPricingViewModel.AssemblyVersionOnOnBeforeDefaultValueSetTrue;
            assemblyVersion.OnAfterDefaultValueSetTrue += viewModel.SharedPricingViewModel.AssemblyVersionOnOnAfterDefaultValueSetTrue;

            viewModel.SharedPricingViewModel.AssemblyVersions.Add(assemblyVersion);
	        // Assemblies are reported as present only if the feature is switched on in config.
	        viewModel.SharedPricingViewModel.HasAssemblies = _configDynamic.ProductAssembliesEnabled;

            // The shared price fields are strings, so they are parsed here. The cost price is cast
            // to decimal for the version.
            var originalCostPrice = (decimal)viewModel.SharedPricingViewModel.CostPrice.ToDoubleSafe();
            var originalTradeMargin = viewModel.SharedPricingViewModel.TradeMargin.ToDoubleSafe();
			var originalRetailMargin = viewModel.SharedPricingViewModel.RetailMargin.ToDoubleSafe();

            // The prices are captured first, stored on the new selected version, and then written
            // back to the shared fields as strings.
            viewModel.SharedPricingViewModel.SelectedAssemblyVersion = assemblyVersion;
            viewModel.SharedPricingViewModel.SelectedAssemblyVersion.CostPrice = originalCostPrice;
            viewModel.SharedPricingViewModel.SelectedAssemblyVersion.TradeMargin = originalTradeMargin;
            viewModel.SharedPricingViewModel.SelectedAssemblyVersion.RetailMargin = originalRetailMargin;

			viewModel.SharedPricingViewModel.CostPrice = originalCostPrice.ToString();
	        viewModel.SharedPricingViewModel.TradeMargin = originalTradeMargin.ToString();
	        viewModel.SharedPricingViewModel.RetailMargin = originalRetailMargin.ToString();
	        // The new version is already flagged default, so this selects it.
	        SetDefaultAssemblyVersion(viewModel);
		}

        /// <summary>
        /// Deletes the selected version in storage by SKU and version number before updating the
        /// editor.
        /// </summary>
        public void DeleteSelectedAssemblyVersion(ProductAssemblyEditorViewModel viewModel)
        {
	        _productsDynamic.DeleteAssemblyVersion(viewModel.Product.SKU, viewModel.SharedPricingViewModel.SelectedAssemblyVersion.VersionNumber);
	        var selectedAssembly = viewModel.SharedPricingViewModel.SelectedAssemblyVersion;

	        // When other versions remain, the selection moves to another version flagged default.
	        // If the deleted version was the only default, the selection becomes null.
	        if (viewModel.SharedPricingViewModel.AssemblyVersions.Count > 1)
	        {
		        var defaultVersion = viewModel.SharedPricingViewModel.AssemblyVersions.FirstOrDefault(x => x.IsDefault && x != selectedAssembly);
		        viewModel.SharedPricingViewModel.SelectedAssemblyVersion = defaultVersion;
	        }
	        else
	        {
		        viewModel.SharedPricingViewModel.SelectedAssemblyVersion = null;
	        }

	        // Items are removed one at a time from a snapshot, so each removal raises its own
	        // collection notification before the final Clear.
	        var itemsToRemove = selectedAssembly.AssemblyItems.ToList();
			foreach (var item in itemsToRemove)
	        {
		        selectedAssembly.AssemblyItems.Remove(item);
	        }

	        selectedAssembly.AssemblyItems.Clear();
			// Handlers are detached so the removed version and its items no longer call into the
			// editor.
			selectedAssembly.AssemblyItems.CollectionChanged -= viewModel.AssemblyItemsOnCollectionChanged;
	        selectedAssembly.PropertyChanged -= viewModel.AssemblyVersionOnPropertyChanged;
	        selectedAssembly.OnBeforeDefaultValueSetTrue -= viewModel.SharedPricingViewModel.AssemblyVersionOnOnBeforeDefaultValueSetTrue;
	        selectedAssembly.OnAfterDefaultValueSetTrue -= viewModel.SharedPricingViewModel.AssemblyVersionOnOnAfterDefaultValueSetTrue;
			selectedAssembly.AssemblyItems = null;

	        viewModel.SharedPricingViewModel.AssemblyVersions.Remove(selectedAssembly);

			viewModel.NotifyCodeBehind(selectedAssembly);

	        // With no versions left, the product is no longer treated as an assembly for stock
	        // control.
	        if (!viewModel.SharedPricingViewModel.AssemblyVersions.Any())
	        {
		        viewModel.SharedStockControlViewModel.IsAssembly = false;
	        }
        }

        /// <summary>
        /// A SKU of 0 means the product has not been stored yet.
        /// </summary>
        private bool IsNewProduct(ProductAssemblyEditorViewModel viewModel)
        {
	        return viewModel.Product.SKU == 0;
        }

        public bool ProductHasAssemblies(ProductAssemblyEditorViewModel viewModel) => viewModel.SharedPricingViewModel.AssemblyVersions.Any();

        /// <summary>
        /// A product counts as an assembly when it has a default assembly version Id.
        /// </summary>
        public bool IsProductAnAssembly(int sku) => _productsDynamic.GetProductBySku(sku).AssemblyIdDefaultVersion != null;

        public bool ProductHasMultipleActiveAssemblyVersions(int sku) => _productsDynamic.ProductHasMultipleActiveAssemblyVersions(sku);

        public int? GetProductDefaultAssemblyId(int sku)
		{
			var product = _productsDynamic.GetProductBySku(sku);
	        return product.AssemblyIdDefaultVersion;
		}

        /// <summary>
        /// A missing ManufacturerId is looked up as 0. The method returns null when the lookup
        /// finds no manufacturer.
        /// </summary>
        public string GetManufacturerName(Product product)
        {
	        var manufacturer = _manufacturersDynamic.GetManufacturerById(product.ManufacturerId ?? 0);
	        return manufacturer?.Name;
        }

        public List<ProductsRelatedAssembliesDto> GetRelatedAssembliesDtos(List<int> assemblyVersions) => _productsDynamic.GetProductsRelatedAssembliesDto(assemblyVersions);

        #region Interface not implemented

        /// <summary>
        /// These interface members do nothing in this adapter. Loading is done by the
        /// single-argument LoadDataFromModel.
        /// </summary>
        public void LoadDataFromModel(ProductAssemblyEditorViewModel viewModel, CancellationToken cancellationToken)
        {
        }

        public void LoadLookupData(ProductAssemblyEditorViewModel viewModel)
        {
        }

        public void LoadRecordData(ProductAssemblyEditorViewModel viewModel)
        {
        }

		#endregion

	}
}
