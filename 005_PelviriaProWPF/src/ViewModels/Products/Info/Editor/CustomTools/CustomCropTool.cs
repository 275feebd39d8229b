/*
 * Subclasses the crop tool without adding or changing any behaviour.
 */
using Telerik.Windows.Media.Imaging.Tools;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.CustomTools
{
    public class CustomCropTool : CropTool
    {
        public CustomCropTool()
        {
            
        }

        
    }
}
