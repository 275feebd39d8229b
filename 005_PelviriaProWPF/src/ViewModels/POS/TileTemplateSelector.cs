/*
 * Chooses how a POS grid tile is drawn. Each TileType value maps to one of five DataTemplate
 * properties, which are expected to be set where the selector is declared. Items that are not
 * TileData get no template.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.ViewModels.POS
{
  public class TileTemplateSelector : DataTemplateSelector
  {
    public DataTemplate ProductTemplate { get; set; }
    public DataTemplate CategoryTemplate { get; set; }
    public DataTemplate ParentCategoryTemplate { get; set; }
    public DataTemplate SubcategoryTemplate { get; set; }
    public DataTemplate ParentSubcategoryTemplate { get; set; }
    /// <summary>
    /// A tile type whose template property was never set also yields null.
    /// </summary>
    public override DataTemplate SelectTemplate(object item, DependencyObject container)
    {
      if (item is PosButtonsViewModel.TileData)
      {
        // A TileType value outside the five cases falls through to the null at the end.
        switch ((item as PosButtonsViewModel.TileData).TileType)
        {
          case PosButtonsViewModel.TileTypes.Product:
            return ProductTemplate;
          case PosButtonsViewModel.TileTypes.Category:
            return CategoryTemplate;
          case PosButtonsViewModel.TileTypes.ParentCategory:
            return ParentCategoryTemplate;
          case PosButtonsViewModel.TileTypes.Subcategory:
            return SubcategoryTemplate;
          case PosButtonsViewModel.TileTypes.ParentSubcategory:
            return ParentSubcategoryTemplate;
        }
      }

      return null;
    }
  }
}
