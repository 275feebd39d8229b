/*
 * Fills the POS button grid's view model with five sample tiles, one each for five TileTypes
 * values: product, category, subcategory, parent category and parent subcategory.
 */
using System.Collections.ObjectModel;
using Pelviria.Pro.WPF.ViewModels.POS;

namespace Pelviria.Pro.WPF.DesignTimeData.POS
{
    public class DesignTimePosButtonsViewModel : PosButtonsViewModel
    {
        public DesignTimePosButtonsViewModel()
        {
            // Only the product tile sets Price (99.9); the category-type tiles leave it at its
            // default. Ids run 1 to 5 in insertion order, which is also the order the collection
            // holds them.
            Items = new ObservableCollection<TileData>
            {
                new TileData
                {
                    Id = 1,
                    TileType = TileTypes.Product,
                    Price = 99.9m,
                    Title = "A great product!"
                },
                new TileData
                {
                    Id = 2,
                    TileType = TileTypes.Category,
                    Title = "A great category!"
                },
                new TileData
                {
                    Id = 3,
                    TileType = TileTypes.Subcategory,
                    Title = "A great subcategory!"
                },
                new TileData
                {
                    Id = 4,
                    TileType = TileTypes.ParentCategory,
                    Title = "Parent category!"
                },
                new TileData
                {
                    Id = 5,
                    TileType = TileTypes.ParentSubcategory,
                    Title = "Parent subcategory!"
                }
            };
        }
    }
}
