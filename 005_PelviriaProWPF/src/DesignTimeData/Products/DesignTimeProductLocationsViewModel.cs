/*
 * Design-time subclass of the product locations view model. It fills Locations with five sample
 * locations so the locations list has content in the designer.
 */
using System.Collections.ObjectModel;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Products.Locations;

namespace Pelviria.Pro.WPF.DesignTimeData.Products
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeProductLocationsViewModel : ProductLocationsViewModel
    {
        public DesignTimeProductLocationsViewModel()
        {
            // LocationId runs from 1 to 5 and matches the number in each Description, which makes
            // each row's id visible from its text.
            Locations = new ObservableCollection<ProductLocation>
            {
                new ProductLocation
                {
                    Description = "Location 1",
                    LocationId = 1
                },
                new ProductLocation
                {
                    Description = "Location 2",
                    LocationId = 2
                },
                new ProductLocation
                {
                    Description = "Location 3",
                    LocationId = 3
                },
                new ProductLocation
                {
                    Description = "Location 4",
                    LocationId = 4
                },
                new ProductLocation
                {
                    Description = "Location 5",
                    LocationId = 5
                },
            };
        }
    }
}
