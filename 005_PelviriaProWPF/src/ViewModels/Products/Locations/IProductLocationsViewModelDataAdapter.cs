/*
 * Declares add, edit and delete for product locations. Edit takes both a name and the location's
 * id, while delete needs only the id.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Locations
{
    public interface IProductLocationsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void AddProductLocation(string locationName, ProductLocationsViewModel viewModel);
        void EditProductLocation(string locationName, int locationId, ProductLocationsViewModel viewModel);
        void DeleteProductLocation(int selectedLocationLocationId, ProductLocationsViewModel productLocationsViewModel);
    }
}
