/*
 * Connects the product locations view model to the product store. It loads the location list, and
 * for add, rename and delete it writes to the store before changing the view model's collection
 * and selection. Because the store call comes first in each method, an exception from the write
 * leaves the view model as it was.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.Locations
{
    public class ProductLocationsViewModelDataAdapter : IProductLocationsViewModelDataAdapter<ProductLocationsViewModel>
    {
        private readonly IProductsDynamic _productsDynamic;

        public ProductLocationsViewModelDataAdapter(IProductsDynamic productsDynamic)
        {
            _productsDynamic = productsDynamic;
        }

        public void LoadDataFromModel(ProductLocationsViewModel viewModel)
        {
            // Builds a new collection from the store's list in the order the store returns it.
            viewModel.Locations = new ObservableCollection<ProductLocation>(_productsDynamic.GetProductLocations());

            // A zero id skips preselection; a non-zero id with no matching entry sets
            // SelectedLocation to null.
            if (viewModel.InitialSelectedLocationId != 0)
            {
                viewModel.SelectedLocation = viewModel.Locations.FirstOrDefault(x => x.LocationId == viewModel.InitialSelectedLocationId);
            }
        }

        public void AddProductLocation(string locationName, ProductLocationsViewModel viewModel)
        {
            // The store returns the new location's id, which becomes its LocationId.
            var result = _productsDynamic.AddProductLocation(locationName);

            var location = new ProductLocation
            {
                Description = locationName,
                LocationId = result
            };

            int indexPosition = 0;

            // Linear scan for the first entry whose Description does not sort before the new name
            // by string CompareTo, which uses the current culture. This keeps Locations ordered
            // only if it already was. Example: with Attic, Cellar and Garage and the new name
            // Basement, Attic sorts before it and Cellar does not, so the insert index is 1. An
            // existing equal name stops the scan, so the new entry goes in front of it.
            while (indexPosition < viewModel.Locations.Count && viewModel.Locations[indexPosition].Description.CompareTo(locationName) < 0)
            {
                indexPosition++;
            }

            viewModel.Locations.Insert(indexPosition, location);
            // Selecting the new entry lets the caller post it as the added location.
            viewModel.SelectedLocation = location;
        }

        public void EditProductLocation(string locationName, int locationId, ProductLocationsViewModel viewModel)
        {
            _productsDynamic.EditProductLocation(locationId, locationName);

            // Updates the existing object in place without moving it in the list; an id not found
            // in the list is ignored after the store write.
            var location = viewModel.Locations.FirstOrDefault(x => x.LocationId == locationId);

            if (location != null)
            {
                location.Description = locationName;
            }
        }

        public void DeleteProductLocation(int locationId, ProductLocationsViewModel viewModel)
        {
            // Only the store is changed; the caller removes the entry from Locations after this
            // returns.
            _productsDynamic.DeleteProductLocation(locationId);
        }

        public void LoadDataFromModel(ProductLocationsViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotImplementedException();
        }

        public void SaveDataToModel(ProductLocationsViewModel viewModel)
        {
            throw new System.NotImplementedException();
        }

        public void LoadLookupData(ProductLocationsViewModel viewModel)
        {
            throw new System.NotImplementedException();
        }

        public void LoadRecordData(ProductLocationsViewModel viewModel)
        {
            throw new System.NotImplementedException();
        }
    }
}
