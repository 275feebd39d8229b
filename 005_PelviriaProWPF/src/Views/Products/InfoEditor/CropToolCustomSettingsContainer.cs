using Telerik.Windows.Media.Imaging.Tools.UI;

namespace Pelviria.Pro.WPF.Views.Products.InfoEditor
{
    /// <summary>
    /// The settings panel the image editor switches to while the crop tool is in use.
    /// </summary>
    public class CropToolCustomSettingsContainer : ToolSettingsContainer
    {
    }
}
